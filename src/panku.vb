' A stocktake form: each code entered in TextBox1 is looked up in the kucun stock table of a local
' Access file and tallied into that file's panku table, and the grid is refreshed after each scan.
' For each code, panku keeps the stock quantity, the count so far (shiji) and the count minus
' stock (cha). Button3 reloads that grid, Button1 copies it into a new Excel workbook, and Button4
' empties the Access panku table. Button2 works on a separate SQL Server database: for the
' warehouse in TextBox3 it replaces that database's panku rows with copies of its kucun rows.
' Option Strict Off allows the late-bound Excel calls and the string-to-number arithmetic used
' when computing cha.
Option Strict Off
Imports System.Data.SqlClient
Public Class panku

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    Private Sub panku_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Focus()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Only Enter triggers a scan, so a barcode reader that ends each code with a carriage
        ' return counts one item per read.
        If e.KeyChar = vbCr Then
            Dim cangku, xinshiji As String
            Dim count As Integer
            Dim shuliang As String '查库存表数量
            Dim xiangmu As String '查库存表项目
            Dim connect2 As System.Data.OleDb.OleDbConnection
            Dim mysqlc2 As System.Data.OleDb.OleDbCommand
            Dim ds As System.Data.DataSet
            Dim myread, myread2 As System.Data.OleDb.OleDbDataReader
            Dim mydata As System.Data.OleDb.OleDbDataAdapter
            Dim bianhao, cha As String '查库存表编号，盘点表差
            Dim pankushu As Integer '查盘点表编号
            Dim shiji As Integer
            connect2 = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=d:\Data\elbefen.mdb")
            connect2.Open()
            mysqlc2 = New System.Data.OleDb.OleDbCommand
            mysqlc2.Connection = connect2
            bianhao = TextBox1.Text
            cangku = "01"
            ' This parameter stays on the command for every later statement, filling the first ?
            ' each time; OleDb binds parameters by position, not by name.
            mysqlc2.Parameters.AddWithValue("@bianhao", bianhao)
            ' RadioButton1 matches the typed text against kucun.bianhao; otherwise it is matched
            ' against kucun.tiaoma.
            If RadioButton1.Checked Then
                mysqlc2.CommandText = "select count(xiangmu) from kucun where bianhao=?" '判断在库存表中是否有这一编号的项目
            Else
                mysqlc2.CommandText = "select count(xiangmu) from kucun where tiaoma=?" '判断在库存表中是否有这一编号的项目
            End If
            myread = mysqlc2.ExecuteReader
            ' count is only set when a row comes back; otherwise it keeps its default 0 and the
            ' code is treated as unknown.
            If myread.Read Then
                count = myread(0)
                myread.Close()
            End If
            If count > 0 Then
                If RadioButton1.Checked Then
                    mysqlc2.CommandText = "select xiangmu,sum(shuliang) from kucun where bianhao=? GROUP BY xiangmu"
                Else
                    mysqlc2.CommandText = "select xiangmu,sum(shuliang) from kucun where tiaoma=? GROUP BY xiangmu"
                End If
                Try
                    myread2 = mysqlc2.ExecuteReader '用在库存表查到的编号查结果用于判断盘点表中有没此编号的项目
                    ' If the code matches several xiangmu groups, each row overwrites the last, so
                    ' the values from the last group read are stored.
                    While myread2.Read
                        xiangmu = myread2(0)
                        shuliang = myread2(1)
                    End While
                    myread2.Close()
                    ' panku is always searched by bianhao, even in tiaoma mode, so the typed text
                    ' itself is the key for the tally.
                    mysqlc2.CommandText = "select count(xiangmu) from panku where bianhao=?" '查盘点表中是否已有这一编号的项目
                    myread2 = mysqlc2.ExecuteReader
                    myread2.Read()
                    pankushu = myread2(0)
                    myread2.Close()
                    ' First scan of a known code: 0 rows gives xinshiji = 1. With stock shuliang "5",
                    ' cha = 1 - 5 = -4. Option Strict Off turns the string into a number here.
                    xinshiji = pankushu + 1
                    cha = (pankushu + 1) - shuliang
                    If pankushu > 0 Then
                        mysqlc2.CommandText = "select shiji,cha from panku where bianhao=?" '记录此项目已经盘点过几次
                        myread = mysqlc2.ExecuteReader
                        myread.Read()
                        shiji = myread(0)
                        myread.Close()
                        ' Repeat scan: stored shiji 3 and stock 5 give xinshiji 4 and cha -1.
                        xinshiji = shiji + 1
                        cha = (shiji + 1) - shuliang
                        ' Only bianhao is a parameter here; the new count and difference are
                        ' written into the SQL text as quoted values. Every panku row with this
                        ' bianhao is updated.
                        mysqlc2.CommandText = "update panku set shiji='" & xinshiji & "',cha='" & cha & "' where bianhao=?"
                        mysqlc2.ExecuteNonQuery()
                    Else
                        ' This second parameter fills the second ? in the insert. If no row was
                        ' read, xiangmu is Nothing, so "" is stored instead.
                        mysqlc2.Parameters.AddWithValue("@xiangmu", If(xiangmu, ""))
                        mysqlc2.CommandText = "insert into panku(bianhao,xiangmu,shuliang,shiji,cha)values(?,?,'" & shuliang & "','" & xinshiji & "','" & cha & "')"
                        mysqlc2.ExecuteNonQuery() '插入值
                    End If
                Catch myex As System.Exception
                    ' After an error the handler still falls through to the grid refresh below;
                    ' Fill opens the closed connection itself and closes it again, so the grid is
                    ' still reloaded.
                    connect2.Close()
                    MessageBox.Show(myex.ToString)
                    TextBox1.Text = ""
                    TextBox1.Focus()
                End Try
            Else
                ' A code that is not in stock is recorded with stock 0, count 1 and difference 1,
                ' so it shows up as a surplus.
                xinshiji = 1
                cha = 1
                shuliang = "0"
                xiangmu = ""
                mysqlc2.Parameters.AddWithValue("@xiangmu", xiangmu)
                mysqlc2.CommandText = "insert into panku(bianhao,xiangmu,shuliang,shiji,cha)values(?,?,'" & shuliang & "','" & xinshiji & "','" & cha & "')"
                mysqlc2.ExecuteNonQuery() '插入值
            End If
            '取盘点记录
            mydata = New System.Data.OleDb.OleDbDataAdapter
            mydata.SelectCommand = New System.Data.OleDb.OleDbCommand
            mydata.SelectCommand.Connection = connect2
            ds = New System.Data.DataSet
            mydata.SelectCommand.CommandText = "select bianhao as 条码号,xiangmu as 名称,shuliang as 电脑库存数量,shiji as 盘点数量,cha as 盘点与库存差 from panku"
            mydata.Fill(ds, "panku")
            Me.DataGrid1.DataSource = ds.Tables("panku") '数据表写入DataGrid
            connect2.Close() '关闭和SQL的联接
            TextBox1.Text = ""
            TextBox1.Focus()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Confirming with No returns before any database work is done.
        If MessageBox.Show("执行此操作将会删除以前盘点数据，是否确认导入数据？", "", MessageBoxButtons.YesNo) = DialogResult.No Then
            Exit Sub
        End If
        Try
            Dim ds As DataSet
            Dim mydata As SqlDataAdapter
            Dim mysqlc As SqlCommand
            Dim connect As SqlConnection
            Dim wx As New zhucebiao() '注册表类
            Dim sql As String '连接字符串
            ' The server part of the connection string comes from zhucebiao.str, and the catalog
            ' name is appended directly after it.
            sql = wx.str() & "initial catalog = fuzhuang"
            connect = New SqlClient.SqlConnection(sql)
            connect.Open()
            mysqlc = New SqlCommand
            mysqlc.Connection = connect
            mysqlc.Parameters.Add("@cangku", SqlDbType.NChar).Value = TextBox3.Text
            ' Only rows for the warehouse typed in TextBox3 are deleted and then re-copied from
            ' kucun. Rows for other warehouses remain and appear in the grid below.
            mysqlc.CommandText = "delete panku where cangku=@cangku"
            mysqlc.ExecuteNonQuery()
            ' The insert names no target columns, so the panku columns must line up in order and
            ' type with this select list.
            mysqlc.CommandText = "INSERT INTO panku SELECT shijian,gongying,xiangmu,bianhao,shuliang,danwei,[money],danjia,shoujia,yanse,guige,cangku,leibie,youxiaoqi,chandi,caigoushu,caigoujin,xiaoshoujin,xiaoshoushu,xiaoshoudj,zhujima,huohao,shijishu FROM kucun where cangku=@cangku"
            mysqlc.ExecuteNonQuery()
            mydata = New SqlClient.SqlDataAdapter
            mydata.SelectCommand = New SqlCommand
            mydata.SelectCommand.Connection = connect
            ds = New DataSet
            ' Only code, name and stock quantity are shown. The quantity is converted to text with
            ' CONVERT style 1.
            mydata.SelectCommand.CommandText = "select bianhao as 编号,xiangmu as 名称,CONVERT(varchar(50),shuliang,1) as 库存数量 from panku"
            mydata.Fill(ds, "panku")
            Me.DataGrid1.DataSource = ds.Tables("panku") '数据表写入DataGrid
            connect.Close()
            TextBox1.Text = ""
            TextBox1.Focus()
        Catch myex As Exception
            MessageBox.Show(myex.ToString)
        End Try
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim connect As System.Data.OleDb.OleDbConnection
        Dim ds As System.Data.DataSet
        Dim mydata As System.Data.OleDb.OleDbDataAdapter
        connect = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=d:\Data\elbefen.mdb")
        connect.Open()
        '取盘点记录
        mydata = New System.Data.OleDb.OleDbDataAdapter
        mydata.SelectCommand = New System.Data.OleDb.OleDbCommand
        mydata.SelectCommand.Connection = connect
        ds = New System.Data.DataSet
        mydata.SelectCommand.CommandText = "select bianhao as 条码号,xiangmu as 名称,shuliang as 电脑库存数量,shiji as 盘点数量,cha as 盘点与库存差 from panku"
        mydata.Fill(ds, "panku")
        Me.DataGrid1.DataSource = ds.Tables("panku") '数据表写入DataGrid
        connect.Close() '关闭和SQL的联接
        connect.Dispose()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim mydata As System.Data.OleDb.OleDbDataAdapter
        Dim connect As System.Data.OleDb.OleDbConnection
        Dim ds As System.Data.DataSet
        connect = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=d:\Data\elbefen.mdb")
        ' Fill runs outside the Try, so only the Excel work below is protected by the error
        ' message.
        connect.Open() '打开到SQI数据库的连接
        mydata = New System.Data.OleDb.OleDbDataAdapter
        mydata.SelectCommand = New System.Data.OleDb.OleDbCommand
        mydata.SelectCommand.Connection = connect
        ds = New System.Data.DataSet
        mydata.SelectCommand.CommandText = "select bianhao as 条码号,xiangmu as 名称,shuliang as 电脑库存数量,shiji as 盘点数量,cha as 盘点与库存差 from panku"
        mydata.Fill(ds, "panku")
        Dim row_num As Integer '新增一个行变量
        Dim mydata2 As String(,) '新增一个行变量
        Dim i, j As Integer '循环用的整型变量 
        Dim dv As DataView
        Dim colum_num As Integer '新增一个列号变量
        Dim Myexcel As Excel.Application
        Try
            dv = ds.Tables("panku").DefaultView
            row_num = dv.Table.Rows.Count
            colum_num = dv.Table.Columns.Count
            ' The array is sized from the table's row and column counts, so it has one slot per
            ' cell. With Option Strict Off, each value assigned into it is converted to String.
            ReDim mydata2(row_num - 1, colum_num - 1)
            Myexcel = New Excel.Application
            For i = 0 To row_num - 1
                For j = 0 To colum_num - 1
                    ' DBNull cells are skipped, leaving Nothing in that slot, so Excel receives an
                    ' empty cell rather than a DBNull value.
                    If dv.Table.Rows(i)(j) Is System.DBNull.Value Then
                        Continue For
                    Else
                        mydata2(i, j) = dv.Table.Rows(i)(j)
                    End If
                Next
            Next
            Myexcel.Application.Workbooks.Add(True)
            ' Excel is made visible before the data is written, so the user sees the workbook
            ' fill.
            Myexcel.Visible = True
            For j = 0 To colum_num - 1
                ' Row 1 holds the column captions from the select, so the data block starts at A2.
                Myexcel.Cells(1, j + 1) = dv.Table.Columns(j).ColumnName
            Next
            ' The whole array is written in one Range assignment; Resize makes the target exactly
            ' row_num by colum_num cells.
            Myexcel.Range("A2").Resize(row_num, colum_num).Value = mydata2
        Catch myex As Exception
            MessageBox.Show("数据导出失败!请查看是否已经安装了Excel" & myex.ToString)
        End Try
        ' The connection is closed after the Try, so this runs whether or not the export
        ' succeeded.
        connect.Close() '关闭和SQL的联接
        connect.Dispose()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim mysqlc As System.Data.OleDb.OleDbCommand
        Dim connect As System.Data.OleDb.OleDbConnection
        If MessageBox.Show("删除后数据不能恢复，是否确认删除?", "提示信息", MessageBoxButtons.YesNo) = DialogResult.No Then
            Exit Sub
        End If
        connect = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=d:\Data\elbefen.mdb")
        connect.Open()
        mysqlc = New System.Data.OleDb.OleDbCommand
        mysqlc.Connection = connect
        ' This removes every row of the Access panku table, with no filter by warehouse or code.
        mysqlc.CommandText = "delete from panku"
        mysqlc.ExecuteNonQuery()
        connect.Close()
        MessageBox.Show("删除成功！")
    End Sub
End Class
