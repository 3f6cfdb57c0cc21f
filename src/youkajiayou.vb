''' <summary>
''' 现金卡刷卡: the operator enters a card number and presses Enter; the card's balance, read
''' through oldmoney, shows below.
''' </summary>
Public Class youkajiayou
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(20, 23)
        Me.Label1.Size = New System.Drawing.Size(60, 20)
        Me.Label1.Text = "卡号"
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(90, 20)
        Me.TextBox1.Size = New System.Drawing.Size(180, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(20, 65)
        Me.Label2.Size = New System.Drawing.Size(250, 25)
        Me.Label2.Text = "输入卡号后按回车键"
        Me.ClientSize = New System.Drawing.Size(300, 110)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "现金卡刷卡"
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = vbCr Then
            Dim ka As New oldmoney
            ' Trim drops spaces around the typed number before the lookup; a new oldmoney is made
            ' on each Enter press, and the balance is shown with two decimals, so 12.5 appears as
            ' 12.50.
            Label2.Text = "卡内余额：" & FormatNumber(ka.oldmy(Trim(TextBox1.Text)), 2)
        End If
    End Sub
End Class
