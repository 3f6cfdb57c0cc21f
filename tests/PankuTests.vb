Imports 至赢服装销售管理系统

''' <summary>库存盘点 on elbefen.mdb: each scan counts a code against the stock.</summary>
Public Class PankuTests
    Inherits Changjing

    ''' <summary>
    ''' Each call is one scan: the code is typed into TextBox1 and Enter is sent, and the grid
    ''' returned is read after the scan.
    ''' </summary>
    Private Function Saomiao(ByVal f As panku, ByVal ma As String) As DataGrid
        Kongjian(f, "TextBox1").Text = ma
        Huiche(Kongjian(f, "TextBox1"))
        Return Kongjian(f, "DataGrid1")
    End Function

    <Fact>
    Public Sub ScanningByItemNumberCountsAgainstStock()
        Kucun("elbefen", "6901", "衬衫", 10)
        Dim f As panku = Dakai(Of panku)()
        ' Stock seeded as 6901 with quantity 10 is listed as B6901. The first scan counts 1, so
        ' the difference is 1 - 10 = -9.
        Assert.Equal({"B6901,衬衫,10,1,-9"}, Hang(Saomiao(f, "B6901")))
        ' A repeat scan raises the count on the existing row (2, so 2 - 10 = -8) instead of adding
        ' a second row.
        Assert.Equal({"B6901,衬衫,10,2,-8"}, Hang(Saomiao(f, "B6901")))
        ' A code with no stock still gets its own row, with a blank name, stock 0 and difference 1
        ' - 0 = 1.
        Assert.Equal({"B6901,衬衫,10,2,-8", "X1,,0,1,1"}, Hang(Saomiao(f, "X1")))
        ' The box is emptied after every scan, ready for the next code.
        Assert.Equal("", Kongjian(f, "TextBox1").Text)
        Assert.Empty(Duihua)
    End Sub

    <Fact>
    Public Sub ExportWritesTheCountWithItsColumnNames()
        Sql("elbefen", "insert into panku values ('B1','裤子',4,5,1)")
        Dian(Dakai(Of panku)(), "Button1")
        ' The export starts with the Chinese column captions, then one line per counted row in the
        ' same column order.
        Assert.Equal({"条码号,名称,电脑库存数量,盘点数量,盘点与库存差", "B1,裤子,4,5,1"}, Daochu())
    End Sub

    <Fact>
    Public Sub ScanningByBarcodeLooksUpTiaoma()
        Kucun("elbefen", "6901", "衬衫", 3)
        Dim f As panku = Dakai(Of panku)()
        ' RadioButton2 switches the lookup to the barcode, so the bare 6901 matches and the B6901
        ' form no longer does.
        DirectCast(Kongjian(f, "RadioButton2"), RadioButton).Checked = True
        Assert.Equal({"6901,衬衫,3,1,-2"}, Hang(Saomiao(f, "6901")))
        Assert.Equal({"6901,衬衫,3,1,-2", "B6901,,0,1,1"}, Hang(Saomiao(f, "B6901")))
    End Sub

    <Fact>
    Public Sub QueryShowsCountAndClearEmptiesItOnlyAfterYes()
        Sql("elbefen", "insert into panku values ('B1','裤子',4,5,1)")
        Dim f As panku = Dakai(Of panku)()
        Dim grid As DataGrid = Kongjian(f, "DataGrid1")
        Dian(f, "Button3")
        Assert.Equal({"B1,裤子,4,5,1"}, Hang(grid))
        ' With "No" as the answer, nothing is deleted and the table keeps its one row.
        Huida("No")
        Dian(f, "Button4")
        Assert.Equal(1L, Zhi("elbefen", "select count(*) from panku"))
        ' The second answer dismisses the success message that follows a confirmed delete.
        Huida("Yes", "")
        Dian(f, "Button4")
        Assert.Equal(0L, Zhi("elbefen", "select count(*) from panku"))
        Dian(f, "Button3")
        Assert.Empty(Hang(grid))
        ' Each Button4 click asks for confirmation once, and only the confirmed delete reports
        ' success. Entries read as caption|text.
        Assert.Equal({"提示信息|删除后数据不能恢复，是否确认删除?", "提示信息|删除后数据不能恢复，是否确认删除?", "|删除成功！"}, Duihua)
    End Sub
End Class
