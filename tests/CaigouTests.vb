Imports 至赢服装销售管理系统

''' <summary>入库记录查询: caigoubaobiao on elbefen.mdb and dcaigoubaobiao on zhyof.mdb, over today's purchases.</summary>
Public Class CaigouTests
    Inherits Changjing

    ''' <summary>
    ''' Seeds the purchase table of the database the form reads (elbefen for caigoubaobiao, zhyof
    ''' otherwise) and only then opens the form, so its load sees the rows. Two rows fall today at
    ''' 10:00 and 11:00 (10×50=500, 4×40=160). The third is the same shirt three days back at 00:30
    ''' (7×50=350).
    ''' </summary>
    Private Function Kaichuang(ByVal chuang As Type) As Form
        Dim ku As String = If(chuang Is GetType(caigoubaobiao), "elbefen", "zhyof")
        For Each r As Object() In {({Today.AddHours(10), "B6901", "6901", "衬衫", "L", "红", "上衣", "品牌甲", "供货商甲", 10, 50, 500}),
                                   ({Today.AddHours(11), "B6902", "6902", "裤子", "M", "黑", "裤装", "品牌乙", "供货商乙", 4, 40, 160}),
                                   ({Today.AddDays(-3).AddMinutes(30), "B6901", "6901", "衬衫", "L", "红", "上衣", "品牌甲", "供货商甲", 7, 50, 350})}
            ' Dates go in as yyyy-MM-dd HH:mm:ss text. The whole array is then passed as the
            ' ParamArray, so its twelve values bind to the twelve ? in order.
            r(0) = CDate(r(0)).ToString("yyyy-MM-dd HH:mm:ss")
            Sql(ku, "insert into caigou(shijian,bianhao,tiaoma,xiangmu,guige,yanse,leibie,pinpai,gongying,shuliang,jinjia,money,danwei,cangku,shoujia,pifa) values (?,?,?,?,?,?,?,?,?,?,?,?,'件','01',100,90)", r)
        Next
        Return Xianshi(Of Form)(Activator.CreateInstance(chuang))
    End Function

    <Theory, InlineData(GetType(caigoubaobiao)), InlineData(GetType(dcaigoubaobiao))>
    Public Sub LoadFillsTheLists(ByVal chuang As Type)
        Dim f As Form = Kaichuang(chuang)
        ' The three rows hold only two categories, so each appears once. Categories are checked in
        ' the order the form loads them, while supplier names are sorted first so their load order
        ' does not matter.
        Assert.Equal("上衣,裤装", String.Join(",", DirectCast(Kongjian(f, "ComboBox1"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(r) r(0))))
        Assert.Equal("供货商乙,供货商甲", String.Join(",", DirectCast(Kongjian(f, "ComboBox5"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(r) r(0)).OrderBy(Function(k) k)))
        Assert.Empty(Duihua)
    End Sub

    <Theory, InlineData(GetType(caigoubaobiao)), InlineData(GetType(dcaigoubaobiao))>
    Public Sub DetailCoversTheDateRangeWithTotals(ByVal chuang As Type)
        Dim f As Form = Kaichuang(chuang)
        ' The default range covers today only: two rows, 500+160=660 and 10+4=14 pieces. Moving
        ' the start back three days adds the 350 row, giving 1010 and 21.
        Dian(f, "Button1")
        Assert.Equal(2, Hang(Kongjian(f, "DataGrid1")).Count)
        Assert.Equal({"总金额：" & FormatNumber(660, 2), "总件数：14"}, {Kongjian(f, "Label8").Text, Kongjian(f, "Label13").Text})
        DirectCast(Kongjian(f, "DateTimePicker1"), DateTimePicker).Value = Today.AddDays(-3)
        Dian(f, "Button1")
        Assert.Equal(3, Hang(Kongjian(f, "DataGrid1")).Count)
        Assert.Equal({"总金额：" & FormatNumber(1010, 2), "总件数：21"}, {Kongjian(f, "Label8").Text, Kongjian(f, "Label13").Text})
        Assert.Empty(Duihua)
    End Sub

    <Theory, InlineData(GetType(caigoubaobiao)), InlineData(GetType(dcaigoubaobiao))>
    Public Sub EachFilterSelectsItsRowsWithTheirTotals(ByVal chuang As Type)
        ' The day-first culture is set before the form opens. The three-day-old row matches every
        ' filter too (same code, category, size, colour, brand and supplier), so only the date
        ' range keeps each result to today's shirt row worth 500. Earlier filter texts stay set as
        ' the loop moves on.
        Rixianyuehou()
        Dim f As Form = Kaichuang(chuang)
        For Each chaxun As String() In {({"TextBox1", "B6901", "Button6"}), ({"ComboBox1", "上衣", "Button7"}), ({"ComboBox2", "L", "Button5"}), ({"ComboBox3", "红", "Button2"}), ({"ComboBox4", "品牌甲", "Button8"}), ({"ComboBox5", "供货商甲", "Button4"})}
            Kongjian(f, chaxun(0)).Text = chaxun(1)
            Dian(f, chaxun(2))
            Dim hangs As List(Of String) = Hang(Kongjian(f, "DataGrid1"))
            Assert.True(hangs.Count = 1 AndAlso hangs(0).Contains("衬衫"), chaxun(2) & ": " & String.Join(" / ", hangs))
            Assert.Contains(FormatNumber(500, 2), Kongjian(f, "Label8").Text & Kongjian(f, "Label13").Text)
        Next
        Assert.Empty(Duihua)
    End Sub

    <Fact>
    Public Sub AReaderLeftOpenByAnErrorDoesNotLockTheFile()
        Kucun("zhyof", "6903", "外套", 0)
        Dim baobiao As dkucun = Dakai(Of dkucun)()
        Dim f As Form = Kaichuang(GetType(dcaigoubaobiao))
        Kongjian(f, "TextBox1").Text = "Z"
        Dian(f, "Button6")
        ' The empty query raised one dialog with no caption. Nothing was queued, so its first
        ' button answered it.
        Assert.StartsWith("|缺少数据", Duihua.Single())
        ' Yes confirms the delete on the stock window, and the empty answer takes the message
        ' shown after it.
        Huida("Yes", "")
        Dian(baobiao, "Button13")
        ' No rows left shows that the delete on zhyof went through after the failed query on the
        ' same file.
        Assert.Equal(0L, Zhi("zhyof", "select count(*) from kucun"))
    End Sub

    <Theory, InlineData(GetType(caigoubaobiao)), InlineData(GetType(dcaigoubaobiao))>
    Public Sub ExportWritesTheRowsOfTheRange(ByVal chuang As Type)
        Dim f As Form = Kaichuang(chuang)
        Dian(f, "Button3")
        Dim wenjian() As String = Daochu()
        Assert.Contains("品名", wenjian(0))
        ' The header plus the two rows of today's default range.
        Assert.Equal(3, wenjian.Length)
    End Sub
End Class
