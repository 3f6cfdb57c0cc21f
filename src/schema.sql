-- The tables of zhyof.mdb and elbefen.mdb (both the same), made when a file is opened the first time.
CREATE TABLE kucun (bianhao TEXT, tiaoma TEXT, xiangmu TEXT, danwei TEXT, guige TEXT, yanse TEXT, leibie TEXT, pinpai TEXT, gongying TEXT, cangku TEXT, shuliang NUMERIC, danjia MONEY, money MONEY, shoujia MONEY, shoujiamoney MONEY, pifa MONEY);
CREATE TABLE xiaoshou (id INTEGER PRIMARY KEY AUTOINCREMENT, shijian DATETIME, xiangmu TEXT, haoma TEXT, huohao TEXT, guige TEXT, yanse TEXT, danwei TEXT, leibie TEXT, pinpai TEXT, gongying TEXT, cangku TEXT, zhiban TEXT, qiantai TEXT, yingyeyuan TEXT, kehu TEXT, fangshi TEXT, zhuangtai TEXT, shuliang NUMERIC, danjia MONEY, yingshou MONEY, money MONEY, chengben MONEY, jinjia MONEY, maoli MONEY, youhui MONEY);
CREATE TABLE huizong (shijian DATETIME, bianhao TEXT, xiangmu TEXT, guige TEXT, yanse TEXT, danwei TEXT, leibie TEXT, cangku TEXT, caigoushu NUMERIC, xiaoshoushu NUMERIC, yushuliang NUMERIC, caigoujin MONEY, danjia MONEY, xiaoshoujin MONEY, shoujia MONEY, money MONEY, yumoney MONEY, jinjiacaigou MONEY, jinjiaxiaoshou MONEY);
CREATE TABLE caigou (shijian DATETIME, bianhao TEXT, tiaoma TEXT, xiangmu TEXT, danwei TEXT, guige TEXT, yanse TEXT, leibie TEXT, pinpai TEXT, gongying TEXT, cangku TEXT, shuliang NUMERIC, jinjia MONEY, shoujia MONEY, pifa MONEY, money MONEY);
CREATE TABLE panku (bianhao TEXT, xiangmu TEXT, shuliang NUMERIC, shiji NUMERIC, cha NUMERIC);
CREATE TABLE huiyuanka (cardkey TEXT, dianhua TEXT, yhfangshi TEXT, jifen NUMERIC, zongjifen NUMERIC, cardmoney MONEY);
CREATE TABLE xiaofei (shijian DATETIME, fangshi TEXT, cardkey TEXT, xiangmu TEXT, zhiban TEXT, nam TEXT, money MONEY, jifen NUMERIC);
CREATE TABLE ziliao (danwei TEXT, dizhi TEXT, dianhua TEXT, dayin TEXT);
CREATE TABLE danju (hao NUMERIC);
CREATE TABLE yonghu (xingming TEXT, kucun NUMERIC);
CREATE TABLE bianma (bianhao TEXT);
CREATE TABLE chengben (shijian DATETIME, money MONEY);
INSERT INTO ziliao VALUES ('至赢服装店', '地址：本店地址', '电话：0000-0000000', '小票打印机');
INSERT INTO danju VALUES (0);
INSERT INTO yonghu VALUES ('001', 1);
