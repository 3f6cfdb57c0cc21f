' A Windows form that reports rows of the caigou table in an Access database for a date range
' picked with DateTimePicker1 and DateTimePicker2. The range can be narrowed by item code, leibie,
' pinpai, guige, yanse or gongying. Each query button opens its own Jet connection and binds the
' matching rows to DataGrid1. It then reuses the same command and its parameters for aggregate
' queries that write quantity and amount totals into Label8. Load fills the five filter combo
' boxes with the distinct values in the table. PrintDocument1 prints rows in pages of up to 41
' lines and keeps its progress in class fields between PrintPage calls, while Button3 copies the
' date-range rows into a new Excel workbook.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Public Class dcaigoubaobiao
    Dim dsc As New DataSet
    Dim cmc As New SqlDataAdapter
    ''' <summary>
    ''' In PrintPage, sumcount grows by each page's printed rows plus 2, so it stays below 43 only
    ''' until a first full page has been counted. i holds the number of rows returned by the latest
    ''' read.
    ''' </summary>
    Dim sumcount, i, zong As Decimal '计算打印时的小计总计,以实现自动换页
    ''' <summary>
    ''' count is the index of the next row to print and survives between PrintPage calls. kaishishu
    ''' is the exclusive end index of the rows drawn on the current page.
    ''' </summary>
    Dim kaishishu, count As Integer
    '用数组存储日期,小时，规格，数量，金额，名称等信息
    Dim xiaoshi As New ArrayList
    Dim arguige As New ArrayList
    Dim armingcheng As New ArrayList
    Dim arshuliang As New ArrayList
    Dim armoney As New ArrayList
    Dim ardanjia As New ArrayList
    Dim ardanwei As New ArrayList
    Dim aryouhui As New ArrayList
    Dim arkehu As New ArrayList
    ''' <summary>
    ''' Page header texts, captured at the start of each PrintPage from Label8 and DateTimePicker2.
    ''' </summary>
    Dim pmon, pxiaoshi As String
    ''' <summary>
    ''' Printed in each page header. PrintPage increments it after every page and sets it back to 1
    ''' after the last one.
    ''' </summary>
    Dim pagenum As Integer = 1

    ''' <summary>
    ''' Shows every row in the date range and totals them. The amount is summed row by row in code,
    ''' while the piece count comes from an SQL sum.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The database path is fixed. If the file cannot be opened, Open throws and the Catch
        ' shows the message box, leaving the grid and labels as they were.
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        Try
            '数据连接
            cn.Open()
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
            da.SelectCommand = New OleDb.OleDbCommand
            da.SelectCommand.Connection = cn
            Dim ds As DataSet = New DataSet
            Dim day, jz As DateTime
            ' This range starts at 00:00:01 on the start day and ends at 23:59:59 on the end day,
            ' with both bounds inclusive.
            day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            ' The two ? markers are bound by position, so the @day and @jd names play no part in
            ' matching. The parameters added next must stay in the order of the markers.
            da.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 进价,shoujia as 售价,pifa as 批发价,[money] as 金额 from caigou where shijian>=? and shijian<=?"
            da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
            da.Fill(ds, "caigou")
            Me.DataGrid1.DataSource = ds
            Me.DataGrid1.SetDataBinding(ds, "caigou")
            Dim oder As OleDbDataReader
            Dim daer As OleDbDataReader
            Dim zongjine As Decimal
            ' Changing CommandText keeps the parameters already on this command, so the reader
            ' reuses the same two date values in the same order.
            da.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian >=? and shijian<=?"
            oder = da.SelectCommand.ExecuteReader
            While oder.Read
                ' This total is quantity times purchase price, row by row; it does not read the
                ' money column. For example, 3 × 45.50 + 2 × 10.00 gives 156.50. Button6, Button5
                ' and Button2 use sum([money]) instead, so the two totals match only where money
                ' equals shuliang × jinjia.
                zongjine = zongjine + oder(0) * oder(1)
            End While
            oder.Close()
            da.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian >=? and shijian<=?"
            daer = da.SelectCommand.ExecuteReader
            Dim jianshu As Integer
            daer.Read()
            ' CInt rounds the summed quantity to the nearest whole number, with halves going to
            ' the even value: 6.5 shows as 6 and 7.5 as 8. When no row matches, the sum is NULL
            ' and the conversion throws into the Catch.
            jianshu = CInt(daer(0))
            daer.Close()
            ' FormatNumber with 2 gives two decimal places with digit grouping from the current
            ' culture, so 1234.5 becomes 1,234.50 under an en-US culture.
            Label8.Text = "总金额：" + FormatNumber(zongjine, 2)
            Label13.Text = "总件数：" + CStr(jianshu)
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            ' ex.ToString adds the exception type and stack trace to the message, so the box can
            ' be long.
            MessageBox.Show("缺少数据" + ex.ToString)
            cn.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Filters the date range by a partial item-code match typed into TextBox1. It totals the money
    ''' column and the quantities with SQL sums rather than in code.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        Try
            ' Only a truly empty box ends the handler before the connection opens, leaving the
            ' grid and label as they were. A box holding only spaces goes on to the query.
            If TextBox1.Text = "" Then Exit Sub
            '数据连接
            cn.Open()
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
            da.SelectCommand = New OleDb.OleDbCommand
            da.SelectCommand.Connection = cn
            Dim ds As DataSet = New DataSet
            Dim day, jz As DateTime
            day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            Dim bianhao As String
            ' Wrapping the text in % makes LIKE match anywhere in bianhao: typing A12 gives %A12%,
            ' which matches A12, XA12 and A123. A box of only spaces trims to %%, which matches
            ' every non-null bianhao.
            bianhao = "%" + Trim(TextBox1.Text) + "%"
            da.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,shoujia as 售价,pifa as 批发价,[money] as 金额 from caigou where shijian>=? and shijian<=? and bianhao like ?"
            da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
            ' Three parameters now bind in order to the three ? markers. The two sum queries below
            ' reuse them, so their markers must appear in the same order.
            da.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = bianhao
            da.Fill(ds, "caigou")
            Me.DataGrid1.DataSource = ds
            Me.DataGrid1.SetDataBinding(ds, "caigou")
            Dim oder As OleDbDataReader
            Dim daer As OleDbDataReader
            Dim zongjine As Decimal
            Dim jianshu As Decimal
            da.SelectCommand.CommandText = "select sum([money]) from caigou where shijian>=? and shijian<=? and bianhao like ?"
            oder = da.SelectCommand.ExecuteReader
            oder.Read()
            ' When no row matches, sum returns NULL and CDec throws. The Catch then shows its
            ' message, after the empty grid has already been bound.
            zongjine = CDec(oder(0))
            oder.Close()
            da.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=? and shijian<=? and bianhao like ?"
            daer = da.SelectCommand.ExecuteReader
            daer.Read()
            jianshu = CDec(daer(0))
            daer.Close()
            Label8.Text = " 数量 " + FormatNumber(jianshu, 2) + "  总金额：" + FormatNumber(zongjine, 2)
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            cn.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Fills the filter combo boxes, each from its own DataSet, so one box's data source is
    ''' separate from the others. The leibie and pinpai lists are sorted, while the other three keep
    ''' the order Jet returns.
    ''' </summary>
    Private Sub dcaigoubaobiao_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Any failure here, including a missing database file, is swallowed by the inner Catch
            ' with no message, and the combo boxes stay empty.
            Try
                '数据连接
                Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
                cn.Open()
                Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter

                da.SelectCommand = New OleDb.OleDbCommand
                da.SelectCommand.Connection = cn
                da.SelectCommand.CommandText = "select DISTINCT leibie from caigou ORDER BY leibie"
                Dim dsleibie As DataSet = New DataSet
                da.Fill(dsleibie, "caigou")
                ' The filter buttons read each box's Text rather than its selected item, so a
                ' value typed by hand is used exactly as typed.
                Me.ComboBox1.DataSource = dsleibie.Tables("caigou")
                Me.ComboBox1.DisplayMember = "leibie"

                da.SelectCommand.CommandText = "select DISTINCT pinpai from caigou ORDER BY pinpai"
                Dim dspinpai As DataSet = New DataSet
                da.Fill(dspinpai, "caigou")
                Me.ComboBox4.DataSource = dspinpai.Tables("caigou")
                Me.ComboBox4.DisplayMember = "pinpai"

                da.SelectCommand.CommandText = "select DISTINCT guige from caigou"
                Dim dsguige As DataSet = New DataSet
                da.Fill(dsguige, "caigou")
                Me.ComboBox2.DataSource = dsguige.Tables("caigou")
                Me.ComboBox2.DisplayMember = "guige"

                da.SelectCommand.CommandText = "select DISTINCT yanse from caigou"
                Dim dsyanse As DataSet = New DataSet
                da.Fill(dsyanse, "caigou")
                Me.ComboBox3.DataSource = dsyanse.Tables("caigou")
                Me.ComboBox3.DisplayMember = "yanse"

                da.SelectCommand.CommandText = "select DISTINCT gongying from caigou"
                Dim dsgongying As DataSet = New DataSet
                da.Fill(dsgongying, "caigou")
                Me.ComboBox5.DataSource = dsgongying.Tables("caigou")
                Me.ComboBox5.DisplayMember = "gongying"
                cn.Close()
                cn.Dispose()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Filters by leibie equal to ComboBox1's text. Like Button1, it sums quantity times jinjia row
    ''' by row and takes the piece count from an SQL sum.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        Try
            '数据连接
            cn.Open()
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
            da.SelectCommand = New OleDb.OleDbCommand
            da.SelectCommand.Connection = cn
            Dim ds As DataSet = New DataSet
            Dim day, jz As DateTime
            day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            da.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=? and shijian<=? and leibie=?"
            da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
            ' This is an exact equality match, unlike the LIKE search in Button6, so the text must
            ' equal leibie character for character.
            da.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox1.Text
            da.Fill(ds, "caigou")
            Me.DataGrid1.DataSource = ds
            Me.DataGrid1.SetDataBinding(ds, "caigou")
            Dim oder As OleDbDataReader
            Dim daer As OleDbDataReader
            Dim zongjine As Decimal
            Dim jianshu As Decimal
            da.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian>=? and shijian<=? and leibie=?"
            oder = da.SelectCommand.ExecuteReader
            While oder.Read
                zongjine = zongjine + oder(0) * oder(1)
            End While
            oder.Close()
            da.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=? and shijian<=? and leibie=?"
            daer = da.SelectCommand.ExecuteReader
            daer.Read()
            ' The reader value is assigned to a Decimal by implicit conversion. A NULL sum from an
            ' empty result fails that conversion and goes to the Catch.
            jianshu = daer(0)
            daer.Close()
            Label8.Text = " 数量 " + FormatNumber(jianshu, 2) + " 总金额：" + FormatNumber(zongjine, 2)
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per printed page. Each call re-reads the rows for the date range and the TextBox6
    ''' value, draws up to 41 of them starting at index count, and sets HasMorePages so printing
    ''' continues with the remaining rows.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim sale As OleDbDataReader
        Dim pellen As Single = 0
        Dim xc As Integer
        Dim count1 As Integer
        ' Columns sit at fixed x offsets from myLeft. The captions and the row cells use the same
        ' offsets so they line up.
        Dim myLeft As Single = e.MarginBounds.Left - 30
        Dim myTop As Single = e.MarginBounds.Top - 2
        Dim pageHeight As Single = e.MarginBounds.Height
        Dim myFont1 As New Font("Arial", 10)
        Dim myFont2 As New Font("Arial", 9)
        Dim numOfLines As Single = e.MarginBounds.Height / myFont1.GetHeight(e.Graphics)

        Dim txtWidth As Single = e.MarginBounds.Width - 80
        Dim lineStr As String = ""
        ' PadRight takes a character count, so the margin width minus 80, converted to Integer,
        ' becomes the number of dashes in the rule line.
        lineStr = lineStr.PadRight(txtWidth, "-"c)
        '商铺名称
        Dim st As zhucebiao = New zhucebiao
        Dim pname As String = st.name
        '数据连接
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        cn.Open()
        Dim cmd As OleDbCommand = New OleDbCommand()
        cmd.Connection = cn


        ' The first header line repeats whatever Label8 shows from the last query button, not
        ' totals computed during printing.
        pmon = Me.Label8.Text
        pxiaoshi = Me.DateTimePicker2.Value.ToString

        '用datetimepicker获得的时间 网页上打印报表时 由程序给出默认时间.赋值予参数
        Dim day, jz As DateTime
        day = New Date(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
        jz = New Date(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
        ' OleDb binds these by position against the parameter markers in the query text. Their
        ' order must therefore follow the order of @day, @jd and @cang in that query.
        cmd.Parameters.Add("@day", OleDbType.Date).Value = day
        cmd.Parameters.Add("@jd", OleDbType.Date).Value = jz
        cmd.Parameters.Add("@cang", OleDbType.VarWChar).Value = Me.TextBox6.Text
        cmd.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
        e.Graphics.DrawString(pmon, myFont1, System.Drawing.Brushes.Black, myLeft + 50, 20)
        e.Graphics.DrawString("采购报表 ", myFont1, System.Drawing.Brushes.Black, myLeft + 300, 20)
        e.Graphics.DrawString("时间：" + pxiaoshi, myFont1, System.Drawing.Brushes.Black, myLeft + 480, 20)
        e.Graphics.DrawString("页号  " + CStr(pagenum), myFont1, System.Drawing.Brushes.Black, myLeft + 650, 40)
        ' sumcount is below 43 until a full first page of 41 rows plus 2 has been counted. The
        ' column captions and the page-number reset therefore happen only on the first page.
        If sumcount < 43 Then
            pagenum = 1


            e.Graphics.DrawString("供货商", myFont2, System.Drawing.Brushes.Black, myLeft + 50, 70)
            e.Graphics.DrawString("项目", myFont2, System.Drawing.Brushes.Black, myLeft + 160, 70)
            e.Graphics.DrawString("单位", myFont2, System.Drawing.Brushes.Black, myLeft + 230, 70)
            e.Graphics.DrawString("规格型号", myFont2, System.Drawing.Brushes.Black, myLeft + 290, 70)
            e.Graphics.DrawString("数量", myFont2, System.Drawing.Brushes.Black, myLeft + 380, 70)
            e.Graphics.DrawString("单价", myFont2, System.Drawing.Brushes.Black, myLeft + 470, 70)
            e.Graphics.DrawString("金额", myFont2, System.Drawing.Brushes.Black, myLeft + 550, 70)
            e.Graphics.DrawString("时间", myFont2, System.Drawing.Brushes.Black, myLeft + 620, 70)

        End If
        '写入数据
        cmd.CommandText = "select gongying,xiangmu,danwei,guige,shuliang,jinjia,[money],shijian from caigou where shijian>=@day and shijian<=@jd and cangku=@cang"
        ' The reader is read in full on every page. i ends as the row count of this read, and the
        ' page window below compares it with count.
        sale = cmd.ExecuteReader
        i = 0
        While sale.Read
            xiaoshi.Add(sale(0))
            i = i + 1
            armingcheng.Add(sale(1))
            ardanwei.Add(sale(2))
            arguige.Add(sale(3))
            arshuliang.Add(CType(sale(4), Decimal))
            ardanjia.Add(CType(sale(5), Decimal))
            armoney.Add(CType(sale(6), Decimal))
            aryouhui.Add(sale(7))
        End While
        sale.Close()
        ' A page takes at most 41 rows. With 100 rows, page 1 draws rows 0–40 and count becomes
        ' 41. Page 2 sees 59 left and draws 41–81, and page 3 sees 18 left, sets kaishishu to 100
        ' and draws 82–99.
        If i - count > 41 Then
            kaishishu = count + 41
        Else
            kaishishu = i
        End If
        For xc = count To kaishishu - 1
            ' count1 restarts at 0 on every page, so each page's rows start at myTop and step down
            ' by 1.5 line heights of myFont1.
            pellen = myTop + count1 * myFont1.GetHeight(e.Graphics) * 1.5
            e.Graphics.DrawString(xiaoshi(xc), myFont2, System.Drawing.Brushes.Black, myLeft + 50, pellen, New StringFormat)
            e.Graphics.DrawString(armingcheng(xc), myFont2, System.Drawing.Brushes.Black, myLeft + 160, pellen, New StringFormat)
            e.Graphics.DrawString(ardanwei(xc), myFont2, System.Drawing.Brushes.Black, myLeft + 230, pellen, New StringFormat)
            e.Graphics.DrawString(arguige(xc), myFont2, System.Drawing.Brushes.Black, myLeft + 290, pellen, New StringFormat)
            e.Graphics.DrawString(FormatNumber(arshuliang(xc), 2), myFont2, System.Drawing.Brushes.Black, myLeft + 380, pellen, New StringFormat)
            e.Graphics.DrawString(FormatNumber(ardanjia(xc), 2), myFont2, System.Drawing.Brushes.Black, myLeft + 470, pellen, New StringFormat)
            e.Graphics.DrawString(FormatNumber(armoney(xc), 2), myFont2, System.Drawing.Brushes.Black, myLeft + 550, pellen, New StringFormat)
            e.Graphics.DrawString(aryouhui(xc), myFont2, System.Drawing.Brushes.Black, myLeft + 620, pellen, New StringFormat)
            ' A dashed rule is drawn 10 units below each row, starting 30 units to the right of
            ' myLeft.
            e.Graphics.DrawString(lineStr, myFont2, System.Drawing.Brushes.Black, myLeft + 30, pellen + 10)
            count = count + 1
            count1 = count1 + 1
        Next
        ' HasMorePages stays True until count reaches the row total. While it is True, PrintPage
        ' is raised again for the next page.
        e.HasMorePages = count < i
        ' Adds this page's rows plus 2. The value is used only in the comparison with 43 above.
        sumcount = sumcount + count1 + 2
        pagenum = pagenum + 1

        ' The lists are kept while rows remain so the next page can continue from count. The last
        ' page empties every list and resets the page state.
        If Not e.HasMorePages Then
            xiaoshi.Clear()
            arshuliang.Clear()
            ardanwei.Clear()
            armingcheng.Clear()
            armoney.Clear()
            ardanjia.Clear()
            arguige.Clear()
            aryouhui.Clear()
            count = 0
            sumcount = 0
            pagenum = 1
        End If
        cn.Close()
    End Sub


    Private Sub caigoubaobiao_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Dispose()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub caigoubaobiao_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Dispose()
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Copies every column of the date-range rows into a new, visible Excel workbook. The column
    ''' captions go to row 1, and the values go from A2 downward as strings.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '在窗体中..加入一个按扭.并添加 excel.dll..添加Imports System.Data.OleDb
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        '数据连接
        cn.Open()
        Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
        '用data adapter填充dataset
        da.SelectCommand = New OleDb.OleDbCommand
        da.SelectCommand.Connection = cn

        Dim ds As DataSet = New DataSet
        '设置日期
        Dim day, jz As DateTime
        day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
        jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)

        da.SelectCommand.CommandText = "select bianhao as 货号,shijian AS 时间,xiangmu as 品名,danwei as 单位,guige as 规格,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=? and shijian<=?"
        da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
        da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
        da.Fill(ds, "caigou")

        Try
            Dim myDataView As DataView = New DataView
            myDataView = ds.Tables("caigou").DefaultView


            Dim row, col As Integer
            Dim myrow, mycol As Integer
            myrow = myDataView.Table.Rows.Count
            mycol = myDataView.Table.Columns.Count
            ' The upper bounds are myrow-1 and mycol-1, so the array holds exactly one element per
            ' value. That lets the Resize assignment below write the whole block in a single call.
            Dim mydata(myrow - 1, mycol - 1) As String
            Dim xlapp As Excel.Application
            xlapp = New Excel.Application
            For row = 0 To myrow - 1
                For col = 0 To mycol - 1
                    ' A NULL value leaves its array element as Nothing, which shows as an empty
                    ' cell in Excel.
                    If myDataView.Table.Rows(row)(col) Is System.DBNull.Value Then
                    Else
                        ' The assignment converts each value to its String form before it goes
                        ' into the array.
                        mydata(row, col) = myDataView.Table.Rows(row)(col)
                    End If
                Next
            Next

            xlapp.Application.Workbooks.Add(True)

            xlapp.Visible = True
            '从cell（1,1）开始到cell（myrow-1,mycol-1）为值
            For col = 0 To mycol - 1
                ' Excel cells are 1-based, so column index col maps to col + 1, and row 1 receives
                ' the column aliases from the query.
                xlapp.Cells(1, col + 1) = myDataView.Table.Columns(col).ColumnName
            Next
            ' With 5 rows and 8 columns, Resize turns A2 into A2:H6, which matches the 5-by-8
            ' array exactly.
            xlapp.Range("A2").Resize(myrow, mycol).Value() = mydata

        Catch ex As Exception
            MessageBox.Show("数据导出失败!请查看是否已经安装了Excel" + ex.ToString)
        End Try
        cn.Close()
        cn.Dispose()
        '完成导出的所有工序
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause. ComboBox3's selection changes go to
    ''' ComboBox3_SelectedIndexChanged_1 below.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Filters by guige equal to ComboBox2's text. It totals the money column and the quantities
    ''' with SQL sums, so an empty result makes CDec throw into the Catch.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        Try
            '数据连接
            cn.Open()
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
            da.SelectCommand = New OleDb.OleDbCommand
            da.SelectCommand.Connection = cn
            Dim ds As DataSet = New DataSet
            Dim day, jz As DateTime
            day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            da.SelectCommand.CommandText = "select bianhao as 货号,shijian AS 时间,xiangmu as 品名,danwei as 单位,guige as 尺码,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=? and shijian<=? and guige=?"
            da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
            da.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox2.Text
            da.Fill(ds, "caigou")
            Me.DataGrid1.DataSource = ds
            Me.DataGrid1.SetDataBinding(ds, "caigou")
            Dim oder As OleDbDataReader
            Dim daer As OleDbDataReader
            Dim zongjine As Decimal
            Dim jianshu As Decimal
            ' This reuses the three parameters already on the command, so the date markers must
            ' come before the guige marker, as in the grid query.
            da.SelectCommand.CommandText = "select sum([money]) from caigou where shijian>=? and shijian<=? and guige=?"
            oder = da.SelectCommand.ExecuteReader
            oder.Read()
            zongjine = CDec(oder(0))
            oder.Close()
            da.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=? and shijian<=? and guige=?"
            daer = da.SelectCommand.ExecuteReader
            daer.Read()
            jianshu = CDec(daer(0))
            daer.Close()
            Label8.Text = " 数量 " + FormatNumber(jianshu, 2) + "总金额：" + FormatNumber(zongjine, 2)
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Moving focus to TextBox1 after a pick sends the next keystrokes into the item-code box that
    ''' Button6 searches.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Filters by yanse equal to ComboBox3's text. It takes both totals from SQL sums, like Button5
    ''' and Button6.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        Try
            '数据连接
            cn.Open()
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
            da.SelectCommand = New OleDb.OleDbCommand
            da.SelectCommand.Connection = cn
            Dim ds As DataSet = New DataSet
            Dim day, jz As DateTime
            day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            da.SelectCommand.CommandText = "select bianhao as 货号,shijian AS 时间,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=? and shijian<=? and yanse=?"
            da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
            da.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox3.Text
            da.Fill(ds, "caigou")
            Me.DataGrid1.DataSource = ds
            Me.DataGrid1.SetDataBinding(ds, "caigou")
            Dim oder As OleDbDataReader
            Dim daer As OleDbDataReader
            Dim zongjine As Decimal
            Dim jianshu As Decimal
            da.SelectCommand.CommandText = "select sum([money]) from caigou where shijian>=? and shijian<=? and yanse=?"
            oder = da.SelectCommand.ExecuteReader
            oder.Read()
            zongjine = CDec(oder(0))
            oder.Close()
            da.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=? and shijian<=? and yanse=?"
            daer = da.SelectCommand.ExecuteReader
            daer.Read()
            jianshu = CDec(daer(0))
            daer.Close()
            Label8.Text = " 数量 " + FormatNumber(jianshu, 2) + " 总金额：" + FormatNumber(zongjine, 2)
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            cn.Close()
        End Try
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Me.TextBox1.Focus()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Me.TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Filters by pinpai equal to ComboBox4's text. Like Button1 and Button7, it sums quantity
    ''' times jinjia row by row in code.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        Try
            '数据连接
            cn.Open()
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
            da.SelectCommand = New OleDb.OleDbCommand
            da.SelectCommand.Connection = cn
            Dim ds As DataSet = New DataSet
            Dim day, jz As DateTime
            day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            da.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=? and shijian<=? and pinpai=?"
            da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
            da.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox4.Text
            da.Fill(ds, "caigou")
            Me.DataGrid1.DataSource = ds
            Me.DataGrid1.SetDataBinding(ds, "caigou")
            Dim oder As OleDbDataReader
            Dim daer As OleDbDataReader
            Dim zongjine As Decimal
            Dim jianshu As Decimal
            da.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian>=? and shijian<=? and pinpai=?"
            oder = da.SelectCommand.ExecuteReader
            While oder.Read
                zongjine = zongjine + oder(0) * oder(1)
            End While
            oder.Close()
            da.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=? and shijian<=? and pinpai=?"
            daer = da.SelectCommand.ExecuteReader
            daer.Read()
            ' As in Button7, the implicit conversion fails on a NULL sum and control passes to the
            ' Catch.
            jianshu = daer(0)
            daer.Close()
            Label8.Text = " 数量 " + FormatNumber(jianshu, 2) + " 总金额：" + FormatNumber(zongjine, 2)
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Filters by gongying equal to ComboBox5's text. It totals quantity times jinjia row by row
    ''' and takes the piece count from an SQL sum.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim cn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + "d:\Data\zhyof.mdb")
        Try
            '数据连接
            cn.Open()
            Dim da As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter
            da.SelectCommand = New OleDb.OleDbCommand
            da.SelectCommand.Connection = cn
            Dim ds As DataSet = New DataSet
            Dim day, jz As DateTime
            day = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            jz = New Date(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            da.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=? and shijian<=? and gongying=?"
            da.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            da.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jz
            da.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox5.Text
            da.Fill(ds, "caigou")
            Me.DataGrid1.DataSource = ds
            Me.DataGrid1.SetDataBinding(ds, "caigou")
            Dim oder As OleDbDataReader
            Dim daer As OleDbDataReader
            Dim zongjine As Decimal
            Dim jianshu As Decimal
            da.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian>=? and shijian<=? and gongying=?"
            oder = da.SelectCommand.ExecuteReader
            While oder.Read
                zongjine = zongjine + oder(0) * oder(1)
            End While
            oder.Close()
            da.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=? and shijian<=? and gongying=?"
            daer = da.SelectCommand.ExecuteReader
            daer.Read()
            ' A NULL sum from an empty result fails this conversion and the Catch reports it.
            jianshu = daer(0)
            daer.Close()
            Label8.Text = " 数量 " + FormatNumber(jianshu, 2) + " 总金额：" + FormatNumber(zongjine, 2)
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            cn.Close()
        End Try
    End Sub
End Class
