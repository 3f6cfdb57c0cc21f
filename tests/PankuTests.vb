Imports 至赢服装销售管理系统

''' <summary>库存盘点 on elbefen.mdb: each scan counts a code against the stock.</summary>
Public Class PankuTests
    Inherits Changjing

    Private Function Saomiao(ByVal f As panku, ByVal ma As String) As DataTable
        Kj(f, "TextBox1").Text = ma
        Huiche(Kj(f, "TextBox1"))
        Return DirectCast(DirectCast(Kj(f, "DataGrid1"), DataGrid).DataSource, DataTable)
    End Function

    Private Shared Function Hang(ByVal dt As DataTable) As List(Of String)
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join(",", r.ItemArray)).ToList()
    End Function

    <Fact>
    Public Sub ScanningByItemNumberCountsAgainstStock()
        Kucun("elbefen", "6901", "衬衫", 10)
        Dim f As panku = Dakai(Of panku)()
        Assert.Equal({"B6901,衬衫,10,1,-9"}, Hang(Saomiao(f, "B6901")))
        Assert.Equal({"B6901,衬衫,10,2,-8"}, Hang(Saomiao(f, "B6901")))
        Assert.Equal({"B6901,衬衫,10,2,-8", "X1,,0,1,1"}, Hang(Saomiao(f, "X1")))
        Assert.Equal("", Kj(f, "TextBox1").Text)
        Assert.Empty(Duihua)
    End Sub

    <Fact>
    Public Sub ScanningByBarcodeLooksUpTiaoma()
        Kucun("elbefen", "6901", "衬衫", 3)
        Dim f As panku = Dakai(Of panku)()
        DirectCast(Kj(f, "RadioButton2"), RadioButton).Checked = True
        Assert.Equal({"6901,衬衫,3,1,-2"}, Hang(Saomiao(f, "6901")))
        Assert.Equal({"6901,衬衫,3,1,-2", "B6901,,0,1,1"}, Hang(Saomiao(f, "B6901")))
    End Sub

    <Fact>
    Public Sub QueryShowsCountAndClearEmptiesItOnlyAfterYes()
        Sql("elbefen", "insert into panku values ('B1','裤子',4,5,1)")
        Dim f As panku = Dakai(Of panku)()
        Dim grid As DataGrid = Kj(f, "DataGrid1")
        DirectCast(Kj(f, "Button3"), Button).PerformClick()
        Assert.Equal({"B1,裤子,4,5,1"}, Hang(grid.DataSource))
        Huida("No")
        DirectCast(Kj(f, "Button4"), Button).PerformClick()
        Assert.Equal(1L, Zhi("elbefen", "select count(*) from panku"))
        Huida("Yes", "")
        DirectCast(Kj(f, "Button4"), Button).PerformClick()
        Assert.Equal(0L, Zhi("elbefen", "select count(*) from panku"))
        DirectCast(Kj(f, "Button3"), Button).PerformClick()
        Assert.Empty(Hang(grid.DataSource))
        Assert.Equal({"提示信息|删除后数据不能恢复，是否确认删除?", "提示信息|删除后数据不能恢复，是否确认删除?", "|删除成功！"}, Duihua)
    End Sub
End Class
