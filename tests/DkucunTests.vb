Imports 至赢服装销售管理系统

''' <summary>库存报表 on zhyof.mdb.</summary>
Public Class DkucunTests
    Inherits Changjing

    ''' <summary>
    ''' Each test gets a new instance with a new folder, so these rows go into a fresh zhyof.
    ''' Warehouse 01 holds shirts (10 at cost 50, retail 100, so 500/1000) and trousers (4 at 50/80,
    ''' so 200/320). Warehouse 02 holds B7 coats (2 at 60/200, so 120/400).
    ''' </summary>
    Public Sub New()
        Kucun("zhyof", "6901", "衬衫", 10)
        Kucun("zhyof", "6902", "裤子", 4, 80, "裤装")
        Sql("zhyof", "insert into kucun values ('B7','7','外套','件','M','黑','外套','品牌乙','供货商乙','02',2,60,120,200,400,150)")
    End Sub

    <Fact>
    Public Sub LoadShowsWarehouse01WithTotalsAndFillsTheLists()
        Dim f As dkucun = Dakai(Of dkucun)()
        ' The grid lists warehouse 01 only, yet Label2 spans all three rows: cost 500+200+120=820
        ' and retail 1000+320+400=1720. B7's 外套 category also reaches the list.
        Assert.Equal("名称,货号,条码,尺码,颜色,数量,成本价,成本金额,售价,售价金额", Lie(Kongjian(f, "DataGrid1")))
        Assert.Equal({"衬衫,B6901,6901,L,红,10,50,500,100,1000", "裤子,B6902,6902,L,红,4,50,200,80,320"}, Hang(Kongjian(f, "DataGrid1")))
        ' Pieces are 10+4=14, shown here with one decimal but with two decimals plus 件 after a
        ' code query.
        Assert.Equal(FormatNumber(14, 1), Kongjian(f, "Label6").Text)
        Assert.Equal("进价金额：" & FormatNumber(820, 2) & " 售价金额：" & FormatNumber(1720, 2), Kongjian(f, "Label2").Text)
        Assert.Equal({"上衣", "裤装", "外套"}, DirectCast(Kongjian(f, "ComboBox1"), ComboBox).Items.Cast(Of DataRowView)().Select(Function(r) r(0)))
        Assert.Empty(Duihua)
    End Sub

    <Fact>
    Public Sub CostColumnsAndAmountsOnlyForOperator001()
        Sheding("name", "002")
        Dim f As dkucun = Dakai(Of dkucun)()
        ' Under operator 002 the cost columns and the cost half of Label2 are dropped, and the
        ' retail total stays 1720. Each query button below must keep that cost-free label.
        Assert.Equal("名称,货号,条码,尺码,颜色,数量,售价,售价金额", Lie(Kongjian(f, "DataGrid1")))
        Assert.Equal(" 售价金额：" & FormatNumber(1720, 2), Kongjian(f, "Label2").Text)
        Dian(f, "Button5")
        Assert.DoesNotContain("成本价", Lie(Kongjian(f, "DataGrid1")))
        Kongjian(f, "TextBox2").Text = "衬衫"
        Kongjian(f, "ComboBox2").Text = "红"
        Kongjian(f, "ComboBox3").Text = "L"
        For Each anniu As String In {"Button8", "Button9", "Button2", "Button6"}
            Dian(f, anniu)
            Assert.StartsWith(" 售价金额：", Kongjian(f, "Label2").Text)
        Next
    End Sub

    <Fact>
    Public Sub QueryByCodeMatchesPartOfTheCode()
        Dim f As dkucun = Dakai(Of dkucun)()
        ' The partial code 690 matches both 6901 and 6902. Z matches nothing, empties the grid and
        ' raises one 缺少数据 dialog.
        Kongjian(f, "TextBox7").Text = "690"
        Dian(f, "Button1")
        Assert.Equal(2, Hang(Kongjian(f, "DataGrid1")).Count)
        Assert.Equal(FormatNumber(14, 2) & "件", Kongjian(f, "Label6").Text)
        Kongjian(f, "TextBox7").Text = "Z"
        Dian(f, "Button1")
        Assert.Empty(Hang(Kongjian(f, "DataGrid1")))
        Assert.StartsWith("|缺少数据", Duihua.Single())
    End Sub

    <Fact>
    Public Sub DetailAndSummaryQueries()
        Dim f As dkucun = Dakai(Of dkucun)()
        Dian(f, "Button5")
        ' Detail rows add the unit, with the wholesale price 90 last. The totals drop to warehouse
        ' 01 alone: 500+200=700 and 1000+320=1320.
        Assert.Equal({"衬衫,B6901,6901,件,L,红,10,50,100,1000,90", "裤子,B6902,6902,件,L,红,4,50,80,320,90"}, Hang(Kongjian(f, "DataGrid1")))
        Assert.Equal("款式数量" & FormatNumber(2, 1), Kongjian(f, "Label4").Text)
        Assert.Equal("进价金额：" & FormatNumber(700, 2) & " 售价金额：" & FormatNumber(1320, 2), Kongjian(f, "Label2").Text)
        Dian(f, "Button8")
        ' The summary groups by style code over every warehouse, B7 included, showing code, name,
        ' quantity, cost amount and retail amount.
        Assert.Equal({"B6901,衬衫,10,500,1000", "B6902,裤子,4,200,320", "B7,外套,2,120,400"}, Hang(Kongjian(f, "DataGrid1")))
        Assert.Equal("品种：" & FormatNumber(2, 2), Kongjian(f, "Label4").Text)
        ' A second barcode under B6901 in warehouse 01 makes three rows there. The style count
        ' still stays 2, so it counts codes, not rows.
        Sql("zhyof", "insert into kucun values ('B6901','6903','衬衫','件','M','红','上衣','品牌甲','供货商甲','01',1,50,50,100,100,90)")
        Dian(f, "Button5")
        Assert.Equal("款式数量" & FormatNumber(2, 1), Kongjian(f, "Label4").Text)
    End Sub

    <Fact>
    Public Sub QueriesByEachFilter()
        ' B8 is red, size L and in warehouse 02. The colour and size queries below still return
        ' two rows and 14 pieces, so it is not among them.
        Sql("zhyof", "insert into kucun values ('B8','8','夹克','件','L','红','外套','品牌乙','供货商乙','02',2,60,120,200,400,150)")
        Dim f As dkucun = Dakai(Of dkucun)()
        Dim grid As Object = Kongjian(f, "DataGrid1")
        For Each chaxun As String() In {({"ComboBox1", "裤装", "Button10", "裤子"}), ({"ComboBox4", "品牌甲", "Button12", "衬衫,裤子"}), ({"TextBox2", "衬衫", "Button9", "衬衫"}), ({"ComboBox5", "供货商甲", "Button3", "衬衫,裤子"})}
            Kongjian(f, chaxun(0)).Text = chaxun(1)
            Dian(f, chaxun(2))
            ' Only the name field of each row is compared, and filter texts from earlier passes
            ' stay set.
            Assert.Equal(chaxun(3), String.Join(",", Hang(grid).Select(Function(r) r.Split(","c)(0))))
        Next
        For Each chaxun As String() In {({"ComboBox2", "红", "Button2"}), ({"ComboBox3", "L", "Button6"})}
            Kongjian(f, chaxun(0)).Text = chaxun(1)
            Dian(f, chaxun(2))
            Assert.Equal(2, Hang(grid).Count)
            Assert.Equal(FormatNumber(14, 1), Kongjian(f, "Label6").Text)
        Next
        Kongjian(f, "TextBox7").Text = "B6902"
        Dian(f, "Button6")
        Assert.Equal({"裤子,B6902,4,件,L,红,80,320"}, Hang(grid))
        Assert.Empty(Duihua)
    End Sub

    <Fact>
    Public Sub ExportsWriteDetailAndSummary()
        Dim f As dkucun = Dakai(Of dkucun)()
        Dian(f, "Button7")
        Assert.Equal({"名称,编号,条码,单位,尺码,颜色,数量,成本价,成本金额,售价,售价金额,类别", "衬衫,B6901,6901,件,L,红,10,50,500,100,1000,上衣", "裤子,B6902,6902,件,L,红,4,50,200,80,320,裤装"}, Daochu())
        ' Daochu requires a single file in the export folder, so the detail export is removed
        ' before the summary one is written.
        IO.File.Delete(IO.Directory.GetFiles(IO.Path.Combine(Mulu, "Excel"))(0))
        Dian(f, "Button11")
        Assert.Equal({"款式编号,名称,数量,单位,金额,售价金额", "B6901,衬衫,10,件,500,1000", "B6902,裤子,4,件,200,320", "B7,外套,2,件,120,400"}, Daochu())
    End Sub

    <Fact>
    Public Sub DeletesNeedStockPermission()
        ' The zero-stock trousers and a sale for B6901 give both delete buttons something to
        ' remove.
        Sql("zhyof", "update kucun set shuliang=0 where tiaoma='6902'")
        Sql("zhyof", "insert into xiaoshou(haoma) values ('B6901')")
        Dim f As dkucun = Dakai(Of dkucun)()
        ' Permission is withdrawn only after the form has loaded, and both buttons still refuse,
        ' so the value in yonghu at click time decides.
        Sql("zhyof", "update yonghu set kucun=0")
        Kongjian(f, "TextBox7").Text = "B6901"
        ' Each button asks for confirmation, answered Yes, then shows 没有权限, answered with its
        ' first button.
        Huida("Yes", "", "Yes", "")
        Dian(f, "Button13")
        Dian(f, "Button4")
        Assert.Equal({"提示信息|删除后数据不能恢复，是否确认删除?", "|没有权限", "提示信息|删除后数据不能恢复，是否确认删除?", "|没有权限"}, Duihua)
        Assert.Equal(3L, Zhi("zhyof", "select count(*) from kucun"))
        Sql("zhyof", "update yonghu set kucun=1")
        Huida("Yes", "", "Yes", "")
        ' With permission back, Button13 removes the B6901 row. Button4 then leaves only B7, with
        ' the zero-stock trousers and the B6901 sale gone.
        Dian(f, "Button13")
        Assert.Equal(2L, Zhi("zhyof", "select count(*) from kucun"))
        Dian(f, "Button4")
        Assert.Equal("|删除成功！重新查询库存查看结果", Duihua.Last())
        Assert.Equal({"B7"}, Sql("zhyof", "select bianhao from kucun").Rows.Cast(Of DataRow)().Select(Function(r) r(0)))
        Assert.Equal(0L, Zhi("zhyof", "select count(*) from xiaoshou"))
    End Sub

    <Fact>
    Public Sub StockCountButtonOpensPanku()
        Dim f As dkucun = Dakai(Of dkucun)()
        Dim kaide As String = ""
        ' Button15 shows its window with ShowDialog. The queued action answers it by noting the
        ' window's type and caption and then closing it.
        Huida(New Action(Of Form)(Sub(w)
                                      kaide = w.GetType().Name & ":" & w.Text
                                      w.Close()
                                  End Sub))
        Dian(f, "Button15")
        Assert.Equal("panku:库存盘点", kaide)
    End Sub
End Class
