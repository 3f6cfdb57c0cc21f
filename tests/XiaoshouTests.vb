Imports 至赢服装销售管理系统

''' <summary>前台销售 (xiaoshou), the second front-desk window, on zhyof.mdb.</summary>
Public Class XiaoshouTests
    Inherits Changjing

    Private chuang As xiaoshou

    ''' <summary>The window, opened on the test's own thread at first use.</summary>
    Private ReadOnly Property f As xiaoshou
        Get
            If chuang Is Nothing Then chuang = Dakai(Of xiaoshou)()
            Return chuang
        End Get
    End Property

    Public Sub New()
        Kucun("zhyof", "6901", "衬衫", 10)
        ' Stock of 4 here means one sale leaves 3, which triggers the low-stock warning.
        Kucun("zhyof", "6902", "裤子", 4, 80, "裤装")
        ' This settled row has no haoma, so Xiaoshouhang skips it, but it supplies a customer
        ' name.
        Sql("zhyof", "insert into xiaoshou(kehu,zhuangtai) values ('客户甲','已打印')")
    End Sub

    Private Function Xiaoshouhang(ByVal lie As String) As List(Of String)
        ' lie is pasted into the SQL as the column list. Ordering by id keeps sale order.
        Return Sql("zhyof", "select " & lie & " from xiaoshou where haoma is not null order by id").Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)).ToList()
    End Function

    <Fact>
    Public Sub LoadListsTheCustomers()
        ' The row is added before f first opens the window, so loading sees it.
        Sql("zhyof", "insert into xiaoshou(kehu,zhuangtai) values ('客户乙','未打印')")
        Assert.Equal("客户乙,客户甲", String.Join(",", DirectCast(Kongjian(f, "ComboBox1"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(r) r(0))))
        ' After loading, no row has a status other than 已打印.
        Assert.Equal(0L, Zhi("zhyof", "select count(*) from xiaoshou where zhuangtai<>'已打印'"))
    End Sub

    <Fact>
    Public Sub TypingABarcodeListsMatchingStock()
        Kongjian(f, "bianhao").Text = "6902"
        Dim grid As DataGridView = Kongjian(f, "DataGridView2")
        ' Unlike qtxiaoshou, this list has no price column.
        Assert.Equal("条码,颜色,尺码", String.Join(",", grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText)))
        Assert.Equal({"6902"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value))
    End Sub

    <Fact>
    Public Sub DoubleClickSellsAndAsksForTheSalesperson()
        Sheding("shouhuo", "yes")
        ' With shouhuo on, a sale asks for a salesperson. The answer is stored in yingyeyuan.
        Huida("张三")
        Maichu(f, "6901")
        Assert.Equal({"衬衫,1,100,张三,供货商甲,未打印"}, Xiaoshouhang("xiangmu,shuliang,yingshou,yingyeyuan,gongying,zhuangtai"))
        Assert.Equal(9D, Zhi("zhyof", "select shuliang from kucun where tiaoma='6901'"))
        Assert.Equal("9,1,100", String.Join(",", Sql("zhyof", "select yushuliang,xiaoshoushu,xiaoshoujin from huizong").Rows(0).ItemArray))
        Assert.Equal("100", Kongjian(f, "Label7").Text)
        Assert.Equal(1, DirectCast(Kongjian(f, "DataGridView1"), DataGridView).Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
        ' The salesperson prompt is the only dialog, with caption 输入提示 and empty text.
        Assert.Equal({"输入提示|"}, Duihua)
    End Sub

    <Fact>
    Public Sub LowStockWarnsAtTheSetLevel()
        Maichu(f, "6901")
        ' 9 left after the sale of 6901 raises no warning.
        Assert.Empty(Duihua)
        Maichu(f, "6902")
        ' 6902 drops from 4 to 3 and shows a warning.
        Assert.Equal({"|库存数量还剩：3"}, Duihua)
    End Sub

    <Fact>
    Public Sub FindSellsTheChosenItemWhenTheWindowIsActiveAgain()
        Huida("66")
        ' Menu item 3 sets a price for the line, here 66.
        f.Menu.MenuItems(3).PerformClick()
        Chazhao(f, "衬衫")
        Assert.Equal({"衬衫,1,66,品牌甲"}, Xiaoshouhang("xiangmu,shuliang,yingshou,pinpai"))
        ' Stock value stays at the list price: 9 × 100 = 900, not 9 × 66.
        Assert.Equal("9,900", String.Join(",", Sql("zhyof", "select shuliang,shoujiamoney from kucun where tiaoma='6901'").Rows(0).ItemArray))
        Sql("zhyof", "update kucun set shoujia=59.9 where tiaoma='6902'")
        Chazhao(f, "裤")
        ' This line sells at 59.9, not 66.
        Assert.Equal("裤子,1,59.9", Xiaoshouhang("xiangmu,shuliang,yingshou").Last())
    End Sub

    <Fact>
    Public Sub AScanThatFailsIsShownAndNotSoldAgain()
        ' 6903 has no stock, so activating the window shows the no-stock message.
        sptiaoma = "6903"
        Shijian(f, "OnActivated", EventArgs.Empty)
        Assert.Equal("|当前条码没有库存，请选择正确条码", Duihua.Single())
        Sql("zhyof", "update kucun set shoujiamoney=NULL where tiaoma='6902'")
        Chazhao(f, "裤")
        Assert.Contains("InvalidCastException", Duihua.Last())
        Shijian(f, "OnActivated", EventArgs.Empty)
        ' Reactivation adds nothing: only one line carries a haoma.
        Assert.Equal(1, Xiaoshouhang("xiangmu").Count)
    End Sub

    <Fact>
    Public Sub PriceKeyAndReturnKey()
        Huida("", "66.5")
        f.Menu.MenuItems(3).PerformClick()
        ' A blank price answer leaves danjia empty. The next answer, 66.5, is used.
        Assert.Equal("", Kongjian(f, "danjia").Text)
        f.Menu.MenuItems(3).PerformClick()
        Assert.Equal("66.5", Kongjian(f, "danjia").Text)
        Maichu(f, "6901")
        f.Menu.MenuItems(1).PerformClick()
        Maichu(f, "6902")
        ' The return line carries -1 at the list price, giving -80.
        Assert.Equal({"1,66.5,66.5", "-1,80,-80"}, Xiaoshouhang("shuliang,danjia,yingshou"))
        ' The return puts stock back: 4 + 1 = 5.
        Assert.Equal(5D, Zhi("zhyof", "select shuliang from kucun where tiaoma='6902'"))
    End Sub

    <Fact>
    Public Sub CashCardKeyOpensTheCardWindow()
        f.Menu.MenuItems(0).PerformClick()
        Dengdai()
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(w) TypeOf w Is youkajiayou)
    End Sub

    <Fact>
    Public Sub CheckoutPrintsOneReceiptForBothLines()
        Maichu(f, "6901")
        Chazhao(f, "裤")
        Huida("1")
        Dian(f, "Button1")
        Dim piao As String = Dayin()
        Assert.Matches("衬衫\s+1.00\s+100.00", piao)
        Assert.Matches("裤子\s+1.00\s+80.00", piao)
        ' No card is set, so both lines sell at the list price: 100 + 80 = 180.
        Assert.Contains("总计：180", piao)
        Assert.Equal({"已打印,现金", "已打印,现金"}, Xiaoshouhang("zhuangtai,fangshi"))
        ' Rows ordered by barcode show 10 - 1 = 9 and 4 - 1 = 3.
        Assert.Equal("9,3", String.Join(",", Sql("zhyof", "select shuliang from kucun order by tiaoma").Rows.Cast(Of DataRow)().Select(Function(r) r(0))))
        Assert.Equal("0", Kongjian(f, "Label7").Text)
    End Sub

    <Fact>
    Public Sub PaymentCodeAndCustomer()
        Sql("zhyof", "update ziliao set dayin='不打印'")
        Maichu(f, "6901")
        ' As in qtxiaoshou, code 0 and a blank answer leave the line unsettled.
        Huida("0", "")
        Dian(f, "Button1")
        Dian(f, "Button1")
        Assert.Equal({"未打印"}, Xiaoshouhang("zhuangtai"))
        Kongjian(f, "ComboBox1").Text = "客户乙"
        Huida("4")
        Dian(f, "Button1")
        Sheding("fangshi", "否")
        Maichu(f, "6901")
        Dian(f, "Button1")
        Assert.Equal({"已打印,挂账,客户乙", "已打印,现金,"}, Xiaoshouhang("zhuangtai,fangshi,kehu"))
        Assert.Equal("0", Kongjian(f, "Label7").Text)
    End Sub

    <Fact>
    Public Sub InvoiceModePrintsTheInvoice()
        Sql("zhyof", "update ziliao set dayin='发票'")
        Maichu(f, "6901")
        Maichu(f, "6901")
        Kongjian(f, "ComboBox1").Text = "客户乙"
        Huida("4")
        Dian(f, "Button1")
        Maichu(f, "6902")
        Huida("5")
        Dian(f, "Button1")
        Dim piao As String = Dayin(2)
        ' The credited checkout is two 衬衫 lines, 100 + 100 = 200, shown in capital numerals.
        Assert.Contains("大写:贰佰元整", piao)
        Assert.Contains("合计:200", piao)
        Assert.Equal({"已打印,挂账,客户乙", "已打印,挂账,客户乙", "已打印,现金+银行卡,"}, Xiaoshouhang("zhuangtai,fangshi,kehu"))
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        f.Menu.MenuItems(7).PerformClick()
        Assert.True(f.IsDisposed)
    End Sub
End Class
