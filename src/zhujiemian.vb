''' <summary>
''' The main window: its menu opens each of the program's windows.
''' </summary>
Public Class zhujiemian
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Application.Run shows the main window and runs the message loop until that window closes, so
    ''' closing it ends the program.
    ''' </summary>
    Shared Sub Main()
        Application.Run(New zhujiemian)
    End Sub

    Public Sub New()
        MyBase.New()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem("前台销售")
        Me.MenuItem2 = New System.Windows.Forms.MenuItem("前台销售(二)")
        Me.MenuItem3 = New System.Windows.Forms.MenuItem("库存报表")
        Me.MenuItem4 = New System.Windows.Forms.MenuItem("库存盘点")
        Me.MenuItem5 = New System.Windows.Forms.MenuItem("销售收入报表")
        Me.MenuItem6 = New System.Windows.Forms.MenuItem("销售收入报表(elbefen)")
        Me.MenuItem7 = New System.Windows.Forms.MenuItem("入库记录查询")
        Me.MenuItem8 = New System.Windows.Forms.MenuItem("入库记录查询(zhyof)")
        ' The order of this array gives each item its Index, from 0 for 前台销售 to 7, and
        ' MenuItem_Click picks the window by that Index, so reordering here changes what each
        ' entry opens.
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8})
        Me.Menu = Me.MainMenu1
        Me.ClientSize = New System.Drawing.Size(900, 300)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "至赢服装销售管理系统"
    End Sub

    ''' <summary>
    ''' One handler serves all eight items and tells them apart by position, not by their text.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click, MenuItem2.Click, MenuItem3.Click, MenuItem4.Click, MenuItem5.Click, MenuItem6.Click, MenuItem7.Click, MenuItem8.Click
        Dim chuangkou As System.Windows.Forms.Form = Nothing
        ' sender is typed Object, so Index is looked up at run time on the clicked MenuItem.
        Select Case sender.Index
            Case 0 : chuangkou = New qtxiaoshou
            Case 1 : chuangkou = New xiaoshou
            Case 2 : chuangkou = New dkucun
            Case 3 : chuangkou = New panku
            Case 4 : chuangkou = New chengben
            Case 5 : chuangkou = New dchengben
            Case 6 : chuangkou = New caigoubaobiao
            Case 7 : chuangkou = New dcaigoubaobiao
        End Select
        ' Each click makes a new window, so choosing an entry twice opens two copies; Show is
        ' modeless, leaving the main window usable meanwhile.
        chuangkou.Show()
    End Sub
End Class
