Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Printing

''' <summary>
''' Sales revenue report form. Each query button reads xiaoshou for the picked date range plus one
''' filter, fills DataGrid1 and writes the cost, revenue, profit, quantity and discount boxes. Only
''' the account whose name trims to "001" gets the maoli column and the cost and profit figures.
''' </summary>
Public Class dchengben

    ''' <summary>
    ''' Runs when the form is created. InitializeComponent builds the grid, pickers, text boxes and
    ''' combo boxes that every handler below reads, so no handler can do its work before it has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

    Dim dsc As New DataSet
    Dim cmc As New SqlDataAdapter
    ''' <summary>
    ''' i is set by PrintPage to the number of rows its query returned on the current call, and it
    ''' bounds the page loop. sumcount grows by each page's drawn lines plus 2 and goes back to 0
    ''' after the last page. Only the heading test reads sumcount.
    ''' </summary>
    Dim sumcount, i, zong As Decimal
    ''' <summary>
    ''' count is the index of the next row to print and carries over between PrintPage calls.
    ''' </summary>
    Dim kaishishu, count As Integer
    ''' <summary>
    ''' Parallel lists, one entry per printed row at the same index. PrintPage appends to them and
    ''' reads them by index.
    ''' </summary>
    Dim xiaoshi As New ArrayList
    ''' <summary>
    ''' Each list takes one reader column per row: armingcheng gets xiangmu, ardanwei danwei,
    ''' arguige guige, arshuliang shuliang, ardanjia danjia, armoney yingshou, aryouhui youhui and
    ''' arkehu kehu.
    ''' </summary>
    Dim arguige As New ArrayList
    Dim armingcheng As New ArrayList
    ''' <summary>
    ''' arshuliang, ardanjia, armoney and aryouhui hold Decimal values made by CDec, so FormatNumber
    ''' can print them with two decimals. A Null in one of those columns makes CDec throw while the
    ''' rows are being read.
    ''' </summary>
    Dim arshuliang As New ArrayList
    Dim armoney As New ArrayList
    Dim ardanjia As New ArrayList
    Dim ardanwei As New ArrayList
    Dim aryouhui As New ArrayList
    Dim arkehu As New ArrayList

    ''' <summary>
    ''' Both are refreshed at the start of every PrintPage call. pmon copies TextBox2, and pxiaoshi
    ''' holds the end picker's full date and time as a string, so the page header shows the picker's
    ''' clock time even though the query stops at 23:59:59.
    ''' </summary>
    Dim pmon, pxiaoshi As String
    ''' <summary>
    ''' pagenum goes up by one after each page and returns to 1 after the last page, so a second
    ''' print job starts again at page 1.
    ''' </summary>
    Dim pagenum As Integer = 1

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' literal in the SQL text. For
    ''' example, a'b becomes a''b.
    ''' </summary>
    Private Function zhuanyi(ByVal zhi As String) As String
        Return Replace(zhi, "'", "''")
    End Function

    ''' <summary>
    ''' Fills the brand, category, size, colour, customer and supplier lists from values already
    ''' present in xiaoshou.
    ''' </summary>
    Private Sub dchengben_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' zhucebiao.name supplies the account string that is compared with "001" after Trim. Every
        ' query handler repeats this lookup on a fresh instance, so the rule is checked on each
        ' click rather than once when the form loads.
        Dim a As New zhucebiao
        Dim c As String
        c = a.name()
        ' Only account "001" may edit the warehouse code; everyone starts with "01".
        If Trim(c) <> "001" Then
            Me.cangku.ReadOnly = True
        Else
            Me.cangku.ReadOnly = False
        End If
        Me.cangku.Text = "01"

        ' One connection serves all six DISTINCT lookups. Each result goes into its own fresh
        ' DataSet whose table is named xiaoshou, so the table names never clash.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        conc.Open()

        Dim cmmand As New OleDb.OleDbCommand
        cmmand.Connection = conc
        Dim cmda As New OleDb.OleDbDataAdapter
        cmda.SelectCommand = New OleDb.OleDbCommand
        cmda.SelectCommand.Connection = conc
        ' DISTINCT returns each pinpai value once, and all Nulls together count as one value, so
        ' the list can contain one empty entry.
        cmda.SelectCommand.CommandText = "select DISTINCT pinpai from xiaoshou"
        ' Each list gets its own DataSet, so the combo boxes do not share a binding position.
        Dim dspinpai As New DataSet
        ' Fill adds a table with a single column named after the selected field. DisplayMember
        ' below must name that same column, or every item would show as DataRowView text instead
        ' of the value.
        cmda.Fill(dspinpai, "xiaoshou")
        Me.ComboBox6.DataSource = dspinpai.Tables("xiaoshou")
        Me.ComboBox6.DisplayMember = "pinpai"

        cmda.SelectCommand.CommandText = "select DISTINCT leibie from xiaoshou"
        Dim dsleibie As New DataSet
        cmda.Fill(dsleibie, "xiaoshou")
        ' The category list feeds Button5, which matches leibie exactly against this combo's text.
        Me.ComboBox4.DataSource = dsleibie.Tables("xiaoshou")
        Me.ComboBox4.DisplayMember = "leibie"

        cmda.SelectCommand.CommandText = "select DISTINCT guige from xiaoshou"
        Dim dsguige As New DataSet
        cmda.Fill(dsguige, "xiaoshou")
        ' The size list feeds Button11, which matches guige exactly against this combo's text.
        Me.ComboBox2.DataSource = dsguige.Tables("xiaoshou")
        Me.ComboBox2.DisplayMember = "guige"

        conc.Close()
        ' Closing here does not stop the fills below. DataAdapter.Fill opens a closed connection
        ' itself and closes it again when it finishes.
        cmda.SelectCommand.CommandText = "select DISTINCT yanse from xiaoshou"
        Dim dsyanse As New DataSet
        cmda.Fill(dsyanse, "xiaoshou")
        ' The colour list feeds Button12, which matches yanse exactly against ComboBox3's text.
        Me.ComboBox3.DataSource = dsyanse.Tables("xiaoshou")
        Me.ComboBox3.DisplayMember = "yanse"

        ' Customer names are sorted; the other lists come back in whatever order Jet returns them.
        cmda.SelectCommand.CommandText = "select DISTINCT kehu from xiaoshou order by kehu"
        Dim dskehu As New DataSet
        cmda.Fill(dskehu, "xiaoshou")
        ' The sorted customer list feeds Button13, which matches kehu exactly against ComboBox5's
        ' text.
        Me.ComboBox5.DataSource = dskehu.Tables("xiaoshou")
        Me.ComboBox5.DisplayMember = "kehu"

        cmda.SelectCommand.CommandText = "select DISTINCT gongying from xiaoshou"
        Dim dsgongying As New DataSet
        cmda.Fill(dsgongying, "xiaoshou")
        ' The supplier list feeds Button4, which matches gongying exactly against ComboBox7's
        ' text.
        Me.ComboBox7.DataSource = dsgongying.Tables("xiaoshou")
        Me.ComboBox7.DisplayMember = "gongying"

        ' Closing an OleDbConnection that is already closed does not throw, so this second Close
        ' has no effect. Dispose then releases the connection object.
        conc.Close()
        conc.Dispose()
    End Sub


    ''' <summary>
    ''' Item-number query: rows whose huohao contains TextBox8, with cost, revenue, profit and
    ''' quantity totals.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Item-number flow: open the connection, fill the grid, run three SUM queries on that same
        ' open connection, write the boxes, and at the end blank cost and profit for accounts
        ' other than "001". An exception jumps to the message box and leaves whatever boxes were
        ' already written.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDbDataAdapter
            cmda.SelectCommand = New OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim name, btm As String
            Dim zongchengben As Decimal
            Dim zongjine As Decimal

            ' name decides both which columns are listed and whether the totals stay visible. It
            ' is trimmed at each comparison, so "001 " also counts as "001".
            name = a.name
            Dim ds As New DataSet
            Dim ny, nr As Date
            ' The range starts at 00:00:01 on the first picked day and ends at 23:59:59 on the
            ' second; the pickers' time of day is dropped. Picking day 3 to day 5 covers day 3
            ' 00:00:01 through day 5 23:59:59. A sale stamped exactly 00:00:00 on day 3 is outside
            ' it.
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            cmda.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = ny
            cmda.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = nr
            cmda.SelectCommand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
            ' Through the Jet OLE DB provider LIKE uses % as its wildcard. So "A12" becomes
            ' '%A12%' and matches any huohao containing A12, while an empty box gives '%%' and
            ' matches every non-Null huohao. Trim runs before the quotes are doubled.
            btm = "%" + zhuanyi(Trim(Me.TextBox8.Text)) + "%"
            ' The two texts differ only in the maoli column. The WHERE clause is the same, so both
            ' kinds of account see the same rows.
            If Trim(name) <> "001" Then
                ' Both bounds go into the SQL text as #...# literals, written year-first.
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & btm & "'"
            Else
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & btm & "'"
            End If

            ' conc is already open, so Fill leaves it open afterwards, and the ExecuteReader calls
            ' below need it open. The grid binds to the new xiaoshou table, which replaces the
            ' previous query's rows.
            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            ' Each SUM repeats the grid's WHERE clause, built from the same ny, nr and btm, so the
            ' totals cover exactly the rows shown. A change to the filter has to be made in all
            ' four texts.
            cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & btm & "'"
            Dim mr As OleDbDataReader

            ' Only one reader may be open on a command at a time, so every reader in this handler
            ' is closed before the next ExecuteReader runs.
            mr = cmda.SelectCommand.ExecuteReader
            ' An aggregate query without GROUP BY always yields one row, so a single Read
            ' positions the reader on it.
            mr.Read()

            ' With no matching rows SUM returns Null. Assigning DBNull to a Decimal throws, so an
            ' empty range ends in the outer Catch message before any box is updated.
            zongchengben = mr(0)
            mr.Close()

            Dim reader As OleDbDataReader
            ' The brackets make Jet read money as a column name rather than as a keyword.
            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & btm & "'"
            reader = cmda.SelectCommand.ExecuteReader
            reader.Read()
            ' Revenue is summed from the money column. The grid's 金额 column here shows yingshou,
            ' so this box is not computed from the grid's figures.
            zongjine = reader(0)
            reader.Close()

            ' FormatNumber rounds to two decimals and inserts group separators, so 1234.5 shows as
            ' "1,234.50 元" under a culture that groups digits with commas.
            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            Me.TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            ' Profit is revenue minus cost. For example, 1,250.00 sold at 800.00 cost shows
            ' "450.00 元".
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            Dim newreader As OleDbDataReader

            ' Declared Decimal so that a fractional quantity sum keeps its fraction. For example,
            ' 3.5 pieces shows as "3.50件".
            Dim jianshu As Decimal
            cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & btm & "'"
            ' A Null quantity sum lands in this Catch and shows as "0.00件".
            Try
                newreader = cmda.SelectCommand.ExecuteReader
                newreader.Read()

                jianshu = newreader(0)
                newreader.Close()
            Catch
                jianshu = 0
                newreader.Close()
            End Try
            Label15.Text = FormatNumber(jianshu, 2) & "件"
            ' The connection is released before the account check, because that check only touches
            ' controls.
            conc.Close()
            conc.Dispose()

            ' This runs after the totals were written, so it overwrites them. If it moved above
            ' them, accounts other than "001" would see cost and profit.
            If Trim(name) <> "001" Then
                ' Non-"001" accounts see "0" as cost, an empty profit box and an empty Label9.
                ' Revenue and quantity stay as written.
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            ' The message shows the fixed prefix followed by the whole exception text, stack trace
            ' included.
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Detail query: every sale in the range ordered by id, with revenue, cost, quantity and
    ''' discount totals. Both branches select the same columns.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Detail flow: fill the grid with every sale in the range, then sum revenue, cost,
        ' quantity and discount with four readers on the open connection, and write the boxes
        ' according to the account.
        Dim conc As New OleDB.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()
            Dim cmda As New OleDB.OleDbDataAdapter
            cmda.SelectCommand = New OleDB.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal
            Dim ds2 As New DataSet
            Dim name As String
            ' jianshu is Integer here, unlike the Decimal counts in the other handlers.
            Dim jianshu As Integer
            Dim youhuijine As Decimal
            Dim nys, nrs As Date
            Dim ys, ss As String

            Dim b As New zhucebiao
            ' name comes from this instance. Its trimmed value picks the branch below and decides
            ' which boxes are written at the end.
            name = b.name
            nys = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nrs = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            cmda.SelectCommand.Parameters.Add("@ck", OleDbType.VarWChar).Value = Me.cangku.Text

            ys = nys.ToString
            ss = nrs.ToString
            If Trim(name) = "001" Then
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,fangshi as 付款方式,leibie as 类别,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & Format(nys, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nrs, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"
            Else
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,fangshi as 付款方式,leibie as 类别,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & Format(nys, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nrs, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"

            End If

            cmda.Fill(ds2, "xiaoshou")
            DataGrid1.DataSource = ds2.Tables("xiaoshou")
            ' The totals filter on the date range only, matching the grid query.
            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(nys, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nrs, "yyyy-MM-dd HH:mm:ss") & "#"
            Dim zongjine As Decimal
            Dim newreader As OleDbDataReader

            newreader = cmda.SelectCommand.ExecuteReader

            newreader.Read()
            ' As with every SUM read here, an empty range gives Null. The assignment then throws
            ' into the outer Catch.
            zongjine = newreader(0)
            ' Round-trips through FormatNumber so zong keeps two decimals before the later
            ' subtraction. For example, 1234.567 becomes 1234.57.
            zongjine = FormatNumber(zongjine, 2)
            newreader.Close()

            cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(nys, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nrs, "yyyy-MM-dd HH:mm:ss") & "#"
            Dim mr As OleDbDataReader

            mr = cmda.SelectCommand.ExecuteReader
            mr.Read()
            ' Cost is the sum of xiaoshou's chengben column over the same range. A Null here also
            ' ends in the outer Catch.
            zongchengben = mr(0)
            mr.Close()

            cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(nys, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nrs, "yyyy-MM-dd HH:mm:ss") & "#"

            Dim re1 As OleDbDataReader
            re1 = cmda.SelectCommand.ExecuteReader

            re1.Read()

            ' The sum becomes an Integer on assignment, so a fractional total loses its fraction.
            ' For example, 12.5 becomes 12, because VB rounds halves to the even neighbour.
            jianshu = re1(0)
            re1.Close()

            ' The count is shown without decimals, as in "共：12件", unlike the "12.00件" style of the
            ' filtered queries.
            Label15.Text = "共：" & jianshu & "件"


            ' Discounts are summed from youhui over the same range as the grid. A Null here, when
            ' the range is empty, ends in the outer Catch.
            cmda.SelectCommand.CommandText = "select sum(youhui) from xiaoshou where shijian>=#" & Format(nys, "yyyy-MM-dd HH:mm:ss") & "#and shijian<=#" & Format(nrs, "yyyy-MM-dd HH:mm:ss") & "#"

            Dim re3 As OleDbDataReader
            re3 = cmda.SelectCommand.ExecuteReader
            re3.Read()
            youhuijine = re3(0)
            ' Round-trips through FormatNumber so the stored discount already has two decimals
            ' before it is formatted again below.
            youhuijine = FormatNumber(youhuijine, 2)
            re3.Close()
            ' Cost and profit are written only for "001". Other accounts get "0" in the cost box.
            If Trim(name) = "001" Then

                ' For "001" the three boxes get cost, revenue, and revenue minus cost. For
                ' example, cost 900 and revenue 1200 show as 900.00, 1,200.00 and 300.00.
                TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
                TextBox2.Text = FormatNumber(zongjine, 2) & " 元"

                TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            Else
                ' Other accounts get "0" as cost together with the real revenue.
                TextBox1.Text = "0"
                TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            End If

            ' The discount total is shown to every account.
            Label9.Text = "优惠：" & FormatNumber(youhuijine, 2)

            conc.Close()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Category query: exact match of leibie against ComboBox4's text, whether picked or typed.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Category flow: the same sequence as the item-number query, with an exact leibie match in
        ' place of the LIKE test, and an inner guard only on the quantity sum.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDB.OleDbDataAdapter
            cmda.SelectCommand = New OleDB.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal
            Dim zongjine As Decimal

            Dim ds As New DataSet
            Dim name As String

            ' name is read once and used both to choose the columns and to do the final blanking.
            name = a.name

            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            If Trim(name) <> "001" Then
                ' The combo text goes into a quoted literal after its quotes are doubled, so a
                ' category typed as x'y reaches the SQL as x''y. Jet compares text without regard
                ' to case.
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & zhuanyi(Me.ComboBox4.Text) & "'"

            Else
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & zhuanyi(Me.ComboBox4.Text) & "'"

            End If
            ' Fill leaves the already open connection open for the SUM readers that follow.
            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            ' Cost, revenue and quantity each repeat the grid's filter, so the totals describe the
            ' rows on screen.
            cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & zhuanyi(Me.ComboBox4.Text) & "'"
            Dim mr As OleDbDataReader

            mr = cmda.SelectCommand.ExecuteReader
            mr.Read()

            zongchengben = mr(0)
            mr.Close()

            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & zhuanyi(Me.ComboBox4.Text) & "'"
            Dim reader As OleDbDataReader
            reader = cmda.SelectCommand.ExecuteReader
            reader.Read()

            zongjine = reader(0)
            reader.Close()

            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            Me.TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            ' Profit is computed for every account here and then cleared for non-"001" accounts at
            ' the end of the handler.
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"

            Dim newreader As OleDbDataReader

            Dim jianshu As Decimal
            cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & zhuanyi(Me.ComboBox4.Text) & "'"
            ' Only the quantity sum is guarded. A Null there becomes 0, while a Null cost or
            ' revenue sum has already sent control to the outer Catch before reaching this point.
            Try
                newreader = cmda.SelectCommand.ExecuteReader
                newreader.Read()
                jianshu = newreader(0)
                newreader.Close()
            Catch
                jianshu = 0
                newreader.Close()
            End Try

            ' The quantity is shown with two decimals, so 7 prints as "7.00件".
            Label15.Text = FormatNumber(jianshu, 2) & "件"
            conc.Close()
            conc.Dispose()

            ' Runs after the totals are written so that non-"001" accounts lose the cost and
            ' profit figures.
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Context-menu query over the date range. Revenue comes from xiaoshou and cost from the
    ''' chengben table.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Context-menu flow: a parameterised range query for the grid, then revenue from xiaoshou
        ' and cost from chengben, both read with the same two date parameters.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDB.OleDbDataAdapter
            cmda.SelectCommand = New OleDB.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal

            Dim ds As New DataSet
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            ' The parameters are added once. Later CommandText changes keep them on the command,
            ' so the grid query and both SUM queries bind the same two dates.
            cmda.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = ny
            cmda.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = nr
            cmda.SelectCommand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"

            ' This text uses parameters, and the Jet OLE DB provider binds them by position, not
            ' by name. So @day and @jd must stay the first two added, in the order they appear
            ' here. The start uses >, so the 00:00:01 instant itself is excluded.
            cmda.SelectCommand.CommandText = "select id as 记录号,shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,shuliang as 数量,danjia as 单价,yingshou as 金额,zhiban as 值班 from xiaoshou where shijian>@day and shijian<=@jd"


            ' Fill binds @day and @jd by position and leaves the open connection open for the
            ' readers below.
            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            ' The WHERE clause is the grid's, including the exclusive start, so the revenue total
            ' covers the same rows.
            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>@day and shijian<=@jd"
            Dim newreader As OleDbDataReader

            newreader = cmda.SelectCommand.ExecuteReader
            Dim zongjine As Decimal
            newreader.Read()
            ' With no sales in the range SUM gives Null, and the assignment throws into the Catch.
            ' Here the Catch shows only the prefix, without the exception text.
            zongjine = newreader(0)
            zongjine = FormatNumber(zongjine, 2)
            newreader.Close()

            ' Cost here is summed from the money column of a separate chengben table, not from the
            ' chengben column of xiaoshou.
            cmda.SelectCommand.CommandText = "select sum([money]) from chengben where shijian>@day and shijian<=@jd"
            Dim mr As OleDbDataReader

            mr = cmda.SelectCommand.ExecuteReader
            mr.Read()
            ' A Null cost sum, from a range with no chengben rows, also ends in the Catch even
            ' when revenue was found.
            zongchengben = mr(0)
            mr.Close()


            Dim newdsc As New zhucebiao
            Dim namet As String
            ' namet comes from a further zhucebiao lookup and decides only which boxes are
            ' written. No profit figure is computed in this handler.
            namet = newdsc.name
            ' Only "001" gets the cost figure. This query computes no profit.
            If Trim(namet) = "001" Then

                TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
                TextBox2.Text = FormatNumber(zongjine, 2) & " 元"

            Else
                ' Non-"001" accounts get an empty cost box here, not the "0" that the other
                ' handlers write.
                TextBox1.Text = ""
                TextBox2.Text = FormatNumber(zongjine, 2) & " 元"

            End If
            conc.Close()
        Catch ex As Exception
            ' Unlike the other handlers, the message carries no exception details.
            MessageBox.Show("缺少数据")
            conc.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Prints the rows of xiaoshou in the date range as pages of at most 41 lines, using the
    ''' class-level lists and counters.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' xpos is the left margin minus 30, and every column sits at a fixed offset from it. With
        ' the default one-inch margin of 100 units, xpos is 70 and the 名称 column starts at 120.
        Dim xpos As Single = e.MarginBounds.Left - 30
        ' Rows start at topMargin, not below the headings at y 70. With a 100-unit top margin, the
        ' first row is drawn at 98.
        Dim topMargin As Single = e.MarginBounds.Top - 2
        Dim bottomMargin As Single = e.MarginBounds.Height
        Dim ypos, linesperpage As Single
        Dim linecount As Integer = 0
        ' printFont, at 10 points, is used for the header lines. printFont1, at 9 points, is used
        ' for headings and rows, while row spacing is measured with the larger font.
        Dim printFont As Font = New Font("Arial", 10)
        Dim printFont1 As Font = New Font("Arial", 9)
        linesperpage = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)
        ' linewidth serves only as the dash count for the rule line below.
        Dim linewidth As Single = e.MarginBounds.Width() - 80

        Dim line As String = ""
        ' The rule drawn under each row is (margin width − 80) dashes. For example, a 650-unit
        ' margin gives 570 dashes.
        line = line.PadRight(linewidth, "-")

        ' Each page opens its own connection and runs the row query again.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        conc.Open()
        Dim cmmand As New OleDb.OleDbCommand
        cmmand.Connection = conc
        Dim ns, nr As Date

        ' The page header repeats TextBox2 as it stands, so it carries the revenue of whichever
        ' query ran last, not of the rows printed below.
        pmon = Me.TextBox2.Text
        ' pxiaoshi comes from Date.ToString, so its layout follows the current culture.
        pxiaoshi = Me.DateTimePicker2.Value.ToString

        ' These are the same day bounds as in the query handlers: 00:00:01 on the start day to
        ' 23:59:59 on the end day.
        ns = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
        nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)

        ' The command text refers to @day and then @jd. The Jet provider binds by position, so
        ' these two must stay the first parameters added, in this order.
        cmmand.Parameters.Add("@day", OleDbType.Date).Value = ns
        cmmand.Parameters.Add("@jd", OleDbType.Date).Value = nr
        cmmand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"

        ' The header lines are drawn on every page at fixed positions: the title at x+300 and the
        ' total at x+50, both on y 20, and the page number at x+650 on y 40.
        e.Graphics.DrawString("销售报表 时间：" & pxiaoshi, printFont, Brushes.Black, xpos + 300, 20)
        e.Graphics.DrawString("总金额： " & pmon, printFont, Brushes.Black, xpos + 50, 20)
        e.Graphics.DrawString("页号  " & pagenum, printFont, Brushes.Black, xpos + 650, 40)

        ' The column headings at y 70 are drawn only while sumcount is below 43.
        If sumcount < 43 Then
            ' pagenum is set to 1 after the header has already drawn it. On the first page
            ' sumcount is 0. After a full first page of 41 rows it becomes 43, so the next page
            ' skips the headings.
            pagenum = 1
            e.Graphics.DrawString("名称", printFont1, Brushes.Black, xpos + 50, 70)
            e.Graphics.DrawString("单位", printFont1, Brushes.Black, xpos + 130, 70)
            e.Graphics.DrawString("规格", printFont1, Brushes.Black, xpos + 180, 70)
            e.Graphics.DrawString("数量", printFont1, Brushes.Black, xpos + 280, 70)
            e.Graphics.DrawString("单价", printFont1, Brushes.Black, xpos + 360, 70)
            e.Graphics.DrawString("金额", printFont1, Brushes.Black, xpos + 450, 70)
            e.Graphics.DrawString("优惠", printFont1, Brushes.Black, xpos + 550, 70)
            e.Graphics.DrawString("客户", printFont1, Brushes.Black, xpos + 620, 70)
        End If

        ' The upper bound here is strict (<), so a sale stamped exactly 23:59:59 is left out of
        ' the print while the grid queries include it. There is no ORDER BY, so rows come in
        ' whatever order Jet returns them.
        cmmand.CommandText = "select shijian,xiangmu,danwei,guige,shuliang,danjia,yingshou,youhui,kehu from xiaoshou where shijian>=@day and shijian<@jd"

        Dim reader As OleDbDataReader

        reader = cmmand.ExecuteReader
        ' i restarts at 0 and ends as the number of rows this call read. It is the limit for both
        ' count and HasMorePages.
        i = 0
        While reader.Read
            xiaoshi.Add(0)
            i = i + 1
            ' Reader columns follow the SELECT list: 1 xiangmu, 2 danwei, 3 guige, 4 shuliang, 5
            ' danjia, 6 yingshou, 7 youhui and 8 kehu. Column 0, shijian, is not copied.
            armingcheng.Add(reader(1))
            ardanwei.Add(reader(2))
            arguige.Add(reader(3))
            arshuliang.Add(CDec(reader(4)))
            ardanjia.Add(CDec(reader(5)))
            armoney.Add(CDec(reader(6)))
            aryouhui.Add(CDec(reader(7)))
            arkehu.Add(reader(8))

        End While
        reader.Close()
        ' Each page draws at most 41 rows, starting at index count. count advances with every row
        ' drawn, so the next PrintPage call resumes where this page stopped.
        If (i - count) > 41 Then
            ' With 100 rows and count 41, i − count is 59, so kaishishu becomes 82 and this page
            ' draws rows 41 to 81.
            kaishishu = count + 41
        Else
            ' Otherwise the page runs to the last row. With 100 rows and count 82, it draws rows
            ' 82 to 99, which is 18 rows.
            kaishishu = i
        End If

        For kaishi As Integer = count To kaishishu - 1

            ' Rows are spaced 1.5 font heights apart, measured from the top margin.
            ypos = topMargin + linecount * printFont.GetHeight(e.Graphics) * 1.5
            e.Graphics.DrawString(armingcheng(kaishi), printFont1, Brushes.Black, xpos + 50, ypos, New StringFormat)
            e.Graphics.DrawString(ardanwei(kaishi), printFont1, Brushes.Black, xpos + 130, ypos, New StringFormat)
            e.Graphics.DrawString(arguige(kaishi), printFont1, Brushes.Black, xpos + 180, ypos, New StringFormat)
            ' Numeric columns print with two decimals, so a quantity of 3 shows as 3.00.
            e.Graphics.DrawString(FormatNumber(arshuliang(kaishi), 2), printFont1, Brushes.Black, xpos + 280, ypos, New StringFormat)
            e.Graphics.DrawString(FormatNumber(ardanjia(kaishi), 2), printFont1, Brushes.Black, xpos + 360, ypos, New StringFormat)
            e.Graphics.DrawString(FormatNumber(armoney(kaishi), 2), printFont1, Brushes.Black, xpos + 450, ypos, New StringFormat)
            e.Graphics.DrawString(FormatNumber(aryouhui(kaishi), 2), printFont1, Brushes.Black, xpos + 550, ypos, New StringFormat)
            e.Graphics.DrawString(arkehu(kaishi), printFont1, Brushes.Black, xpos + 620, ypos, New StringFormat)
            ' The dash rule sits 10 units below the row text and starts 20 units left of the name
            ' column.
            e.Graphics.DrawString(line, printFont1, Brushes.Black, xpos + 30, ypos + 10)

            count += 1
            linecount += 1

        Next kaishi
        ' HasMorePages makes PrintDocument raise PrintPage again as long as count has not reached
        ' i.
        e.HasMorePages = count < i
        ' sumcount adds the rows drawn plus 2. After a 41-row page it is 43, and after a 10-row
        ' page it is 12.
        sumcount = sumcount + linecount + 2
        pagenum = pagenum + 1

        ' The row lists are cleared, and the page state reset, after the last page.
        If Not e.HasMorePages Then
            xiaoshi.Clear()
            arshuliang.Clear()
            ardanwei.Clear()
            armingcheng.Clear()
            armoney.Clear()
            ardanjia.Clear()
            arguige.Clear()
            aryouhui.Clear()
            arkehu.Clear()
            ' Resetting count, sumcount and pagenum lets the next print job start at row 0, with
            ' headings, on page 1.
            count = 0
            sumcount = 0
            pagenum = 1
        End If


        ' The connection opened for this page is closed before the page ends.
        conc.Close()
    End Sub

    ''' <summary>
    ''' Payment-method query. ComboBox1 offers fixed designer values, and its text is matched
    ''' exactly against fangshi.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Dim str As String
        Dim cell As New DataGridCell
        cell = DataGrid1.CurrentCell
        str = ComboBox1.Text

        ' Payment-method flow: fill the grid, then run revenue and cost sums with the same fangshi
        ' filter. No quantity or discount total is read, so Label15 keeps its previous text.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDB.OleDbDataAdapter
            cmda.SelectCommand = New OleDB.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal


            Dim ds As New DataSet
            Dim name As String
            name = a.name
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)

            ' The non-"001" list leaves out maoli. Both lists put kehu second, unlike the other
            ' queries.
            If Trim(name) <> "001" Then
                ' fangshi must equal ComboBox1's text exactly, with any quote in it doubled by
                ' zhuanyi.
                cmda.SelectCommand.CommandText = "select  shijian AS 时间,kehu as 客户备注,haoma as 条码,xiangmu as 款式名称,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & zhuanyi(Me.ComboBox1.Text) & "'"

            Else
                cmda.SelectCommand.CommandText = "select  shijian AS 时间,kehu as 客户备注,haoma as 条码,xiangmu as 款式名称,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & zhuanyi(Me.ComboBox1.Text) & "'"

            End If

            ' The grid is refilled before any total is read, so it already shows the new rows if a
            ' sum later throws.
            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")
            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & zhuanyi(Me.ComboBox1.Text) & "'"

            Dim newreader As OleDbDataReader

            newreader = cmda.SelectCommand.ExecuteReader

            Dim zongjine As Decimal
            newreader.Read()

            ' An empty range makes this Null and ends in the outer Catch.
            zongjine = newreader(0)
            newreader.Close()

            ' Revenue is written before the cost query runs. If the cost sum throws, this box
            ' already shows the new figure while cost and profit keep their old values.
            TextBox2.Text = FormatNumber(zongjine, 2) & " 元"

            cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & zhuanyi(Me.ComboBox1.Text) & "'"
            Dim mr As OleDbDataReader

            mr = cmda.SelectCommand.ExecuteReader
            mr.Read()
            zongchengben = mr(0)
            mr.Close()

            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            ' Profit is revenue minus cost for the same fangshi rows. For example, 1,000.00 minus
            ' 640.00 gives "360.00 元".
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            conc.Close()
            ' Must stay after the cost and profit boxes are filled, or the figures would remain
            ' visible to non-"001" accounts.
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Brand query: exact match of pinpai against ComboBox6's text.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Brand flow: fill the grid by exact pinpai, then run the cost, revenue and guarded
        ' quantity sums, then do the account check.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDb.OleDbDataAdapter
            cmda.SelectCommand = New OleDb.OleDbCommand
            cmda.SelectCommand.Connection = conc


            Dim zongchengben As Decimal
            Dim zongjine As Decimal


            Dim ds As New DataSet
            Dim name As String
            name = a.name
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)

            If Trim(name) <> "001" Then
                ' pinpai must equal ComboBox6's text exactly, after quote doubling.
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & zhuanyi(Me.ComboBox6.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & zhuanyi(Me.ComboBox6.Text) & "'"

            End If

            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & zhuanyi(Me.ComboBox6.Text) & "'"
            Dim reda2 As OleDbDataReader

            reda2 = cmda.SelectCommand.ExecuteReader
            reda2.Read()
            ' A Null cost sum, when no row matches, throws into the outer Catch before any box
            ' changes.
            zongchengben = reda2(0)
            reda2.Close()

            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & zhuanyi(Me.ComboBox6.Text) & "'"
            Dim reb As OleDbDataReader
            reb = cmda.SelectCommand.ExecuteReader


            reb.Read()

            zongjine = reb(0)
            reb.Close()

            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            Me.TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            Dim re As OleDbDataReader
            Dim jianshu As Decimal

            cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & zhuanyi(Me.ComboBox6.Text) & "'"

            ' As in the other filtered queries, a Null quantity sum falls into this Catch and
            ' shows as 0.00件.
            Try
                re = cmda.SelectCommand.ExecuteReader
                re.Read()
                jianshu = re(0)
                re.Close()
            Catch
                jianshu = 0
                re.Close()
            End Try

            Label15.Text = FormatNumber(jianshu, 2) & "件"

            ' The connection is closed and disposed before the account check, which only touches
            ' controls.
            conc.Close()
            conc.Dispose()
            ' Overwrites the cost and profit just written, for every account but "001".
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Salesperson query: exact match of yingyeyuan against TextBox4, with revenue, quantity and
    ''' discount totals.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Salesperson flow: fill the grid, then sum revenue, quantity and discount. No cost is
        ' read, so the cost and profit boxes are set from the account alone.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDB.OleDbDataAdapter
            cmda.SelectCommand = New OleDB.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim jianshu As Decimal
            Dim zongjine As Decimal
            Dim youhuijine As Decimal

            Dim ds As New DataSet
            Dim name As String
            Dim re2 As OleDbDataReader
            name = a.name

            Dim re3s As OleDbDataReader
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            ' Both branches select the same columns, so "001" gets no maoli column here.
            If Trim(name) <> "001" Then
                ' yingyeyuan must equal TextBox4's text as typed. It is not trimmed, unlike
                ' TextBox8 in the item-number query.
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格型号,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,yingyeyuan as 售货员,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & zhuanyi(Me.TextBox4.Text) & "'"

            Else
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格型号,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,yingyeyuan as 售货员,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & zhuanyi(Me.TextBox4.Text) & "'"

            End If
            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & zhuanyi(Me.TextBox4.Text) & "'"
            Dim reader1 As OleDbDataReader
            reader1 = cmda.SelectCommand.ExecuteReader

            reader1.Read()
            ' Null on an empty range, which throws into the outer Catch.
            zongjine = reader1(0)
            reader1.Close()
            cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & zhuanyi(Me.TextBox4.Text) & "'"

            re2 = cmda.SelectCommand.ExecuteReader

            re2.Read()

            ' No inner Try guards this read, so a Null quantity sum throws into the outer Catch,
            ' unlike the filtered queries that fall back to 0.
            jianshu = re2(0)
            jianshu = FormatNumber(jianshu, 2)
            re2.Close()

            cmda.SelectCommand.CommandText = "select sum(youhui) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & zhuanyi(Me.TextBox4.Text) & "'"

            re3s = cmda.SelectCommand.ExecuteReader

            re3s.Read()
            ' A Null discount sum also ends in the outer Catch. FormatNumber then rounds the value
            ' to two decimals in place.
            youhuijine = re3s(0)
            youhuijine = FormatNumber(youhuijine, 2)
            re3s.Close()

            ' jianshu already went through FormatNumber, so the label shows the rounded count.
            Label15.Text = CStr(jianshu) & "件"
            TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            ' This query reads no cost, so the cost and profit boxes stay blank even for "001".
            TextBox3.Text = ""
            TextBox1.Text = ""
            Label9.Text = ""
            ' The connection is released before the boxes are adjusted for the account.
            conc.Close()
            conc.Dispose()
            ' This runs after the blanking above, so "001" sees an empty cost box while other
            ' accounts see "0".
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
            End If
            ' Set after the account check so the discount total reaches every account.
            Label9.Text = "优惠：" & FormatNumber(youhuijine, 2)
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Exports the date range to a new, visible Excel workbook. Errors before the Try, such as a
    ''' failed open or fill, are not caught here.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim a As New zhucebiao

        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        conc.Open()

        Dim cmd1 As New OleDb.OleDbDataAdapter
        cmd1.SelectCommand = New OleDb.OleDbCommand
        cmd1.SelectCommand.Connection = conc
        Dim ds As New DataSet
        Dim ny, nr As Date
        Dim eoa, zhu, name As String

        Dim newdsc As New zhucebiao

        ' name decides whether the export includes the maoli column.
        name = newdsc.name
        ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
        nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)

        cmd1.SelectCommand.Parameters.Add("@ck", OleDbType.VarWChar).Value = Me.cangku.Text
        cmd1.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = ny
        cmd1.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = nr
        cmd1.SelectCommand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
        cmd1.SelectCommand.Parameters.Add("@shuiwu", OleDbType.Integer).Value = 1
        eoa = ny.ToString
        zhu = nr.ToString

        ' The export ignores the item, category and other filters and re-reads every sale in the
        ' date range, ordered by id. "001" also gets the maoli column.
        If Trim(name) = "001" Then
            cmd1.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,fangshi as 付款方式,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"
        Else
            cmd1.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,fangshi as 付款方式,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"

        End If

        ' Fill leaves the open connection open. It is closed only after the Excel work below.
        cmd1.Fill(ds, "xiaoshou")

        Try

            Dim dw As DataView
            Dim i, j, uppe, k As Integer
            dw = New DataView
            ' The loops read dw.Table directly, so any sort or filter on the view has no effect on
            ' what is exported.
            dw = ds.Tables("xiaoshou").DefaultView
            ' uppe is the row count and k the column count. Together they size the staging array
            ' and the target range.
            uppe = dw.Table.Rows.Count
            k = dw.Table.Columns.Count
            ' Values are staged in a string array so the whole block reaches Excel in one Range
            ' assignment, instead of one COM call per cell. DBNull cells are skipped, stay Nothing
            ' and come out empty.
            Dim datas(uppe - 1, k - 1) As String
            ' Creating the Excel application object starts Excel through COM. If Excel is not
            ' installed, this throws and the Catch shows its message.
            Dim exc As New Excel.Application
            For i = 0 To uppe - 1
                For j = 0 To k - 1
                    If dw.Table.Rows(i).Item(j) Is DBNull.Value Then Continue For
                    ' CStr turns each value into text using the current culture, so dates and
                    ' numbers reach Excel as strings.
                    datas(i, j) = CStr(dw.Table.Rows(i).Item(j))
                Next

            Next

            exc.Application.Workbooks.Add(True)

            ' Excel is made visible before the header and the data are written.
            exc.Visible = True
            For j = 0 To k - 1
                ' Row 1 holds the column aliases. Excel cells are 1-based, so table column j goes
                ' to sheet column j + 1.
                exc.Cells(1, j + 1) = dw.Table.Columns(j).ColumnName
            Next
            ' Data starts under the header row. The range is resized to uppe rows by k columns to
            ' match the array's shape.
            exc.Range("A2").Resize(uppe, k).Value = datas

        Catch ee As Exception
            ' The message is followed by the full exception text.
            MessageBox.Show("数据导出失败!请查看是否已经安装了Excel" & ee.ToString)
        End Try

        ' These lines run after the Try whether or not the export failed, because the Catch does
        ' not rethrow.
        conc.Close()
        conc.Dispose()
    End Sub

    ''' <summary>
    ''' Summary query grouped by item name and unit, with revenue, cost, quantity and discount
    ''' totals for the whole range.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        ' Summary flow: fill the grid with grouped rows, then read four ungrouped totals over the
        ' same range and write them according to the account.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmd1 As New OleDb.OleDbDataAdapter
            cmd1.SelectCommand = New OleDb.OleDbCommand
            cmd1.SelectCommand.Connection = conc


            Dim zongchengben As Decimal
            Dim zongjine, youhuijine, jianshu As Decimal

            Dim ds As New DataSet
            Dim name As String


            Dim newdsc As New zhucebiao

            ' name decides at the end whether cost and profit are written.
            name = newdsc.name

            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            cmd1.SelectCommand.Parameters.Add("@ck", OleDbType.VarWChar).Value = Me.cangku.Text
            cmd1.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = ny
            cmd1.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = nr
            cmd1.SelectCommand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
            cmd1.SelectCommand.Parameters.Add("@shuiwu", OleDbType.Integer).Value = 1

            ' One row per xiangmu and danwei pair. AVG(danjia) is the plain mean of row prices,
            ' not weighted by quantity. A row at 100 with 1 piece and a row at 80 with 3 pieces
            ' give 90, while revenue per piece would be 85.
            cmd1.SelectCommand.CommandText = "select DISTINCT xiangmu as 款式名称,danwei as 单位,sum(shuliang) as 数量,AVG(danjia) as 售价,sum([money]) as 金额 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# GROUP BY xiangmu,danwei"

            ' The grid holds the grouped rows. The totals below are ungrouped SUMs over the same
            ' range, so the revenue box equals the sum of the grid's 金额 column.
            cmd1.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            cmd1.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "#"
            Dim reader As OleDbDataReader

            reader = cmd1.SelectCommand.ExecuteReader

            reader.Read()
            ' A Null revenue sum on an empty range throws into the outer Catch before any box
            ' changes.
            zongjine = reader(0)
            zongjine = FormatNumber(zongjine, 2)
            reader.Close()
            cmd1.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "#"

            Dim mr As OleDbDataReader

            mr = cmd1.SelectCommand.ExecuteReader
            mr.Read()
            ' Cost comes from xiaoshou's chengben column over the same range.
            zongchengben = mr(0)
            mr.Close()
            cmd1.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "#"

            Dim newre As OleDbDataReader
            newre = cmd1.SelectCommand.ExecuteReader

            newre.Read()

            ' There is no inner Try here, so a Null quantity sum also ends in the outer Catch.
            jianshu = newre(0)
            jianshu = FormatNumber(jianshu, 2)
            newre.Close()
            ' The label shows the quantity after the FormatNumber round-trip.
            Label15.Text = CStr(jianshu) & "件"
            cmd1.SelectCommand.CommandText = "select sum(youhui) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "#"

            Dim newrezhe As OleDbDataReader
            newrezhe = cmd1.SelectCommand.ExecuteReader

            newrezhe.Read()
            youhuijine = newrezhe(0)
            youhuijine = FormatNumber(youhuijine, 2)
            newrezhe.Close()

            ' Only "001" gets cost and profit. The revenue box is written for every account.
            If Trim(name) = "001" Then

                TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
                TextBox2.Text = FormatNumber(zongjine, 2) & " 元"

                TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"

            Else
                ' Other accounts see "0" as cost. TextBox3 is not written in this branch.
                TextBox1.Text = "0"
                TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            End If
            ' The discount total reaches every account.
            Label9.Text = "优惠：" & FormatNumber(youhuijine, 2)
            conc.Close()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Size query, optionally narrowed to one exact haoma typed in TextBox8.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Size flow: the grid and every total filter on guige, and also on haoma whenever TextBox8
        ' is not empty.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDb.OleDbDataAdapter
            cmda.SelectCommand = New OleDb.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal
            Dim zongjine As Decimal

            Dim name As String
            name = a.name
            Dim ds As New DataSet
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            cmda.SelectCommand.Parameters.Add("@ck", OleDbType.VarWChar).Value = Me.cangku.Text
            cmda.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = Me.ComboBox2.Text
            cmda.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = ny
            cmda.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = nr
            cmda.SelectCommand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
            ' The outer test picks the column list by account. The inner test on TextBox8 picks
            ' the filter.
            If Trim(name) <> "001" Then
                ' TextBox8 is tested without Trim, so a box holding only spaces takes the
                ' exact-haoma branch.
                If TextBox8.Text = "" Then
                    ' This branch uses the size filter alone: guige must equal ComboBox2's text.
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'"
                Else
                    ' haoma must equal TextBox8's text exactly. Unlike the item-number query,
                    ' there is no % wildcard.
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
                End If
            Else
                If TextBox8.Text = "" Then
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'"
                Else
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
                End If
            End If

            ' Fill leaves the open connection open for the three SUM readers.
            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")
            ' Each total repeats the same TextBox8 test so the sums cover the same rows as the
            ' grid.
            If TextBox8.Text = "" Then
                cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
            End If

            Dim reda2 As OleDbDataReader

            reda2 = cmda.SelectCommand.ExecuteReader
            reda2.Read()
            ' A Null cost sum, when nothing matches, ends in the outer Catch.
            zongchengben = reda2(0)
            reda2.Close()
            If TextBox8.Text = "" Then
                cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
            End If
            Dim reb As OleDbDataReader

            reb = cmda.SelectCommand.ExecuteReader

            reb.Read()
            zongjine = reb(0)
            reb.Close()

            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            Me.TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            ' Profit is revenue minus cost over the rows in the grid.
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            Dim re As OleDbDataReader
            Dim jianshu As Decimal
            If TextBox8.Text = "" Then
                cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & zhuanyi(Me.ComboBox2.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
            End If
            ' A Null quantity sum falls into this Catch and is shown as 0.00件.
            Try

                re = cmda.SelectCommand.ExecuteReader
                re.Read()
                jianshu = re(0)
                re.Close()
            Catch
                jianshu = 0
                re.Close()
            End Try

            Label15.Text = FormatNumber(jianshu, 2) & "件"

            ' The connection is released before the account check.
            conc.Close()
            conc.Dispose()
            ' Overwrites cost and profit for accounts other than "001"; it must stay below the
            ' fill.
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Colour query, optionally narrowed to one exact haoma typed in TextBox8. Each total repeats
    ''' the same test.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' Colour flow: the same as the size query, with yanse from ComboBox3 in place of guige.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDb.OleDbDataAdapter
            cmda.SelectCommand = New OleDb.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal
            Dim zongjine As Decimal

            Dim name As String
            name = a.name
            Dim ds As New DataSet
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            cmda.SelectCommand.Parameters.Add("@ck", OleDbType.VarWChar).Value = Me.cangku.Text
            cmda.SelectCommand.Parameters.Add("@gh", OleDbType.VarWChar).Value = Me.ComboBox2.Text
            cmda.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = ny
            cmda.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = nr
            cmda.SelectCommand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
            If Trim(name) <> "001" Then
                If TextBox8.Text = "" Then
                    ' yanse must equal ComboBox3's text. Without a haoma, every item in that
                    ' colour within the range is listed.
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'"
                Else
                    ' This adds an exact haoma match from TextBox8, as in the size query.
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
                End If
            Else
                If TextBox8.Text = "" Then
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'"
                Else
                    cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
                End If
            End If

            ' The grid is filled before the totals, each of which repeats the TextBox8 test.
            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")
            If TextBox8.Text = "" Then
                cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
            End If

            Dim reda2 As OleDbDataReader

            reda2 = cmda.SelectCommand.ExecuteReader
            reda2.Read()
            ' A Null cost sum, when no row matches, throws into the outer Catch.
            zongchengben = reda2(0)
            reda2.Close()
            If TextBox8.Text = "" Then
                cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
            End If
            Dim reb As OleDbDataReader

            reb = cmda.SelectCommand.ExecuteReader

            reb.Read()
            zongjine = reb(0)
            reb.Close()

            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            Me.TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            ' Profit is revenue minus cost for the same colour rows.
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            Dim re As OleDbDataReader
            Dim jianshu As Decimal
            If TextBox8.Text = "" Then
                cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & zhuanyi(Me.ComboBox3.Text) & "'and haoma='" & zhuanyi(Me.TextBox8.Text) & "'"
            End If
            ' A Null quantity sum is caught here and shown as 0.00件.
            Try

                re = cmda.SelectCommand.ExecuteReader
                re.Read()
                jianshu = re(0)
                re.Close()
            Catch
                jianshu = 0
                re.Close()
            End Try

            Label15.Text = FormatNumber(jianshu, 2) & "件"

            ' The connection is released before the account check.
            conc.Close()
            conc.Dispose()
            ' Hides cost and profit from accounts other than "001" after they were written.
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' Picking a category moves the focus to TextBox8. Setting DataSource during Load can raise
        ' this event as well.
        TextBox8.Focus()
    End Sub


    ''' <summary>
    ''' After a size is picked, the cursor moves to TextBox8 for the optional haoma that Button11
    ''' combines with it.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        TextBox8.Focus()
    End Sub

    ''' <summary>
    ''' After a colour is picked, the cursor moves to TextBox8 for the optional haoma that Button12
    ''' combines with it.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        TextBox8.Focus()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Picking a payment method moves the focus to TextBox8.
        TextBox8.Focus()
    End Sub

    ''' <summary>
    ''' Customer query: exact match of kehu against ComboBox5's text.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        ' Customer flow: fill the grid by exact kehu, then run the cost, revenue and guarded
        ' quantity sums, then do the account check.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDb.OleDbDataAdapter
            cmda.SelectCommand = New OleDb.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal
            Dim zongjine As Decimal


            Dim ds As New DataSet
            Dim name As String
            name = a.name
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            If Trim(name) <> "001" Then
                ' kehu must equal ComboBox5's text exactly, after quote doubling.
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & zhuanyi(Me.ComboBox5.Text) & "'"
            Else
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & zhuanyi(Me.ComboBox5.Text) & "'"

            End If

            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & zhuanyi(Me.ComboBox5.Text) & "'"
            Dim reda2 As OleDbDataReader

            reda2 = cmda.SelectCommand.ExecuteReader
            reda2.Read()
            ' A Null cost sum, when no row matches, ends in the outer Catch.
            zongchengben = reda2(0)
            reda2.Close()

            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & zhuanyi(Me.ComboBox5.Text) & "'"
            Dim reb As OleDbDataReader
            reb = cmda.SelectCommand.ExecuteReader

            reb.Read()
            zongjine = reb(0)
            reb.Close()

            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            Me.TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            Dim re As OleDbDataReader
            Dim jianshu As Decimal
            cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & zhuanyi(Me.ComboBox5.Text) & "'"

            ' A Null quantity sum is caught here and shown as 0.00件.
            Try
                re = cmda.SelectCommand.ExecuteReader
                re.Read()
                jianshu = re(0)
                re.Close()
            Catch
                jianshu = 0
                re.Close()
            End Try

            Label15.Text = FormatNumber(jianshu, 2) & "件"

            conc.Close()
            conc.Dispose()
            ' Must follow the fill so non-"001" accounts see "0" cost and no profit.
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Supplier query: exact match of gongying against ComboBox7's text.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Supplier flow: fill the grid by exact gongying, then run the cost, revenue and guarded
        ' quantity sums, then do the account check.
        Dim conc As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\elbefen.mdb")
        Try
            Dim a As New zhucebiao

            conc.Open()

            Dim cmda As New OleDb.OleDbDataAdapter
            cmda.SelectCommand = New OleDb.OleDbCommand
            cmda.SelectCommand.Connection = conc

            Dim zongchengben As Decimal
            Dim zongjine As Decimal


            Dim name As String
            name = a.name
            Dim ds As New DataSet
            Dim ny, nr As Date
            ny = New DateTime(Me.DateTimePicker1.Value.Year, Me.DateTimePicker1.Value.Month, Me.DateTimePicker1.Value.Day, 0, 0, 1)
            nr = New DateTime(Me.DateTimePicker2.Value.Year, Me.DateTimePicker2.Value.Month, Me.DateTimePicker2.Value.Day, 23, 59, 59)
            cmda.SelectCommand.Parameters.Add("@day", OleDbType.Date).Value = ny
            cmda.SelectCommand.Parameters.Add("@jd", OleDbType.Date).Value = nr
            cmda.SelectCommand.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
            If Trim(name) <> "001" Then
                ' This list adds huohao as the fourth column, and gongying must equal ComboBox7's
                ' text exactly.
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & zhuanyi(Me.ComboBox7.Text) & "'"

            Else
                cmda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & zhuanyi(Me.ComboBox7.Text) & "'"

            End If

            cmda.Fill(ds, "xiaoshou")
            DataGrid1.DataSource = ds.Tables("xiaoshou")

            cmda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & zhuanyi(Me.ComboBox7.Text) & "'"
            Dim reda2 As OleDbDataReader

            reda2 = cmda.SelectCommand.ExecuteReader
            reda2.Read()
            ' A Null cost sum, when no row matches, ends in the outer Catch.
            zongchengben = reda2(0)
            reda2.Close()

            cmda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & zhuanyi(Me.ComboBox7.Text) & "'"
            Dim reb As OleDbDataReader
            reb = cmda.SelectCommand.ExecuteReader

            reb.Read()
            zongjine = reb(0)
            reb.Close()

            TextBox1.Text = FormatNumber(zongchengben, 2) & " 元"
            Me.TextBox2.Text = FormatNumber(zongjine, 2) & " 元"
            TextBox3.Text = FormatNumber(zongjine - zongchengben, 2) & " 元"
            Dim re As OleDbDataReader
            Dim jianshu As Decimal
            cmda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & Format(ny, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(nr, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & zhuanyi(Me.ComboBox7.Text) & "'"

            ' A Null quantity sum is caught here and shown as 0.00件.
            Try
                re = cmda.SelectCommand.ExecuteReader
                re.Read()
                jianshu = re(0)
                re.Close()
            Catch
                jianshu = 0
                re.Close()
            End Try


            Label15.Text = FormatNumber(jianshu, 2) & "件"

            conc.Close()
            conc.Dispose()
            ' Overwrites cost and profit for accounts other than "001"; keep it after the boxes
            ' are filled.
            If Trim(name) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
            conc.Close()
        End Try
    End Sub
End Class
