Imports 至赢服装销售管理系统

''' <summary>销售收入报表: chengben on zhyof.mdb and dchengben on elbefen.mdb, over today's sales.</summary>
Public Class ChengbenTests
    Inherits Changjing

    ''' <summary>
    ''' The mapping is the reverse of the purchase tests: chengben reads zhyof and dchengben reads
    ''' elbefen. Today's shirt sale (2×100, cost 100, margin 100) and trousers sale (1×80, cost 50,
    ''' margin 30, discount 10) fall at 10:00 and 11:00. A five-shirt sale sits ten days back at
    ''' noon.
    ''' </summary>
    Private Function Kaichuang(ByVal chuang As Type) As Form
        Dim ku As String = If(chuang Is GetType(chengben), "zhyof", "elbefen")
        Dim zuotian As Date = Today.AddDays(-10).AddHours(12)
        For Each r As Object() In {({Today.AddHours(10), "衬衫", "6901", "B6901", "L", "红", "上衣", "品牌甲", "供货商甲", "张三", "客户甲", "现金", 2, 100, 200, 200, 100, 100, 0}),
                                   ({Today.AddHours(11), "裤子", "6902", "B6902", "M", "黑", "裤装", "品牌乙", "供货商乙", "李四", "客户乙", "银行卡", 1, 80, 80, 80, 50, 30, 10}),
                                   ({zuotian, "衬衫", "6901", "B6901", "L", "红", "上衣", "品牌甲", "供货商甲", "张三", "客户甲", "现金", 5, 100, 500, 500, 250, 250, 0})}
            r(0) = CDate(r(0)).ToString("yyyy-MM-dd HH:mm:ss")
            Sql(ku, "insert into xiaoshou(shijian,xiangmu,haoma,huohao,guige,yanse,leibie,pinpai,gongying,yingyeyuan,kehu,fangshi,shuliang,danjia,yingshou,money,chengben,maoli,youhui,danwei,zhiban,zhuangtai) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,'件','001','已打印')", r)
        Next
        ' A chengben row of 120 at 9:00 today, which the right-click total below shows.
        Sql(ku, "insert into chengben values (?,120)", Today.AddHours(9).ToString("yyyy-MM-dd HH:mm:ss"))
        Return Xianshi(Of Form)(Activator.CreateInstance(chuang))
    End Function

    ''' <summary>
    ''' Formats an amount as the text boxes show it: FormatNumber with its default decimals, then a
    ''' space and 元.
    ''' </summary>
    Private Shared Function Yuan(ByVal jine As Decimal) As String
        Return FormatNumber(jine) & " 元"
    End Function

    <Theory, InlineData(GetType(chengben)), InlineData(GetType(dchengben))>
    Public Sub LoadFillsTheLists(ByVal chuang As Type)
        Dim f As Form = Kaichuang(chuang)
        Assert.Equal("上衣,裤装", String.Join(",", DirectCast(Kongjian(f, "ComboBox4"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(r) r(0))))
        Assert.Equal("客户乙,客户甲", String.Join(",", DirectCast(Kongjian(f, "ComboBox5"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(r) r(0)).OrderBy(Function(k) k)))
        Assert.Empty(Duihua)
    End Sub

    <Theory, InlineData(GetType(chengben)), InlineData(GetType(dchengben))>
    Public Sub DetailSummaryAndRightClickCoverTheDateRange(ByVal chuang As Type)
        Dim f As Form = Kaichuang(chuang)
        ' Today's two rows give cost 100+50=150, takings 200+80=280, margin 100+30=130, 2+1=3
        ' pieces, and the trousers' discount of 10.
        Dian(f, "Button3")
        Assert.Equal(2, Hang(Kongjian(f, "DataGrid1")).Count)
        Assert.Equal({Yuan(150), Yuan(280), Yuan(130), "共：3件", "优惠：" & FormatNumber(10)}, {Kongjian(f, "TextBox1").Text, Kongjian(f, "TextBox2").Text, Kongjian(f, "TextBox3").Text, Kongjian(f, "Label15").Text, Kongjian(f, "Label9").Text})
        ' Summary rows hold name, unit, quantity, price and amount.
        Dian(f, "Button9")
        Assert.Equal({"衬衫,件,2,100,200", "裤子,件,1,80,80"}, Hang(Kongjian(f, "DataGrid1")))
        ' The first context-menu item keeps both rows but shows cost as 120, the figure from the
        ' chengben table, instead of the 150 summed from the sales.
        f.ContextMenu.MenuItems(0).PerformClick()
        Assert.Equal(2, Hang(Kongjian(f, "DataGrid1")).Count)
        Assert.Equal({Yuan(120), Yuan(280)}, {Kongjian(f, "TextBox1").Text, Kongjian(f, "TextBox2").Text})
        ' The start moves back ten days, which takes in the five-shirt sale.
        DirectCast(Kongjian(f, "DateTimePicker1"), DateTimePicker).Value = Today.AddDays(-10)
        Dian(f, "Button3")
        Assert.Equal(3, Hang(Kongjian(f, "DataGrid1")).Count)
        Assert.Empty(Duihua)
    End Sub

    <Theory, InlineData(GetType(chengben)), InlineData(GetType(dchengben))>
    Public Sub EachFilterSelectsItsRowsWithTheirTotals(ByVal chuang As Type)
        ' The day-first culture is set before load. The old sale matches every filter as well, so
        ' the date range alone leaves today's shirt row with takings of 200. Only the barcode box
        ' is cleared on each pass; the other filter texts stay set.
        Rixianyuehou()
        Dim f As Form = Kaichuang(chuang)
        For Each chaxun As String() In {({"TextBox8", "6901", "Button2"}), ({"ComboBox4", "上衣", "Button5"}), ({"ComboBox1", "现金", "Button8"}), ({"ComboBox6", "品牌甲", "Button10"}),
                                        ({"TextBox4", "张三", "Button1"}), ({"ComboBox2", "L", "Button11"}), ({"ComboBox3", "红", "Button12"}), ({"ComboBox5", "客户甲", "Button13"}), ({"ComboBox7", "供货商甲", "Button4"})}
            Kongjian(f, "TextBox8").Text = ""
            Kongjian(f, chaxun(0)).Text = chaxun(1)
            Dian(f, chaxun(2))
            Dim hangs As List(Of String) = Hang(Kongjian(f, "DataGrid1"))
            Assert.True(hangs.Count = 1 AndAlso hangs(0).Contains("衬衫"), chaxun(2) & ": " & String.Join(" / ", hangs))
            Assert.Equal(Yuan(200), Kongjian(f, "TextBox2").Text)
        Next
        Assert.Empty(Duihua)
    End Sub

    <Theory, InlineData(GetType(chengben)), InlineData(GetType(dchengben))>
    Public Sub CostAndProfitOnlyForOperator001(ByVal chuang As Type)
        ' Operator 002 is stored before the form loads. The trousers' barcode query then shows no
        ' margin column, cost 0 and an empty margin box, while takings still read 80.
        Sheding("name", "002")
        Dim f As Form = Kaichuang(chuang)
        Kongjian(f, "TextBox8").Text = "6902"
        Dian(f, "Button2")
        Assert.DoesNotContain("毛利", Lie(Kongjian(f, "DataGrid1")))
        Assert.Equal({"0", Yuan(80), ""}, {Kongjian(f, "TextBox1").Text, Kongjian(f, "TextBox2").Text, Kongjian(f, "TextBox3").Text})
    End Sub

    <Theory, InlineData(GetType(chengben)), InlineData(GetType(dchengben))>
    Public Sub ExportWritesTheShownRows(ByVal chuang As Type)
        Dim f As Form = Kaichuang(chuang)
        Dian(f, "Button7")
        Dim wenjian() As String = Daochu()
        ' The header plus today's two rows.
        Assert.StartsWith("时间,条码,款式名称,", wenjian(0))
        Assert.Equal(3, wenjian.Length)
    End Sub
End Class
