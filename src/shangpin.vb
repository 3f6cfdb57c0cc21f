Imports System.Data.OleDb

''' <summary>
''' 查找: lists the stock whose barcode or name holds the typed text. Double-clicking a row puts
''' its barcode in sptiaoma and closes, so that the sale window sells it when it is active again.
''' </summary>
Public Class shangpin
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(260, 20)
        Me.Label1.Text = "条码或名称，双击选择商品"
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Location = New System.Drawing.Point(280, 12)
        Me.TextBox1.Size = New System.Drawing.Size(200, 25)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Location = New System.Drawing.Point(12, 45)
        Me.DataGridView1.Size = New System.Drawing.Size(600, 380)
        Me.ClientSize = New System.Drawing.Size(625, 440)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.DataGridView1)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "查找商品"
    End Sub

    ''' <summary>
    ''' Loading reuses the search handler. With an empty box the pattern is "%%", which matches
    ''' every row whose barcode or name is not null, so the full stock list shows at once.
    ''' </summary>
    Private Sub shangpin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1_TextChanged(sender, e)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        Dim da As New OleDbDataAdapter
        ' OLE DB binds ? markers by position, not by name, so the two parameters below must be
        ' added in the same order as the markers.
        da.SelectCommand = New OleDbCommand("select tiaoma as 条码,xiangmu as 名称,bianhao as 货号,yanse as 颜色,guige as 尺码,shoujia as 售价,shuliang as 数量 from kucun where tiaoma like ? or xiangmu like ? order by tiaoma", conn)
        da.SelectCommand.Parameters.AddWithValue("@tiaoma", "%" & Trim(TextBox1.Text) & "%")
        da.SelectCommand.Parameters.AddWithValue("@xiangmu", "%" & Trim(TextBox1.Text) & "%")
        Dim ds As New DataSet
        ' Fill opens the closed connection itself and closes it again afterwards.
        da.Fill(ds, "kucun")
        DataGridView1.DataSource = ds.Tables("kucun")
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' A double-click on the column header gives RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub
        ' Cell 0 is 条码 because tiaoma is selected first; reordering the select columns would
        ' change what is handed back.
        sptiaoma = DataGridView1.Rows(e.RowIndex).Cells(0).Value.ToString()
        Close()
    End Sub
End Class
