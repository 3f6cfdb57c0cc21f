' Shows purchase records from the caigou table of a Jet database for the date range chosen in
' DateTimePicker1 and DateTimePicker2. Load fills five combo boxes with the distinct category,
' brand, spec, color and supplier values. Each query button reruns a select for the date range
' plus one of those values, or an item-number pattern, binds the result to DataGrid1, and writes
' the quantity and amount totals into Label8. Button3 sends the date-range rows to a new Excel
' workbook. PrintPage splits one warehouse's rows into pages of 41, and keeps its place between
' calls in class fields that it resets after the last page. Each handler opens and closes its own
' connection, so the grid and the labels are the only state the query buttons share.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System
Imports System.Reflection.Missing
Public Class caigoubaobiao
    Inherits System.Windows.Forms.Form
    Dim dsc As New DataSet
    Dim cmc As New SqlDataAdapter
    ''' <summary>
    ''' Print state kept between PrintPage calls. count is the index of the next row to print, i is
    ''' the number of rows read on the latest call, and kaishishu is one past the last row of the
    ''' current page. sumcount grows by the rows printed plus two on each page, and it decides
    ''' whether column headings are drawn.
    ''' </summary>
    Dim sumcount As Decimal
    '总量
    Dim i As Decimal
    '查出来的数据
    Dim zong As Decimal
    '总数量
    Dim kaishishu As Integer
    '从总的开始数
    Dim count As Integer
    '打印的条数
    Dim xiaoshi As New ArrayList
    ''' <summary>
    ''' Parallel lists filled by PrintPage, with one entry per record at the same index. xiaoshi
    ''' holds the supplier, aryouhui the record time, and the others the item, unit, spec, quantity,
    ''' unit price and amount.
    ''' </summary>
    Dim arguige As New ArrayList
    Dim armingcheng As New ArrayList
    Dim arshuliang As New ArrayList
    Dim armoney As New ArrayList
    Dim ardanjia As New ArrayList
    Dim ardanwei As New ArrayList
    Dim aryouhui As New ArrayList
    Dim arkehu As New ArrayList
    ''' <summary>
    ''' Header texts for the printed page: pmon is copied from Label8 and pxiaoshi from the end
    ''' picker.
    ''' </summary>
    Dim pmon As String
    Dim pxiaoshi As String
    ''' <summary>
    ''' Page number drawn on the next page. It goes back to 1 after the last page.
    ''' </summary>
    Dim pagenum As Integer = 1
    ''' <summary>
    ''' Lists every record in the date range with no other filter. Two further queries on the same
    ''' open connection then total the amount and the quantity.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '查询
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            cn1.Open()
            Dim ca As New OleDbDataAdapter
            ca.SelectCommand = New OleDbCommand
            ca.SelectCommand.Connection = cn1
            Dim datagd As New DataSet
            ' The range starts at 00:00:01 on the start day and ends at 23:59:59 on the end day,
            ' and both ends are inclusive. Picking 3 to 5 March covers 3 March 00:00:01 through 5
            ' March 23:59:59.
            Dim day As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            Dim jiezhi As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            '将价格定义为单价*销售量
            ' The date bounds are written into the SQL as Jet #...# literals, year-first.
            ca.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 进价,shoujia as 售价,pifa as 批发价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "#"
            ca.Fill(datagd, "caigou")
            DataGrid1.DataSource = datagd
            DataGrid1.SetDataBinding(datagd, "caigou")
            ' The amount total is built in code as the sum of quantity times purchase price on
            ' each row, not from the money column. For example, rows 2 × 3.5 and 4 × 1.25 give 7 +
            ' 5 = 12, shown as 总金额：12.00.
            ca.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian >=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "#"
            Dim drjin As OleDbDataReader
            drjin = ca.SelectCommand.ExecuteReader
            Dim zongjine As Decimal
            While drjin.Read
                zongjine = zongjine + drjin(0) * drjin(1)
            End While
            drjin.Close()
            ca.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian >=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "#"
            Dim drnum As OleDbDataReader
            drnum = ca.SelectCommand.ExecuteReader
            drnum.Read()
            Dim jianshu As Integer
            ' sum returns Null when no row matches, and converting Null to Integer throws, so an
            ' empty range ends in the Catch message. A fractional quantity sum is rounded by the
            ' Integer conversion.
            jianshu = drnum(0)
            drnum.Close()
            ' The count goes to Label13 here, while the other query buttons put quantity and
            ' amount together into Label8.
            Label8.Text = "总金额：" & FormatNumber(zongjine, 2)
            Label13.Text = "总件数：" & jianshu
            cn1.Close()
            cn1.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            cn1.Close()

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Searches by item number: any record in the date range whose bianhao contains the typed text.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        '按货号查询
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try

            ' A blank box ends the handler before the connection opens, and the grid and label
            ' keep their previous contents.
            If TextBox1.Text = "" Then
                Exit Sub
            End If
            cn1.Open()
            Dim ca As New OleDbDataAdapter
            ca.SelectCommand = New OleDbCommand
            ca.SelectCommand.Connection = cn1
            Dim datagd As New DataSet
            Dim day As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            Dim jiezhi As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            Dim hao As String
            ' The % wildcards on both sides make this a contains match. Typing A12 matches A12,
            ' XA123 and so on, and Trim removes only the spaces around the input.
            hao = "%" & Trim(TextBox1.Text) & "%"
            ca.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,shoujia as 售价,pifa as 批发价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and bianhao like ?"
            ' OleDb binds parameters by position, so this first parameter fills the single ?
            ' marker. The date bounds are already written into the text.
            ca.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = hao
            ca.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            ca.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jiezhi
            ca.Fill(datagd, "caigou")
            DataGrid1.DataSource = datagd
            DataGrid1.SetDataBinding(datagd, "caigou")
            '总金额
            ca.SelectCommand.CommandText = "select sum([money]) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and bianhao like ?"
            Dim drmon As OleDbDataReader
            drmon = ca.SelectCommand.ExecuteReader
            drmon.Read()
            Dim zongjine As Decimal
            ' Here the database sums the stored money column. When no row matches, the Null result
            ' throws on conversion and goes to the Catch.
            zongjine = drmon(0)
            drmon.Close()
            '总数量
            ca.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and bianhao like ?"
            Dim drnum As OleDbDataReader
            drnum = ca.SelectCommand.ExecuteReader
            drnum.Read()
            Dim jianshu As Decimal
            jianshu = drnum(0)
            drnum.Close()

            ' Quantity and amount are both shown with two decimals. For example, 12.5 units and
            ' 300 show as " 数量 12.50  总金额：300.00".
            Label8.Text = " 数量 " & FormatNumber(jianshu, 2) & "  总金额：" & FormatNumber(zongjine, 2)
            cn1.Close()
            cn1.Dispose()

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            cn1.Close()
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Fills the five filter combo boxes from the distinct values in caigou. Each list gets its own
    ''' DataSet, so each box has its own binding and its own current item.
    ''' </summary>
    Private Sub caigoubaobiao_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both Catch blocks are empty. If the database fails to open or a list fails to load, that
        ' box and every box filled after it stay empty, and no message is shown.
        Try
            Try
                Dim cnn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
                cnn.Open()

                Dim cmd As New OleDbDataAdapter
                cmd.SelectCommand = New OleDbCommand
                cmd.SelectCommand.Connection = cnn
                ' The category and brand lists are sorted. The spec, color and supplier lists come
                ' in the order Jet returns them.
                cmd.SelectCommand.CommandText = "select DISTINCT leibie from caigou ORDER BY leibie"
                Dim dsleibie As New DataSet
                cmd.Fill(dsleibie, "caigou")
                ' ComboBox1 feeds Button7, ComboBox2 feeds Button5, ComboBox3 feeds Button2,
                ' ComboBox4 feeds Button8 and ComboBox5 feeds Button4.
                ComboBox1.DataSource = dsleibie.Tables("caigou")
                ComboBox1.DisplayMember = "leibie"
                cmd.SelectCommand.CommandText = "select DISTINCT pinpai from caigou ORDER BY pinpai"
                Dim dspinpai As New DataSet
                cmd.Fill(dspinpai, "caigou")
                ComboBox4.DataSource = dspinpai.Tables("caigou")
                ComboBox4.DisplayMember = "pinpai"
                cmd.SelectCommand.CommandText = "select DISTINCT guige from caigou"
                Dim dsguige As New DataSet
                cmd.Fill(dsguige, "caigou")
                ComboBox2.DataSource = dsguige.Tables("caigou")
                ComboBox2.DisplayMember = "guige"
                cmd.SelectCommand.CommandText = "select DISTINCT yanse from caigou"
                Dim dsyanse As New DataSet
                cmd.Fill(dsyanse, "caigou")
                ComboBox3.DataSource = dsyanse.Tables("caigou")
                ComboBox3.DisplayMember = "yanse"
                cmd.SelectCommand.CommandText = "select DISTINCT gongying from caigou"
                Dim dsgongying As New DataSet
                cmd.Fill(dsgongying, "caigou")
                ComboBox5.DataSource = dsgongying.Tables("caigou")
                ComboBox5.DisplayMember = "gongying"

                cnn.Close()
                cnn.Dispose()
            Catch ex1 As Exception
            End Try

        Catch ex2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Searches by the category text in ComboBox1. Like Button1, it totals the amount as quantity
    ''' times unit price on each row.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        '按类别查询
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            cn1.Open()
            Dim ca As New OleDbDataAdapter
            ca.SelectCommand = New OleDbCommand
            ca.SelectCommand.Connection = cn1
            Dim datagd As New DataSet
            Dim day As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            Dim jiezhi As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            ca.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and leibie=?"
            ' Bound by position to the one ? marker in each of the three queries. The command
            ' keeps it for the two total queries that follow.
            ca.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox1.Text
            ca.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            ca.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jiezhi
            ca.Fill(datagd, "caigou")
            DataGrid1.DataSource = datagd
            DataGrid1.SetDataBinding(datagd, "caigou")
            Dim drjin As OleDbDataReader
            Dim zongjine As Decimal
            ' Each row adds quantity × price. For example, 3 × 10 and 1 × 2.5 give a total of
            ' 32.5.
            ca.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and leibie=?"
            drjin = ca.SelectCommand.ExecuteReader
            While drjin.Read
                zongjine = zongjine + drjin(0) * drjin(1)
            End While
            drjin.Close()
            ca.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and leibie=?"
            Dim drnum As OleDbDataReader
            drnum = ca.SelectCommand.ExecuteReader
            drnum.Read()
            Dim jianshu As Decimal
            jianshu = drnum(0)
            drnum.Close()
            Label8.Text = " 数量 " & FormatNumber(jianshu, 2) & " 总金额：" & FormatNumber(zongjine, 2)
            cn1.Close()
            cn1.Dispose()
        Catch ex6 As Exception
            MessageBox.Show("缺少数据" & ex6.ToString)
            cn1.Close()
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' The print framework calls this once per page while HasMorePages is True. Each call reads the
    ''' warehouse's rows again, prints up to 41 rows starting at count, and moves count forward.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim yLoc As Single = 0
        Dim strSeperator As String
        Dim marginLeft As Single
        ' The column x positions below are offsets from this shifted left edge, from +50 for the
        ' supplier to +620 for the time.
        marginLeft = e.MarginBounds.Left - 30
        Dim marginText As Single = e.MarginBounds.Top - 2
        Dim pageHeight As Single = e.MarginBounds.Height
        Dim CurrentPageNumber As Decimal = 1
        Dim rowsPerPage As Single = 0
        Dim yourFont As New Font("Arial", 10)
        Dim myFont As New Font("Arial", 9)
        rowsPerPage = (e.MarginBounds.Height / yourFont.GetHeight(e.Graphics))
        ' The separator is colWidth dashes long, so a margin width of 650 gives 570 dashes, drawn
        ' under every row.
        Dim colWidth As Single = e.MarginBounds.Width - 80 'width for each cell
        Dim Theight As Single = 0
        strSeperator = ""
        'create a dash for a border
        strSeperator = strSeperator.PadRight(colWidth, "-")
        Dim liff As New zhucebiao
        Dim display As String = liff.name
        Dim cn2 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        cn2.Open()
        Dim cmd As New OleDbCommand
        cmd.Connection = cn2
        ' The top-left text is whatever the last query wrote into Label8, so it follows that
        ' query's filter, not the rows printed below. The time shown is the end picker's full
        ' value.
        pmon = Label8.Text
        pxiaoshi = DateTimePicker2.Value.ToString
        ' The same bounds as the query buttons: the start day from 00:00:01 through the end day at
        ' 23:59:59.
        Dim cday1 As Date = New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
        Dim cday2 As Date = New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
        ' These bind by position to @day, @jd and @cang in the query below. Rows are filtered by
        ' the date range and by the warehouse typed in TextBox6, not by the combo boxes.
        cmd.Parameters.Add("@day", OleDbType.Date).Value = cday1
        cmd.Parameters.Add("@jd", OleDbType.Date).Value = cday2
        cmd.Parameters.Add("@cang", OleDbType.VarWChar).Value = TextBox6.Text
        cmd.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
        e.Graphics.DrawString(pmon, yourFont, Brushes.Black, marginLeft + 50, 20)
        e.Graphics.DrawString("采购报表 ", yourFont, Brushes.Black, marginLeft + 300, 20)
        e.Graphics.DrawString("时间：" & pxiaoshi, yourFont, Brushes.Black, marginLeft + 480, 20)
        ' The page number is drawn before the heading block below can reset it.
        e.Graphics.DrawString("页号  " & pagenum, yourFont, Brushes.Black, marginLeft + 650, 40)
        '没有大于42的记录情况
        If sumcount < 43 Then
            ' Column headings at y 70 are drawn only while sumcount is under 43. A full first page
            ' of 41 rows brings sumcount to 43, so later pages carry rows but no headings.
            pagenum = 1
            e.Graphics.DrawString("供货商", myFont, Brushes.Black, marginLeft + 50, 70)
            e.Graphics.DrawString("项目", myFont, Brushes.Black, marginLeft + 160, 70)
            e.Graphics.DrawString("单位", myFont, Brushes.Black, marginLeft + 230, 70)
            e.Graphics.DrawString("规格型号", myFont, Brushes.Black, marginLeft + 290, 70)
            e.Graphics.DrawString("数量", myFont, Brushes.Black, marginLeft + 380, 70)
            e.Graphics.DrawString("单价", myFont, Brushes.Black, marginLeft + 470, 70)
            e.Graphics.DrawString("金额", myFont, Brushes.Black, marginLeft + 550, 70)
            e.Graphics.DrawString("时间", myFont, Brushes.Black, marginLeft + 620, 70)
        End If
        Dim dr As OleDbDataReader
        ' Column order here sets what lands in each list: 0 supplier, 1 item, 2 unit, 3 spec, 4
        ' quantity, 5 price, 6 amount, 7 time.
        cmd.CommandText = "select gongying,xiangmu,danwei,guige,shuliang,jinjia,[money],shijian from caigou where shijian>=@day and shijian<=@jd and cangku=@cang"
        dr = cmd.ExecuteReader
        ' Each call to this handler reads the rows again and appends them to the field lists.
        ' Indexes from count onward therefore depend on the lists having been cleared after the
        ' last page.
        i = 0
        While dr.Read
            xiaoshi.Add(dr(0))
            i = i + 1
            armingcheng.Add(dr(1))
            ardanwei.Add(dr(2))
            arguige.Add(dr(3))
            ' CDec turns the numeric columns into Decimal so FormatNumber shows them with two
            ' places. A Null in one of them makes CDec throw.
            arshuliang.Add(CDec(dr(4)))
            ardanjia.Add(CDec(dr(5)))
            armoney.Add(CDec(dr(6)))
            aryouhui.Add(dr(7))
        End While
        dr.Close()
        ' Caps the page at 41 rows. With 100 rows, the first call (count 0) sees 100 > 41 and
        ' prints rows 0–40. The second (count 41) sees 59 and prints rows 41–81. The third sees
        ' 18, so kaishishu becomes 100 and rows 82–99 end the report.
        If i - count > 41 Then
            kaishishu = count + 41
        Else
            kaishishu = Convert.ToInt32(i)
        End If
        Dim k As Integer = 0
        For dex As Int32 = count To (kaishishu - 1)
            ' Rows step down by 1.5 font heights from just above the top margin. k counts rows on
            ' this page only, so each page starts again at the top.
            yLoc = marginText + (k * yourFont.GetHeight(e.Graphics) * 1.5)
            e.Graphics.DrawString(xiaoshi(dex), myFont, Brushes.Black, marginLeft + 50, yLoc, New StringFormat)
            e.Graphics.DrawString(armingcheng(dex), myFont, Brushes.Black, marginLeft + 160, yLoc, New StringFormat)
            e.Graphics.DrawString(ardanwei(dex), myFont, Brushes.Black, marginLeft + 230, yLoc, New StringFormat)
            e.Graphics.DrawString(arguige(dex), myFont, Brushes.Black, marginLeft + 290, yLoc, New StringFormat)
            e.Graphics.DrawString(FormatNumber(arshuliang(dex), 2), myFont, Brushes.Black, marginLeft + 380, yLoc, New StringFormat)
            e.Graphics.DrawString(FormatNumber(ardanjia(dex), 2), myFont, Brushes.Black, marginLeft + 470, yLoc, New StringFormat)
            e.Graphics.DrawString(FormatNumber(armoney(dex), 2), myFont, Brushes.Black, marginLeft + 550, yLoc, New StringFormat)
            e.Graphics.DrawString(aryouhui(dex), myFont, Brushes.Black, marginLeft + 620, yLoc, New StringFormat)
            e.Graphics.DrawString(strSeperator, myFont, Brushes.Black, marginLeft + 30, yLoc + 10)
            count = count + 1
            k = k + 1
        Next
        ' More pages are asked for while printed rows are fewer than rows read. With zero rows the
        ' loop draws nothing, and one page with only the header is printed.
        e.HasMorePages = count < i
        ' The extra 2 per page is what lifts sumcount past the heading threshold after a full
        ' first page.
        sumcount = sumcount + k + 2
        pagenum = pagenum + 1
        ' The lists are emptied, and the page state reset, after the last page.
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
        cn2.Close()
    End Sub

    ''' <summary>
    ''' Both the closing and the closed events dispose the form, so this instance cannot be shown
    ''' again once it has closed.
    ''' </summary>
    Private Sub caigoubaobiao_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dispose()
        Close()
        Dispose()
    End Sub

    Private Sub caigoubaobiao_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dispose()
        Close()
        Dispose()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        '导出到EXCEL
        ' Open and Fill run before the Try, so their exceptions are not turned into the message
        ' box below.
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        cn1.Open()
        Dim ca As New OleDbDataAdapter
        ca.SelectCommand = New OleDbCommand
        ca.SelectCommand.Connection = cn1
        Dim datagd As New DataSet
        Dim day As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
        Dim jiezhi As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
        ' The export ignores the combo boxes and takes every record in the date range. Its Chinese
        ' column aliases become the sheet's header row.
        ca.SelectCommand.CommandText = "select bianhao as 货号,shijian AS 时间,xiangmu as 品名,danwei as 单位,guige as 规格,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "#"
        ca.Fill(datagd, "caigou")
        '方法二：无论GRIDVIEW中有无数据都可以导到EXCEL中
        Dim grid As System.Data.DataView

        Try
            Dim excelApp As Excel.Application
            Dim row As Integer
            Dim column As Integer
            grid = New DataView
            grid = datagd.Tables("caigou").DefaultView
            row = grid.Table.Rows.Count
            column = grid.Table.Columns.Count
            ' The array mirrors the table row for row. Null cells stay Nothing and come out as
            ' empty cells in the sheet.
            Dim str(row - 1, column - 1) As String

            ' Starts a new Excel instance through COM interop. It is made visible and left open
            ' for the user.
            excelApp = New Excel.ApplicationClass()

            For i As Integer = 0 To row - 1
                For j As Integer = 0 To column - 1
                    If grid.Table.Rows(i)(j) Is System.DBNull.Value Then '如果表中的这项是空值
                    Else
                        str(i, j) = grid.Table.Rows(i)(j)
                    End If
                Next
            Next

            excelApp.Application.Workbooks.Add(True)
            excelApp.Visible = True
            For j As Integer = 0 To column - 1
                ' Row 1 holds the column names, one per cell from column A.
                excelApp.Cells.Item(1, j + 1) = grid.Table.Columns(j).ColumnName
            Next
            ' The whole block is written in one assignment starting at A2. For example, 3 rows of
            ' 8 columns fill A2:H4 under the header row.
            excelApp.Range("A2").Resize(row, column).Value = str
        Catch ex As Exception
            MessageBox.Show("数据导出失败!请查看是否已经安装了Excel" & ex.ToString)
        Finally
            cn1.Close()
            cn1.Dispose()
        End Try
    End Sub


    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Searches by the spec in ComboBox2, which this grid heads as 尺码. Like Button6, the totals
    ''' come from the database's sums of money and quantity.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        '按尺码查询
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            cn1.Open()
            Dim ca As New OleDbDataAdapter
            ca.SelectCommand = New OleDbCommand
            ca.SelectCommand.Connection = cn1
            Dim datagd As New DataSet
            Dim day As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            Dim jiezhi As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)

            ' The pattern parameter comes first, so it fills the guige=? marker. The command keeps
            ' it for the two sum queries below.
            ca.SelectCommand.CommandText = "select bianhao as 货号,shijian AS 时间,xiangmu as 品名,danwei as 单位,guige as 尺码,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and guige=?"
            ca.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox2.Text
            ca.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            ca.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jiezhi
            ca.Fill(datagd, "caigou")
            DataGrid1.DataSource = datagd
            DataGrid1.SetDataBinding(datagd, "caigou")

            '总金额
            ca.SelectCommand.CommandText = "select sum([money]) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and guige=?"
            Dim drmon As OleDbDataReader
            drmon = ca.SelectCommand.ExecuteReader
            drmon.Read()
            Dim zongjine As Decimal
            ' When no row matches, the Null sum throws on conversion, and the Catch shows the
            ' message instead of zero totals.
            zongjine = drmon(0)
            drmon.Close()
            '求总数量

            ca.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and guige=?"
            Dim eraoshuliang As OleDbDataReader
            eraoshuliang = ca.SelectCommand.ExecuteReader
            eraoshuliang.Read()
            Dim jianshu As Decimal
            jianshu = eraoshuliang(0)
            eraoshuliang.Close()
            Label8.Text = " 数量 " & FormatNumber(jianshu, 2) & "总金额：" & FormatNumber(zongjine, 2)
            cn1.Close()
            cn1.Dispose()
        Catch ex5 As Exception
            MessageBox.Show("缺少数据" & ex5.ToString)
            cn1.Close()
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Choosing a value in ComboBox1, ComboBox2 or ComboBox3 moves focus to the item-number box.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Searches by the color in ComboBox3. The amount total is the database's sum of the money
    ''' column.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '按颜色查询
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            cn1.Open()
            Dim ca As New OleDbDataAdapter
            ca.SelectCommand = New OleDbCommand
            ca.SelectCommand.Connection = cn1
            Dim datagd As New DataSet
            Dim day As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            Dim jiezhi As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            ca.SelectCommand.CommandText = "select bianhao as 货号,shijian AS 时间,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and yanse=?"
            ca.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox3.Text
            ca.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = day
            ca.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = jiezhi
            ca.Fill(datagd, "caigou")
            DataGrid1.DataSource = datagd
            DataGrid1.SetDataBinding(datagd, "caigou")
            '总金额
            ca.SelectCommand.CommandText = "select sum([money]) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and yanse=?"
            Dim drmon As OleDbDataReader
            drmon = ca.SelectCommand.ExecuteReader
            drmon.Read()
            Dim zongjine As Decimal
            zongjine = drmon(0)
            drmon.Close()
            '求总数量
            ca.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and yanse=?"
            Dim eraoshuliang As OleDbDataReader
            eraoshuliang = ca.SelectCommand.ExecuteReader
            eraoshuliang.Read()
            Dim jianshu As Decimal
            jianshu = eraoshuliang(0)
            eraoshuliang.Close()
            ' Both totals appear in Label8, each with two decimal places.
            Label8.Text = " 数量 " & FormatNumber(jianshu, 2) & " 总金额：" & FormatNumber(zongjine, 2)
            cn1.Close()
            cn1.Dispose()

        Catch ex4 As Exception
            MessageBox.Show("缺少数据" & ex4.ToString)
            cn1.Close()
        Finally

        End Try
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        TextBox1.Focus()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Searches by the brand in ComboBox4. Like Button1, it totals the amount as quantity times
    ''' unit price on each row.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        '按品牌查询
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            cn1.Open()
            Dim ca As New OleDbDataAdapter
            ca.SelectCommand = New OleDbCommand
            ca.SelectCommand.Connection = cn1
            Dim datagd As New DataSet
            Dim cday1 As DateTime = New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            Dim cday2 As DateTime = New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            Dim day As DateTime
            Dim jiezhi As DateTime
            day = cday1
            jiezhi = cday2
            ca.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and pinpai=?"
            ' This is the only parameter, and it fills the one ? marker in each of the three
            ' queries, since the dates are written into the text.
            ca.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox4.Text
            ca.Fill(datagd, "caigou")
            DataGrid1.DataSource = datagd
            DataGrid1.SetDataBinding(datagd, "caigou")
            Dim drjin As OleDbDataReader
            Dim zongjine As Decimal
            ca.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and pinpai=?"
            drjin = ca.SelectCommand.ExecuteReader
            While drjin.Read
                zongjine = zongjine + drjin(0) * drjin(1)
            End While
            drjin.Close()
            ca.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and pinpai=?"
            Dim drnum As OleDbDataReader
            drnum = ca.SelectCommand.ExecuteReader
            drnum.Read()
            Dim jianshu As Decimal
            ' A Null sum, when no record of this brand falls in the range, throws here and goes to
            ' the Catch.
            jianshu = drnum(0)
            drnum.Close()
            Label8.Text = " 数量 " & FormatNumber(jianshu, 2) & " 总金额：" & FormatNumber(zongjine, 2)
            cn1.Close()
            cn1.Dispose()
        Catch ex6 As Exception
            MessageBox.Show("缺少数据" & ex6.ToString)
            cn1.Close()
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Searches by the supplier in ComboBox5, with the same query and totals layout as the brand
    ''' search.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '按供应商查询
        Dim cn1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            cn1.Open()
            Dim ca As New OleDbDataAdapter
            ca.SelectCommand = New OleDbCommand
            ca.SelectCommand.Connection = cn1
            Dim datagd As New DataSet
            Dim cday1 As DateTime = New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, DateTimePicker1.Value.Day, 0, 0, 1)
            Dim cday2 As DateTime = New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, DateTimePicker2.Value.Day, 23, 59, 59)
            Dim day As DateTime
            Dim jiezhi As DateTime
            day = cday1
            jiezhi = cday2
            ca.SelectCommand.CommandText = "select shijian AS 时间,bianhao as 编号货号,tiaoma as 条码号,xiangmu as 品名,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,jinjia as 单价,[money] as 金额 from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and gongying=?"
            ' The supplier text fills the gongying=? marker in the listing and in both total
            ' queries.
            ca.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = ComboBox5.Text
            ca.Fill(datagd, "caigou")
            DataGrid1.DataSource = datagd
            DataGrid1.SetDataBinding(datagd, "caigou")
            Dim drjin As OleDbDataReader
            Dim zongjine As Decimal
            ca.SelectCommand.CommandText = "select shuliang,jinjia from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and gongying=?"
            drjin = ca.SelectCommand.ExecuteReader
            While drjin.Read
                ' The amount is summed on each row from quantity and unit price, not from the
                ' stored money column.
                zongjine = zongjine + drjin(0) * drjin(1)
            End While
            drjin.Close()
            ca.SelectCommand.CommandText = "select sum(shuliang) from caigou where shijian>=#" & Format(day, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(jiezhi, "yyyy-MM-dd HH:mm:ss") & "# and gongying=?"
            Dim drnum As OleDbDataReader
            drnum = ca.SelectCommand.ExecuteReader
            drnum.Read()
            Dim jianshu As Decimal
            jianshu = drnum(0)
            drnum.Close()
            Label8.Text = " 数量 " & FormatNumber(jianshu, 2) & " 总金额：" & FormatNumber(zongjine, 2)
            cn1.Close()
            cn1.Dispose()
        Catch ex7 As Exception
            MessageBox.Show("缺少数据" & ex7.ToString)
            cn1.Close()
        Finally

        End Try
    End Sub
End Class
