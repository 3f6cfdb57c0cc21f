Partial Public Class qtxiaoshou
    Inherits System.Windows.Forms.Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim form As New shangpin
        form.ShowDialog()
        ' Mono raises no Activated for this window when the dialog closes, as Windows does, so the
        ' chosen item is sold here.
        OnActivated(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Double-clicking a listed barcode sells it through the same code as a barcode chosen in
    ''' shangpin.
    ''' </summary>
    Private Sub DataGridView2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        sptiaoma = Convert.ToString(DataGridView2.Rows(e.RowIndex).Cells(0).Value)
        OnActivated(EventArgs.Empty)
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Msg, Title As String, Response As Integer, MyString As String
        Msg = "请输入打折比例 如：85 代表原价的85% 即85折，输入完成按回车键！ " ' 定义消息。
        Title = "输入提示框！" ' 定义标题。
        ' The box starts empty; Cancel, an empty entry or text that is not a number shows no rate.
        MyString = ""
        ' 显示 InputBox，取得用户输入。
        MyString = InputBox(Msg, Title, MyString, 300, 100)
        If Not IsNumeric(MyString) Then Exit Sub
        Response = CInt(MyString)
        ' A rate of 85 shows as "85", meaning 85% of the original price.
        Label29.Text = CStr(Response)    ' 把用户输入赋值给组件
        bianhao.Focus()
    End Sub
End Class
