Imports 至赢服装销售管理系统

Public Class ZhujiemianTests
    Inherits Changjing

    <Fact>
    Public Sub MenuOpensEachWindowWithItsControls()
        ' Both databases get stock, so each window opens with data.
        Kucun("zhyof", "6901", "衬衫", 10)
        Kucun("elbefen", "6901", "衬衫", 10)
        Dim zhu As zhujiemian = Dakai(Of zhujiemian)()
        Dim biaoti As New List(Of String)
        For Each m As MenuItem In zhu.Menu.MenuItems
            Dim qian As Integer = Application.OpenForms.Count
            m.PerformClick()
            Dengdai()
            ' The new window sits at the index equal to the count taken before the click.
            Dim f As Form = Application.OpenForms(qian)
            ' More than five controls confirms the window is populated. Its title is the failure
            ' message.
            Assert.True(f.Controls.Count > 5, f.Text)
            biaoti.Add(f.GetType().Name & ":" & f.Text)
            f.Close()
        Next
        Assert.Equal({"qtxiaoshou:前台销售", "xiaoshou:前台销售", "dkucun:库存报表", "panku:库存盘点", "chengben:销售收入报表", "dchengben:销售收入报表", "caigoubaobiao:入库记录查询", "dcaigoubaobiao:入库记录查询"}, biaoti)
        Assert.Empty(Duihua)
    End Sub
End Class
