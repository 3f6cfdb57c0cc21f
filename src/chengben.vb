' Sales report form over the xiaoshou table of a Jet database. Each query button turns the two
' date pickers into a full-day range, fills DataGrid1 with the matching rows, and then runs
' separate sum queries to fill the total boxes and labels. The summed columns are money, chengben
' and shuliang, plus youhui in some handlers. Every handler opens its own OleDb connection and
' builds its SQL by joining date literals and filter text, so the handlers share no connection or
' command state. The trimmed zhucebiao name decides on each call whether the maoli column and the
' cost and difference figures are shown. TextBox2 also feeds the printed report, whose PrintPage
' handler keeps its row lists and page counters in fields between calls, and Button7 copies the
' full-range rows into a new Excel workbook.
Imports System.Data.SqlClient
Public Class chengben
    Inherits System.Windows.Forms.Form
    Dim dsc As New DataSet()
    Dim cmc As New SqlDataAdapter()
    ''' <summary>
    ''' sumcount grows with the lines printed across PrintPage calls and decides whether column
    ''' headings are drawn. i holds the number of rows read by the current PrintPage call.
    ''' </summary>
    Dim sumcount, i, zong As Decimal
    ''' <summary>
    ''' count is the index of the next row to print and survives from one PrintPage call to the
    ''' next. kaishishu is the exclusive end index of the rows on the page being drawn.
    ''' </summary>
    Dim kaishishu, count As Integer
    ''' <summary>
    ''' These parallel lists get one entry per row of the print query, at the same index in each
    ''' list. xiaoshi only gets a 0 per row. The name, unit, guige and kehu lists hold the raw field
    ''' values, and the four amount lists hold Decimals. PrintPage reads them by index and clears
    ''' them all once the last page is done.
    ''' </summary>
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
    ''' Filled at the start of each PrintPage call from TextBox2 and DateTimePicker2, and drawn in
    ''' the page heading.
    ''' </summary>
    Dim pmon, pxiaoshi As String
    ''' <summary>
    ''' Page number drawn at the top of each page. It goes up by one after every page and returns to
    ''' 1 after the last page or whenever the heading branch runs.
    ''' </summary>
    Dim pagenum As Integer = 1
    ''' <summary>
    ''' Makes cangku editable or read-only from the zhucebiao name, then fills six combo boxes with
    ''' the distinct values of one xiaoshou column each. All six fills reuse one adapter and one
    ''' connection; only the command text is swapped between them.
    ''' </summary>
    Private Sub chengben_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cnn As OleDb.OleDbConnection
        Dim ntf As OleDb.OleDbCommand
        Dim dny As OleDb.OleDbDataAdapter
        Dim dsyanse As DataSet
        Dim dsguige As DataSet

        Dim dsleibie As DataSet
        Dim dspinpai As DataSet
        Dim dsgongying As DataSet
        Dim dskehu As DataSet

        Dim onm As String
        Dim za As New zhucebiao


        onm = za.name

        ' Only the name "001", after trimming spaces, leaves cangku editable. Any other name, an
        ' empty one included, makes it read-only.
        If Trim(onm) <> "001" Then
            cangku.ReadOnly = True
        Else
            cangku.ReadOnly = False
        End If
        ' cangku starts as "01". Several handlers bind this text to an @ck parameter.
        cangku.Text = "01"
        ' Every handler in the form opens this same database file with the Jet 4.0 provider.
        cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        cnn.Open()
        ntf = New OleDb.OleDbCommand
        ntf.Connection = cnn
        dny = New OleDb.OleDbDataAdapter
        dny.SelectCommand = New OleDb.OleDbCommand
        dny.SelectCommand.Connection = cnn
        dny.SelectCommand.CommandText = "select DISTINCT pinpai from xiaoshou"
        dspinpai = New DataSet
        ' Fill names the result table "xiaoshou", and the combo is bound to that table with pinpai
        ' as the shown column. DISTINCT gives one entry per value, and an empty result leaves the
        ' combo empty.
        dny.Fill(dspinpai, "xiaoshou")
        ComboBox6.DataSource = dspinpai.Tables("xiaoshou")
        ComboBox6.DisplayMember = "pinpai"

        dny.SelectCommand.CommandText = "select DISTINCT leibie from xiaoshou"
        dsleibie = New DataSet
        dny.Fill(dsleibie, "xiaoshou")
        ComboBox4.DataSource = dsleibie.Tables("xiaoshou")
        ComboBox4.DisplayMember = "leibie"

        dny.SelectCommand.CommandText = "select DISTINCT guige from xiaoshou"
        dsguige = New DataSet
        dny.Fill(dsguige, "xiaoshou")
        ComboBox2.DataSource = dsguige.Tables("xiaoshou")
        ComboBox2.DisplayMember = "guige"
        ' Closing here does not stop the fills below. A DataAdapter opens a closed connection for
        ' the length of Fill and closes it again afterwards.
        cnn.Close()

        dny.SelectCommand.CommandText = "select DISTINCT yanse from xiaoshou"
        dsyanse = New DataSet
        dny.Fill(dsyanse, "xiaoshou")
        ComboBox3.DataSource = dsyanse.Tables("xiaoshou")
        ComboBox3.DisplayMember = "yanse"


        dny.SelectCommand.CommandText = "select DISTINCT gongying from xiaoshou"
        dsgongying = New DataSet
        dny.Fill(dsgongying, "xiaoshou")
        ComboBox7.DataSource = dsgongying.Tables("xiaoshou")
        ComboBox7.DisplayMember = "gongying"

        ' Only the kehu list is sorted. The other lists keep the order in which the database
        ' returns the distinct values.
        dny.SelectCommand.CommandText = "select DISTINCT kehu from xiaoshou order by kehu"
        dskehu = New DataSet
        dny.Fill(dskehu, "xiaoshou")
        ComboBox5.DataSource = dskehu.Tables("xiaoshou")
        ComboBox5.DisplayMember = "kehu"
        cnn.Close()


        cnn.Dispose()
    End Sub

    ''' <summary>
    ''' Lists the rows in the date range whose huohao contains the TextBox8 text, then totals
    ''' chengben, money and shuliang under the same condition. Each total opens its own reader on
    ''' the shared select command, and each reader is closed before the command text is changed and
    ''' run again.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click


        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim tt As OleDb.OleDbDataReader
        Dim zongchengben As Decimal

        Try
            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn

            Dim onm As String
            onm = za.name

            Dim mydataset As New DataSet

            ' The range runs from 00:00:01 on the start picker's day to 23:59:59 on the end
            ' picker's day; any time part the pickers hold is dropped. A row stamped exactly at
            ' midnight at the start of the first day falls outside the range.
            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                               DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)
            sqlda.SelectCommand.Parameters.Add("@day", OleDb.OleDbType.Date).Value = dayone
            sqlda.SelectCommand.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = dayend
            sqlda.SelectCommand.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"

            Dim gh As String
            ' Doubling each single quote keeps the typed value inside one SQL string literal. The
            ' % on both sides makes LIKE match the text anywhere in huohao: typing AB gives
            ' '%AB%', and an empty box gives '%%', which matches every row with a non-null huohao.
            gh = "%" & Replace(Trim(TextBox8.Text), "'", "''") & "%"

            ' The two branches differ only in that the "001" branch adds the maoli column.
            If Trim(onm) <> "001" Then

                ' Dates are embedded as Jet #...# literals in year-month-day order with a 24-hour
                ' time. The grid's amount column is yingshou, while the money total below sums the
                ' money column.
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & gh & "'"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & gh & "'"
            End If
           
            ' Each click binds the grid to a new table, replacing any earlier result.
            sqlda.Fill(mydataset, "xiaoshou")

            DataGrid1.DataSource = mydataset.Tables("xiaoshou")

            ' Each sum query repeats the grid's WHERE clause, so the totals cover the same rows
            ' the grid shows.
            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & gh & "'"

            tt = sqlda.SelectCommand.ExecuteReader
            tt.Read()

            ' When no row matches, sum returns Null and assigning it to a Decimal throws. Control
            ' then jumps to the outer Catch, with the grid already filled and the total boxes left
            ' as they were.
            zongchengben = tt(0)

            tt.Close()


            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & gh & "'"
            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader

            r.Read()

            Dim zongjine As Decimal
            zongjine = r(0)
            r.Close()


            ' FormatNumber follows the regional number settings; with two decimals and a comma
            ' separator, 1234.5 is shown as 1,234.50 before the unit text.
            TextBox1.Text = FormatNumber(zongchengben) & " 元"
            TextBox2.Text = FormatNumber(zongjine) & " 元"

            ' The difference is the money total minus the chengben total: 1500 and 1000 give 500.
            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"


            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and huohao like '" & gh & "'"

            Dim jj As OleDb.OleDbDataReader
            Dim jianshu As Decimal
            ' This inner Try turns a failing shuliang sum, such as a Null when every matched
            ' shuliang is Null, into a count of 0, so the label is still updated.
            Try
                jj = sqlda.SelectCommand.ExecuteReader
                jj.Read()

                jianshu = jj(0)
                jj.Close()
            Catch
                jianshu = 0
                jj.Close()
            End Try
            Label15.Text = FormatNumber(jianshu) & "件"

            cnn.Close()
            cnn.Dispose()

            ' For any name other than "001", the cost and the difference written above are
            ' overwritten once the connection is closed. Only the money total and the count stay
            ' visible, and Label9 is emptied.
            If Trim(onm) <> "001" Then
                TextBox1.Text = "0"

                TextBox3.Text = ""
                Label9.Text = ""

            End If

        Catch ex As Exception
            ' Any failure shows the message with the full exception text, then closes the
            ' connection if it was created.
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Shows every row in the date range, ordered by id, and totals money, chengben, shuliang and
    ''' youhui over the same range. No filter control is read.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click


        Dim sqlda As OleDb.OleDbDataAdapter
        Dim cnn As OleDb.OleDbConnection
        Dim aa, bb As OleDb.OleDbDataReader
        Dim cc As String
        Dim kk As OleDb.OleDbDataReader
        Dim zongjine As Decimal
        Dim ds As DataSet
        Dim zongchengben As Decimal
        Dim jianshu As Integer
        Dim youhuijine As Decimal

        Try

            Dim za As New zhucebiao


            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn
            ds = New DataSet
            Dim n As New zhucebiao

            cc = n.name

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                               DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)
            sqlda.SelectCommand.Parameters.Add("@ck", OleDb.OleDbType.VarWChar).Value = cangku.Text


            ' Both branches build the same query text, so cc only affects which total boxes are
            ' filled further down.
            If Trim(cc) = "001" Then


                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,fangshi as 付款方式,leibie as 类别,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,fangshi as 付款方式,leibie as 类别,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"

            End If
            sqlda.Fill(ds, "xiaoshou")

            DataGrid1.DataSource = ds.Tables("xiaoshou")

            ' These totals have no filter beyond the date range and so match the grid rows.
            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"


            aa = sqlda.SelectCommand.ExecuteReader

            aa.Read()

            zongjine = aa(0)

            ' Storing the FormatNumber string back in the Decimal rounds the total to the regional
            ' number of decimals; with two decimals, 12.346 becomes 12.35.
            zongjine = FormatNumber(zongjine)

            aa.Close()

            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"


            bb = sqlda.SelectCommand.ExecuteReader

            bb.Read()

            zongchengben = bb(0)

            bb.Close()

            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"

            kk = sqlda.SelectCommand.ExecuteReader

            kk.Read()

            ' jianshu is an Integer in this handler, so a fractional shuliang sum is rounded to a
            ' whole number before it is shown.
            jianshu = kk(0)

            kk.Close()
            Label15.Text = "共：" & jianshu & "件"
            ' A Null youhui sum throws on the Decimal assignment below and ends in the outer
            ' Catch, after the count label has already been set.
            sqlda.SelectCommand.CommandText = "select sum(youhui) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "#and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"

            Dim yy As OleDb.OleDbDataReader

            yy = sqlda.SelectCommand.ExecuteReader

            yy.Read()

            youhuijine = yy(0)
            youhuijine = FormatNumber(youhuijine)
            yy.Close()


            ' Only the name "001" gets the chengben total and the difference. Other names get "0"
            ' in TextBox1 and the money total in TextBox2, and this branch leaves TextBox3
            ' unwritten.
            If Trim(cc) = "001" Then

                TextBox1.Text = FormatNumber(zongchengben) & " 元"
                TextBox2.Text = FormatNumber(zongjine) & " 元"
                TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"
            Else
                TextBox1.Text = "0"
                TextBox2.Text = FormatNumber(zongjine) & " 元"

            End If
            ' The youhui total is shown whatever the name is.
            Label9.Text = "优惠：" & FormatNumber(youhuijine)
            cnn.Close()

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the huohao search, but the filter is an exact leibie match on the ComboBox4
    ''' text. The grid query and every sum use the identical condition.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim tt As OleDb.OleDbDataReader
        Dim zongchengben As Decimal

        Try
            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn
            Dim mydataset As New DataSet

            Dim onm As String

            onm = za.name

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                               DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)

            If Trim(onm) <> "001" Then

                ' The edit text of the combo is used, so a typed value that is not in the list is
                ' searched exactly as typed. Doubling the quotes keeps it one string literal.
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                    Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & Replace(ComboBox4.Text, "'", "''") & "'"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                    Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & Replace(ComboBox4.Text, "'", "''") & "'"

            End If

            sqlda.Fill(mydataset, "xiaoshou")

            DataGrid1.DataSource = mydataset.Tables("xiaoshou")

            ' A Null chengben sum throws here and ends in the outer Catch, before any total box is
            ' written.
            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & Replace(ComboBox4.Text, "'", "''") & "'"

            tt = sqlda.SelectCommand.ExecuteReader
            tt.Read()

            zongchengben = tt(0)

            tt.Close()



            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & Replace(ComboBox4.Text, "'", "''") & "'"
            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader

            r.Read()

            Dim zongjine As Decimal
            zongjine = r(0)
            r.Close()


            TextBox1.Text = FormatNumber(zongchengben) & " 元"
            TextBox2.Text = FormatNumber(zongjine) & " 元"

            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"

            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and leibie='" & Replace(ComboBox4.Text, "'", "''") & "'"
            Dim rs As OleDb.OleDbDataReader
            Dim jianshu As Decimal
            ' A Null shuliang sum gives a count of 0 instead of ending the handler.
            Try

                rs = sqlda.SelectCommand.ExecuteReader

                rs.Read()

                jianshu = rs(0)

                rs.Close()

            Catch

                jianshu = 0
                rs.Close()
            End Try

            Label15.Text = FormatNumber(jianshu) & "件"


            cnn.Close()
            cnn.Dispose()

            ' As in the other filtered searches, other names lose the cost and difference only
            ' after they have been written and the connection closed.
            If Trim(onm) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Lists the rows in the range with an id column and totals money from xiaoshou. The cost total
    ''' is taken from the money column of the chengben table instead of xiaoshou's chengben column,
    ''' and no count is computed.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim pp1, pp2 As DateTime
        Dim shuihuo As String
        Dim qr As OleDb.OleDbDataReader
        Dim zongchengben As Decimal
        Dim mydataset As DataSet
        Dim zongjine As Decimal


        Try

            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn
            mydataset = New DataSet

            pp1 = New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                             DateTimePicker1.Value.Day, 0, 0, 1)
            pp2 = New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                             DateTimePicker2.Value.Day, 23, 59, 59)



            ' OleDb binds parameters in the order they are added, not by name, so @day and @jd are
            ' added in the same order as they appear in the query text.
            sqlda.SelectCommand.Parameters.Add("@day", OleDb.OleDbType.Date).Value = pp1
            sqlda.SelectCommand.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = pp2
            sqlda.SelectCommand.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"

            ' This handler uses shijian > @day, so the start bound of 00:00:01 is itself excluded,
            ' unlike the >= used by the other handlers.
            sqlda.SelectCommand.CommandText = "select id as 记录号,shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,shuliang as 数量,danjia as 单价,yingshou as 金额,zhiban as 值班 from xiaoshou where shijian>@day and shijian<=@jd"
            sqlda.Fill(mydataset, "xiaoshou")

            DataGrid1.DataSource = mydataset.Tables("xiaoshou")

            ' The same parameters are reused by every command text set on this select command.
            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>@day and shijian<=@jd"
            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader
            r.Read()
            zongjine = r(0)
            zongjine = FormatNumber(zongjine)
            r.Close()

            ' The cost total sums money in the chengben table over the same range. If no row there
            ' matches, the Null result throws on the next Decimal assignment.
            sqlda.SelectCommand.CommandText = "select sum([money]) from chengben where shijian>@day and shijian<=@jd"
            qr = sqlda.SelectCommand.ExecuteReader
            qr.Read()
            zongchengben = qr(0)
            qr.Close()


            Dim ggh As New zhucebiao
            shuihuo = ggh.name
            ' Only the name "001" sees the cost total. For other names TextBox1 is emptied, and
            ' TextBox3 is not touched by this handler.
            If Trim(shuihuo) = "001" Then
                TextBox1.Text = FormatNumber(zongchengben) & " 元"
                TextBox2.Text = FormatNumber(zongjine) & " 元"
            Else
                TextBox1.Text = ""
                TextBox2.Text = FormatNumber(zongjine) & " 元"
            End If

            cnn.Close()

        Catch ex As Exception
            ' Unlike the button handlers, this message leaves out the exception text.
            MessageBox.Show("缺少数据")
            If cnn IsNot Nothing Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Each call reads the date-range rows again into the field lists and draws up to 41 of them,
    ''' starting at count. HasMorePages stays set while rows remain. count, sumcount and pagenum
    ''' carry the position between calls and return to their starting values once the last page is
    ''' drawn.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage


        Dim topMargin, linewidth, xpos, bottomMargin As Single
        ' All columns are placed at fixed offsets from xpos, which lies 30 units left of the
        ' margin.
        xpos = e.MarginBounds.Left - 30
        Dim linesperpage As Single = 0

        topMargin = e.MarginBounds.Top - 2
        bottomMargin = e.MarginBounds.Height
        Dim linecount As Integer = 0
        ' The 10-point font is used for the heading and for row spacing, and the 9-point font for
        ' the column titles and row text.
        Dim printFont As New Font("Arial", 10)
        Dim printFont1 As New Font("Arial", 9)
        linesperpage = e.MarginBounds.Height / printFont.GetHeight(e.Graphics)
        linewidth = e.MarginBounds.Width - 80

        Dim line As String
        line = ""
        ' line is a dash separator as many characters long as linewidth. A 650-unit margin width
        ' gives linewidth = 570, so 570 dashes.
        line = line.PadRight(CInt(linewidth), "-"c)


        Dim adoDataConn As OleDb.OleDbConnection
        adoDataConn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        adoDataConn.Open()
        Dim cmm As New OleDb.OleDbCommand

        cmm.Connection = adoDataConn
        ' The heading total is whatever TextBox2 shows at print time. It reflects the last query
        ' run and is not recomputed here.
        pmon = TextBox2.Text
        pxiaoshi = DateTimePicker2.Value.ToString()

        Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                            DateTimePicker1.Value.Day, 0, 0, 1)
        Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                             DateTimePicker2.Value.Day, 23, 59, 59)

        ' These parameters bind by position, so @day and @jd fill the two placeholders of the
        ' query below, in that order.
        cmm.Parameters.Add("@day", OleDb.OleDbType.Date).Value = dayone
        cmm.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = dayend
        cmm.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"


        ' The heading has the title with the end picker's value, the total at the left and, on a
        ' second line, the page number.
        e.Graphics.DrawString("销售报表 时间：" + pxiaoshi, printFont, Brushes.Black, xpos + 300, 20)
        e.Graphics.DrawString("总金额： " + pmon, printFont, Brushes.Black, xpos + 50, 20)
        e.Graphics.DrawString("页号  " & pagenum, printFont, Brushes.Black, xpos + 650, 40)
        ' Column titles are drawn only while sumcount is below 43. sumcount is 0 on the first page
        ' and grows by the rows drawn plus 2, so a full first page of 41 rows brings it to 43 and
        ' later pages get no titles.
        If sumcount < 43 Then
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
        ' The end bound here is a strict shijian < @jd, unlike the <= used by the grid queries.
        ' Field 0, shijian, is read but not stored.
        cmm.CommandText = "select shijian,xiangmu,danwei,guige,shuliang,danjia,yingshou,youhui,kehu from xiaoshou where shijian>=@day and shijian<@jd"

        Dim dreader As OleDb.OleDbDataReader = cmm.ExecuteReader
        ' i is counted from 0 on every call, so it ends up as the number of rows this query
        ' returned.
        i = 0
        While dreader.Read
            xiaoshi.Add(0)
            i = i + 1
            armingcheng.Add(dreader(1))

            ardanwei.Add(dreader(2))
            arguige.Add(dreader(3))

            ' CDec converts the amount fields as they are read, so the drawing loop works with
            ' Decimal values.
            arshuliang.Add(CDec(dreader(4)))
            ardanjia.Add(CDec(dreader(5)))
            armoney.Add(CDec(dreader(6)))
            aryouhui.Add(CDec(dreader(7)))
            arkehu.Add(dreader(8))
        End While

        dreader.Close()

        ' A page holds at most 41 rows. With 100 rows, count is 0, 41 and 82 on the three calls,
        ' giving rows 0–40, 41–81 and 82–99; the third call takes the Else branch because 100 − 82
        ' = 18.
        If i - count > 41 Then
            kaishishu = count + 41

        Else
            kaishishu = i
        End If

        ' The loop draws rows count through kaishishu − 1 and advances count once per row, so on
        ' exit count points at the first row of the next page.
        For x As Integer = count To kaishishu - 1

            Dim ypos As Single
            ' Rows step down by 1.5 line heights of the 10-point font from topMargin. With a
            ' 16-unit line height, the fifth row (linecount = 4) sits 96 below topMargin.
            ypos = topMargin + ((linecount) * printFont.GetHeight(e.Graphics) * 1.5)
            ' Each text column uses the same ypos, so a long value can run into the next column's
            ' start.
            e.Graphics.DrawString(CStr(armingcheng(x)), printFont1, Brushes.Black, xpos + 50, ypos, New StringFormat())

            e.Graphics.DrawString(CStr(ardanwei(x)), printFont1, Brushes.Black, xpos + 130, ypos, New StringFormat())
            e.Graphics.DrawString(CStr(arguige(x)), printFont1, Brushes.Black, xpos + 180, ypos, New StringFormat())
            e.Graphics.DrawString(FormatNumber(arshuliang(x)), printFont1, Brushes.Black, xpos + 280, ypos, New StringFormat())
            e.Graphics.DrawString(FormatNumber(ardanjia(x)), printFont1, Brushes.Black, xpos + 360, ypos, New StringFormat())

            e.Graphics.DrawString(FormatNumber(armoney(x)), printFont1, Brushes.Black, xpos + 450, ypos, New StringFormat())
            e.Graphics.DrawString(FormatNumber(aryouhui(x)), printFont1, Brushes.Black, xpos + 550, ypos, New StringFormat())
            e.Graphics.DrawString(CStr(arkehu(x)), printFont1, Brushes.Black, xpos + 620, ypos, New StringFormat())

            ' A dash line is drawn 10 units below each row's text as the row separator.
            e.Graphics.DrawString(line, printFont1, Brushes.Black, xpos + 30, ypos + 10)


            count += 1
            linecount += 1
        Next
        ' While HasMorePages is true, the printing system calls this handler again for the next
        ' page.
        e.HasMorePages = count < i
        ' Adding the rows drawn plus 2 is what moves sumcount to 43 after a full first page and
        ' turns off the column titles.
        sumcount = sumcount + linecount + 2
        pagenum = pagenum + 1
        ' The lists are cleared, and the page state reset, after the last page. While rows remain
        ' they are kept, so the next call can continue from count.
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
            count = 0
            sumcount = 0
            pagenum = 1
        End If


        ' The connection is opened and closed within each page call.
        adoDataConn.Close()

    End Sub

    ''' <summary>
    ''' Filters by an fangshi value equal to the ComboBox1 text, and totals money and chengben for
    ''' it. No shuliang count is computed, so Label15 keeps whatever it showed before.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Dim zifu As DataGridCell = New DataGridCell

        zifu = DataGrid1.CurrentCell

        Dim zf As String
        zf = ComboBox1.Text

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim r As OleDb.OleDbDataReader
        Dim bb As OleDb.OleDbDataReader
        Dim cc As String
        Dim zongjine, zongchengben As Decimal

        Try


            Dim za As New zhucebiao


            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn
            Dim mydataset As New DataSet

            cc = za.name

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                                DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)

            ' The "001" branch adds the maoli column. Both branches show kehu first and use
            ' yingshou as the amount column.
            If Trim(cc) <> "001" Then
                sqlda.SelectCommand.CommandText = "select  shijian AS 时间,kehu as 客户备注,haoma as 条码,xiangmu as 款式名称,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额 from xiaoshou where shijian>=#" & _
               Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & Replace(ComboBox1.Text, "'", "''") & "'"
            Else
                sqlda.SelectCommand.CommandText = "select  shijian AS 时间,kehu as 客户备注,haoma as 条码,xiangmu as 款式名称,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利 from xiaoshou where shijian>=#" & _
             Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & Replace(ComboBox1.Text, "'", "''") & "'"

            End If
            sqlda.Fill(mydataset, "xiaoshou")

            DataGrid1.DataSource = mydataset.Tables("xiaoshou")


            ' A Null money sum throws on the next Decimal assignment and ends in the outer Catch
            ' before TextBox2 is written.
            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & Replace(ComboBox1.Text, "'", "''") & "'"

            r = sqlda.SelectCommand.ExecuteReader
            r.Read()

            zongjine = r(0)
            r.Close()

            TextBox2.Text = FormatNumber(zongjine) & " 元"


            ' The chengben sum uses the same fangshi condition, so the difference below compares
            ' totals over the same rows.
            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
               Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and fangshi='" & Replace(ComboBox1.Text, "'", "''") & "'"

            bb = sqlda.SelectCommand.ExecuteReader

            bb.Read()

            zongchengben = bb(0)

            bb.Close()


            TextBox1.Text = FormatNumber(zongchengben) & " 元"


            ' With a money total of 800 and a chengben total of 650, TextBox3 shows 150 before the
            ' name check below.
            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"


            cnn.Close()

            ' For names other than "001", the cost and difference are replaced after the
            ' connection is closed.
            If Trim(cc) <> "001" Then
                TextBox1.Text = "0"

                TextBox3.Text = ""

                Label9.Text = ""

            End If

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the leibie search, filtered by an exact pinpai match on the ComboBox6 text.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim tt As OleDb.OleDbDataReader
        Dim zongchengben As Decimal

        Try
            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn

            Dim mydataset As New DataSet

            Dim onm As String
            onm = za.name

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                               DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)


            ' Only the "001" branch adds maoli. Both branches show money as the amount column,
            ' which is the column summed below.
            If Trim(onm) <> "001" Then
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                  Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & Replace(ComboBox6.Text, "'", "''") & "'"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                  Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & Replace(ComboBox6.Text, "'", "''") & "'"


            End If

            sqlda.Fill(mydataset, "xiaoshou")

            DataGrid1.DataSource = mydataset.Tables("xiaoshou")


            ' The chengben, money and shuliang sums share the grid's condition.
            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & Replace(ComboBox6.Text, "'", "''") & "'"

            tt = sqlda.SelectCommand.ExecuteReader
            tt.Read()

            zongchengben = tt(0)

            tt.Close()




            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & Replace(ComboBox6.Text, "'", "''") & "'"

            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader
            r.Read()
            Dim zongjine As Decimal
            zongjine = r(0)
            r.Close()


            TextBox1.Text = FormatNumber(zongchengben) & " 元"
            TextBox2.Text = FormatNumber(zongjine) & " 元"

            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"


            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and pinpai='" & Replace(ComboBox6.Text, "'", "''") & "'"

            Dim rs As OleDb.OleDbDataReader
            Dim jianshu As Decimal

            ' A Null shuliang sum gives a count of 0 instead of ending the handler.
            Try
                rs = sqlda.SelectCommand.ExecuteReader
                rs.Read()
                jianshu = rs(0)
                rs.Close()
            Catch
                jianshu = 0
                rs.Close()
            End Try

            Label15.Text = FormatNumber(jianshu) & "件"


            cnn.Close()
            cnn.Dispose()

            ' Other names keep only the money total and the count.
            If Trim(onm) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Filters by a yingyeyuan value equal to the TextBox4 text and totals money, shuliang and
    ''' youhui. It computes no chengben, so the cost and difference boxes are emptied.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim tt As OleDb.OleDbDataReader
        Dim jianshu, zongjine As Decimal
        Dim r As OleDb.OleDbDataReader
        Dim cc As String

        Try

            Dim za As New zhucebiao


            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")

            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand

            sqlda.SelectCommand.Connection = cnn
            ds = New DataSet

            cc = za.name


            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                                 DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                 DateTimePicker2.Value.Day, 23, 59, 59)

          
            ' Both branches build the same query text.
            If Trim(cc) <> "001" Then

                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格型号,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,yingyeyuan as 售货员,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                   Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & Replace(TextBox4.Text, "'", "''") & "'"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格型号,shuliang as 数量,danjia as 售价,[money] as 金额,youhui as 优惠,yingyeyuan as 售货员,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                  Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & Replace(TextBox4.Text, "'", "''") & "'"
            End If
            sqlda.Fill(ds, "xiaoshou")

            DataGrid1.DataSource = ds.Tables("xiaoshou")


            ' A Null money sum, as when no row matches, throws and ends in the outer Catch with
            ' the grid already filled.
            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & Replace(TextBox4.Text, "'", "''") & "'"
            tt = sqlda.SelectCommand.ExecuteReader

            tt.Read()

            zongjine = tt(0)

            tt.Close()

            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & Replace(TextBox4.Text, "'", "''") & "'"

            r = sqlda.SelectCommand.ExecuteReader
            r.Read()

            jianshu = r(0)
            ' Passing jianshu through FormatNumber and back to Decimal rounds it to the regional
            ' number of decimals before it is joined to the label text.
            jianshu = FormatNumber(jianshu)

            r.Close()

            sqlda.SelectCommand.CommandText = "select sum(youhui) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yingyeyuan='" & Replace(TextBox4.Text, "'", "''") & "'"
            Dim youhuijine As Decimal
            Dim hj As OleDb.OleDbDataReader

            hj = sqlda.SelectCommand.ExecuteReader

            hj.Read()
            youhuijine = hj(0)

            ' The youhui total is rounded the same way, and formatted again when it is shown.
            youhuijine = FormatNumber(youhuijine)
            hj.Close()
            Label15.Text = jianshu & "件"
            TextBox2.Text = FormatNumber(zongjine) & " 元"


            ' These three are emptied for every name. The non-"001" branch then puts "0" in
            ' TextBox1, and Label9 is rewritten with the youhui total.
            TextBox3.Text = ""
            TextBox1.Text = ""
            Label9.Text = ""

            cnn.Close()
            cnn.Dispose()

            If Trim(cc) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""

            End If
            ' The youhui total is shown whatever the name is.
            Label9.Text = "优惠：" & FormatNumber(youhuijine)

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Exports the full-range rows, ordered by id, to a new Excel workbook through COM. The grid is
    ''' not changed.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim cnn As OleDb.OleDbConnection
        Dim ds As DataSet

        Dim d1, d2 As New DateTime
        Dim mls As String

        Dim za As New zhucebiao


        ' The connection is opened before the Try, so the Catch blocks below do not cover errors
        ' raised while opening it.
        cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        cnn.Open()
        sqlda = New OleDb.OleDbDataAdapter
        sqlda.SelectCommand = New OleDb.OleDbCommand
        sqlda.SelectCommand.Connection = cnn
        ds = New DataSet
        Dim n As New zhucebiao
        mls = n.name
        Dim cs As Integer
        Dim rs As Integer
        Dim vv(,) As String
        Dim curView As DataView
        Dim xlrow As Integer
        Dim xlcus As Integer
        Dim excapp As Excel.Application
        Dim cols As Integer

        Try

            d1 = New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                                 DateTimePicker1.Value.Day, 0, 0, 1)
            d2 = New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                 DateTimePicker2.Value.Day, 23, 59, 59)

            sqlda.SelectCommand.Parameters.Add("@ck", OleDb.OleDbType.VarWChar).Value = cangku.Text
            sqlda.SelectCommand.Parameters.Add("@day", OleDb.OleDbType.Date).Value = d1
            sqlda.SelectCommand.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = d2
            sqlda.SelectCommand.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"
            sqlda.SelectCommand.Parameters.Add("@shuiwu", OleDb.OleDbType.Integer).Value = 1


            ' The name "001" gets the maoli column in the export. Other names get the same columns
            ' without it.
            If Trim(mls) = "001" Then

                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,fangshi as 付款方式,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & _
                  Format(d1, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(d2, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,fangshi as 付款方式,yingyeyuan as 营业员 from xiaoshou where shijian>=#" & _
                  Format(d1, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(d2, "yyyy-MM-dd HH:mm:ss") & "# ORDER BY id"

            End If
            ' This single Fill supplies all exported data. No totals are computed in this handler.
            sqlda.Fill(ds, "xiaoshou")

            Try

                ' curView is replaced straight away by the table's DefaultView, and only its Table
                ' is read, so rows come out in the order Fill loaded them.
                curView = New DataView
                curView = ds.Tables("xiaoshou").DefaultView
                rs = curView.Table.Rows.Count
                cs = curView.Table.Columns.Count
                ' vv has zero-based bounds sized to the table, so 10 rows of 12 columns give vv(9,
                ' 11).
                ReDim vv(rs - 1, cs - 1)
                ' ApplicationClass starts an Excel instance through COM interop. Any failure from
                ' here on shows the export message in the inner Catch.
                excapp = New Excel.ApplicationClass

                For xlrow = 0 To rs - 1
                    For xlcus = 0 To cs - 1
                        ' Null cells are skipped, leaving Nothing in that array slot.
                        If curView.Table.Rows(xlrow)(xlcus) Is DBNull.Value Then
                        Else
                            ' vv is a String array, so every other value is converted to text as
                            ' it is stored.
                            vv(xlrow, xlcus) = curView.Table.Rows(xlrow)(xlcus)
                        End If
                    Next
                Next

                ' Workbooks.Add creates a new workbook, and the Cells and Range calls below then
                ' target its active sheet.
                excapp.Application.Workbooks.Add(True)
                ' The Excel window appears before any cell has been filled.
                excapp.Visible = True
                For cols = 0 To cs - 1
                    ' Row 1 gets the column names, which are the aliases from the SELECT list.
                    excapp.Cells(1, cols + 1) = _
                    curView.Table.Columns(cols).ColumnName
                Next
                ' The whole array is written in one assignment starting at A2, just below the
                ' titles. Resize(rs, cs) gives the target range the same shape as vv.
                excapp.Range("A2").Resize(rs, cs).Value = vv

            Catch ex As Exception
                ' An export failure is reported here and still leads on to closing the connection
                ' below.
                MessageBox.Show("数据导出失败!请查看是否已经安装了Excel" & ex.ToString)
            End Try

            cnn.Close()
            cnn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Groups the range by xiangmu and danwei and shows, for each group, the summed shuliang, the
    ''' average danjia and the summed money. It then shows the same overall totals as the full-range
    ''' listing.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim ds As DataSet
        Dim tt, pp As OleDb.OleDbDataReader
        Dim zongchengben, zongjine, jianshu, youhuijine As Decimal
        Dim aa, bb As OleDb.OleDbDataReader
        Dim cc As String

        Try
            Dim za As New zhucebiao


            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")

            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn
            ds = New DataSet
            Dim n As New zhucebiao

            cc = n.name


            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                                 DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)
            sqlda.SelectCommand.Parameters.Add("@ck", OleDb.OleDbType.VarWChar).Value = cangku.Text
            sqlda.SelectCommand.Parameters.Add("@day", OleDb.OleDbType.Date).Value = dayone
            sqlda.SelectCommand.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = dayend
            sqlda.SelectCommand.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"
            sqlda.SelectCommand.Parameters.Add("@shuiwu", OleDb.OleDbType.Integer).Value = 1


            ' AVG(danjia) is a plain average over the group's rows and is not weighted by
            ' shuliang: rows priced 10 and 20 give 15 whatever their quantities.
            sqlda.SelectCommand.CommandText = "select DISTINCT xiangmu as 款式名称,danwei as 单位,sum(shuliang) as 数量,AVG(danjia) as 售价,sum([money]) as 金额 from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# GROUP BY xiangmu,danwei"


            sqlda.Fill(ds, "xiaoshou")


            DataGrid1.DataSource = ds.Tables("xiaoshou")


            ' The overall totals are taken over all rows in the range, not from the grouped rows.
            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"


            tt = sqlda.SelectCommand.ExecuteReader

            tt.Read()

            zongjine = tt(0)

            ' The money total is rounded to the regional number of decimals by the FormatNumber
            ' round trip.
            zongjine = FormatNumber(zongjine)

            tt.Close()


            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"


            pp = sqlda.SelectCommand.ExecuteReader

            pp.Read()

            zongchengben = pp(0)

            pp.Close()


            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"


            aa = sqlda.SelectCommand.ExecuteReader

            aa.Read()

            jianshu = aa(0)
            ' The count is rounded the same way before it is joined to the label text.
            jianshu = FormatNumber(jianshu)
            aa.Close()

            Label15.Text = jianshu & "件"

            sqlda.SelectCommand.CommandText = "select sum(youhui) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "#"


            bb = sqlda.SelectCommand.ExecuteReader

            bb.Read()

            youhuijine = bb(0)
            youhuijine = FormatNumber(youhuijine)
            bb.Close()

            ' Only the name "001" gets the chengben total and the difference. This branch leaves
            ' TextBox3 unwritten for other names.
            If Trim(cc) = "001" Then
                TextBox1.Text = FormatNumber(zongchengben) & " 元"
                TextBox2.Text = FormatNumber(zongjine) & " 元"
                TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"

            Else
                TextBox1.Text = "0"

                TextBox2.Text = FormatNumber(zongjine) & " 元"
            End If
            ' The youhui total is shown whatever the name is.
            Label9.Text = "优惠：" & FormatNumber(youhuijine)


            cnn.Close()

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Lists the rows with a guige value equal to the ComboBox2 text and, when TextBox8 is not
    ''' empty, also an equal haoma. It totals chengben, money and shuliang under the same condition.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim tt As OleDb.OleDbDataReader
        Dim zongchengben As Decimal

        Try

            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn
            Dim onm As String
            onm = za.name
            Dim mydataset As New DataSet

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                               DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)
            sqlda.SelectCommand.Parameters.Add("@ck", OleDb.OleDbType.VarWChar).Value = cangku.Text
            sqlda.SelectCommand.Parameters.Add("@gh", OleDb.OleDbType.VarWChar).Value = ComboBox2.Text
            sqlda.SelectCommand.Parameters.Add("@day", OleDb.OleDbType.Date).Value = dayone
            sqlda.SelectCommand.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = dayend
            sqlda.SelectCommand.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"

            ' The outer test picks the column list (maoli only for "001"). The inner test picks
            ' the condition.
            If Trim(onm) <> "001" Then

                ' An empty TextBox8 searches by guige alone. Otherwise haoma must equal the
                ' TextBox8 text exactly, with no wildcards, unlike the huohao search.
                If TextBox8.Text = "" Then

                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                     Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'"

                Else
                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                                 Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"

                End If

            Else

                If TextBox8.Text = "" Then

                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                     Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'"

                Else

                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                     Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"

                End If

            End If
            sqlda.Fill(mydataset, "xiaoshou")
            DataGrid1.DataSource = mydataset.Tables("xiaoshou")


            ' Each sum makes the same TextBox8 test, so its total covers exactly the rows in the
            ' grid.
            If TextBox8.Text = "" Then
                sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                 Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'"
            Else

                sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"
            End If
            tt = sqlda.SelectCommand.ExecuteReader
            tt.Read()

            zongchengben = tt(0)

            tt.Close()


            If TextBox8.Text = "" Then
                sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
               Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'"
            Else

                sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                   Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"
            End If
            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader
            r.Read()
            Dim zongjine As Decimal
            zongjine = r(0)
            r.Close()

            TextBox1.Text = FormatNumber(zongchengben) & " 元"
            TextBox2.Text = FormatNumber(zongjine) & " 元"

            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"

            If TextBox8.Text = "" Then
                sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
              Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'"
            Else
                sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                  Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and guige='" & Replace(ComboBox2.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"
            End If
            Dim rs As OleDb.OleDbDataReader
            Dim jianshu As Decimal
            ' A Null shuliang sum gives a count of 0 instead of ending the handler.
            Try
                rs = sqlda.SelectCommand.ExecuteReader
                rs.Read()
                jianshu = rs(0)
                rs.Close()
            Catch
                jianshu = 0
                rs.Close()
            End Try
            Label15.Text = FormatNumber(jianshu) & "件"
            cnn.Close()
            cnn.Dispose()

            ' Other names keep only the money total and the count.
            If Trim(onm) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Same flow as the guige search, but the first condition is a yanse value equal to the
    ''' ComboBox3 text. The optional haoma match from TextBox8 works the same way.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim tt As OleDb.OleDbDataReader
        Dim zongchengben As Decimal

        Try
            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn

            Dim onm As String

            onm = za.name
            Dim mydataset As New DataSet

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                                DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)
            sqlda.SelectCommand.Parameters.Add("@ck", OleDb.OleDbType.VarWChar).Value = cangku.Text
            sqlda.SelectCommand.Parameters.Add("@gh", OleDb.OleDbType.VarWChar).Value = ComboBox2.Text
            sqlda.SelectCommand.Parameters.Add("@day", OleDb.OleDbType.Date).Value = dayone
            sqlda.SelectCommand.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = dayend
            sqlda.SelectCommand.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"


            ' The outer test picks the column list (maoli only for "001"). The inner test decides
            ' whether haoma is added to the condition.
            If Trim(onm) <> "001" Then

                If TextBox8.Text = "" Then
                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                              Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'"
                Else
                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                             Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"


                End If

            Else

                If TextBox8.Text = "" Then
                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                                 Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'"

                Else
                    sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                             Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"


                End If
            End If
            sqlda.Fill(mydataset, "xiaoshou")
            DataGrid1.DataSource = mydataset.Tables("xiaoshou")

            ' The sums repeat the TextBox8 test, so the totals match the grid rows.
            If TextBox8.Text = "" Then
                sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                 Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'"
            Else

                sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"
            End If
            tt = sqlda.SelectCommand.ExecuteReader
            tt.Read()

            zongchengben = tt(0)

            tt.Close()


            If TextBox8.Text = "" Then

                sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                       Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'"

            Else
                sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                     Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"
            End If
            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader
            r.Read()
            Dim zongjine As Decimal
            zongjine = r(0)
            r.Close()


            TextBox1.Text = FormatNumber(zongchengben) & " 元"
            TextBox2.Text = FormatNumber(zongjine) & " 元"

            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"


            If TextBox8.Text = "" Then
                sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
              Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'"
            Else

                sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                   Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and yanse='" & Replace(ComboBox3.Text, "'", "''") & "'and haoma='" & Replace(TextBox8.Text, "'", "''") & "'"

            End If
            Dim rs As OleDb.OleDbDataReader
            Dim jianshu As Decimal
            ' A Null shuliang sum gives a count of 0 instead of ending the handler.
            Try
                rs = sqlda.SelectCommand.ExecuteReader
                rs.Read()
                jianshu = rs(0)
                rs.Close()
            Catch
                jianshu = 0
                rs.Close()
            End Try
            Label15.Text = FormatNumber(jianshu) & "件"
            cnn.Close()
            cnn.Dispose()

            If Trim(onm) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' After a pick in this list, focus moves to TextBox8, the box read by the huohao search and by
    ''' the optional haoma match.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        TextBox8.Focus()
    End Sub

    ''' <summary>
    ''' Moves focus to TextBox8, where a haoma can be added to the guige search.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        TextBox8.Focus()
    End Sub

    ''' <summary>
    ''' Moves focus to TextBox8, where a haoma can be added to the yanse search.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        TextBox8.Focus()
    End Sub

    ''' <summary>
    ''' Moves focus to TextBox8 after a fangshi pick.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TextBox8.Focus()
    End Sub

    ''' <summary>
    ''' Same flow as the pinpai search, filtered by a kehu value equal to the ComboBox5 text.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim tt As OleDb.OleDbDataReader
        Dim zongchengben As Decimal

        Try

            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn
            Dim mydataset As New DataSet

            Dim onm As String

            onm = za.name

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                                DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)

            ' Only the "001" branch adds maoli. Both branches show money as the amount column,
            ' matching the money sum below.
            If Trim(onm) <> "001" Then

                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                  Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & Replace(ComboBox5.Text, "'", "''") & "'"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,[money] as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                  Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & Replace(ComboBox5.Text, "'", "''") & "'"
            End If

            sqlda.Fill(mydataset, "xiaoshou")
            DataGrid1.DataSource = mydataset.Tables("xiaoshou")


            ' A Null chengben sum, as when no row has this kehu in the range, throws and ends in
            ' the outer Catch.
            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & Replace(ComboBox5.Text, "'", "''") & "'"

            tt = sqlda.SelectCommand.ExecuteReader
            tt.Read()

            zongchengben = tt(0)

            tt.Close()


            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & Replace(ComboBox5.Text, "'", "''") & "'"
            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader
            r.Read()
            Dim zongjine As Decimal
            zongjine = r(0)
            r.Close()


            TextBox1.Text = FormatNumber(zongchengben) & " 元"
            TextBox2.Text = FormatNumber(zongjine) & " 元"

            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"


            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and kehu='" & Replace(ComboBox5.Text, "'", "''") & "'"

            Dim rs As OleDb.OleDbDataReader
            Dim jianshu As Decimal

            ' A Null shuliang sum gives a count of 0 instead of ending the handler.
            Try

                rs = sqlda.SelectCommand.ExecuteReader

                rs.Read()
                jianshu = rs(0)

                rs.Close()
            Catch
                jianshu = 0
                rs.Close()
            End Try


            Label15.Text = FormatNumber(jianshu) & "件"


            cnn.Close()
            cnn.Dispose()

            ' Other names keep only the money total and the count.
            If Trim(onm) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If

        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Lists the rows with a gongying value equal to the ComboBox7 text, with huohao among the
    ''' columns, and totals chengben, money and shuliang for them.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim cnn As OleDb.OleDbConnection
        Dim sqlda As OleDb.OleDbDataAdapter
        Dim tt As OleDb.OleDbDataReader
        Dim zongchengben As Decimal

        Try

            Dim za As New zhucebiao

            cnn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            cnn.Open()
            sqlda = New OleDb.OleDbDataAdapter
            sqlda.SelectCommand = New OleDb.OleDbCommand
            sqlda.SelectCommand.Connection = cnn

            Dim onm As String

            onm = za.name
            Dim mydataset As New DataSet

            Dim dayone As New DateTime(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, _
                               DateTimePicker1.Value.Day, 0, 0, 1)
            Dim dayend As New DateTime(DateTimePicker2.Value.Year, DateTimePicker2.Value.Month, _
                                DateTimePicker2.Value.Day, 23, 59, 59)
            sqlda.SelectCommand.Parameters.Add("@day", OleDb.OleDbType.Date).Value = dayone
            sqlda.SelectCommand.Parameters.Add("@jd", OleDb.OleDbType.Date).Value = dayend
            sqlda.SelectCommand.Parameters.Add("@zhuang", OleDb.OleDbType.VarWChar).Value = "已结帐"
            ' Only the "001" branch adds maoli. The grid's amount column is yingshou, while
            ' TextBox2 shows the money sum.
            If Trim(onm) <> "001" Then
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                        Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & Replace(ComboBox7.Text, "'", "''") & "'"
            Else
                sqlda.SelectCommand.CommandText = "select shijian AS 时间,haoma as 条码,xiangmu as 款式名称,huohao as 货号,danwei as 单位,guige as 规格,yanse as 颜色,shuliang as 数量,danjia as 售价,yingshou as 金额,maoli as 毛利,zhiban as 营业员 from xiaoshou where shijian>=#" & _
                 Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & Replace(ComboBox7.Text, "'", "''") & "'"

            End If
            sqlda.Fill(mydataset, "xiaoshou")
            DataGrid1.DataSource = mydataset.Tables("xiaoshou")

            ' The sums repeat the gongying condition, so they cover the grid rows.
            sqlda.SelectCommand.CommandText = "select sum(chengben) from xiaoshou where shijian>=#" & _
               Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & Replace(ComboBox7.Text, "'", "''") & "'"

            tt = sqlda.SelectCommand.ExecuteReader
            tt.Read()

            zongchengben = tt(0)

            tt.Close()


            sqlda.SelectCommand.CommandText = "select sum([money]) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & Replace(ComboBox7.Text, "'", "''") & "'"
            Dim r As OleDb.OleDbDataReader
            r = sqlda.SelectCommand.ExecuteReader
            r.Read()
            Dim zongjine As Decimal
            zongjine = r(0)
            r.Close()


            TextBox1.Text = FormatNumber(zongchengben) & " 元"
            TextBox2.Text = FormatNumber(zongjine) & " 元"

            TextBox3.Text = FormatNumber(zongjine - zongchengben) & " 元"


            sqlda.SelectCommand.CommandText = "select sum(shuliang) from xiaoshou where shijian>=#" & _
                Format(dayone, "yyyy-MM-dd HH:mm:ss") & "# and shijian<=#" & Format(dayend, "yyyy-MM-dd HH:mm:ss") & "# and gongying='" & Replace(ComboBox7.Text, "'", "''") & "'"

            Dim rs As OleDb.OleDbDataReader
            Dim jianshu As Decimal
            ' A Null shuliang sum gives a count of 0 instead of ending the handler.
            Try
                rs = sqlda.SelectCommand.ExecuteReader
                rs.Read()
                jianshu = rs(0)
                rs.Close()
            Catch
                jianshu = 0
                rs.Close()
            End Try
            Label15.Text = FormatNumber(jianshu) & "件"
            cnn.Close()
            cnn.Dispose()
            ' Other names keep only the money total and the count.
            If Trim(onm) <> "001" Then
                TextBox1.Text = "0"
                TextBox3.Text = ""
                Label9.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("缺少数据" & ex.ToString)
            If cnn IsNot Nothing Then cnn.Close()
        End Try

    End Sub
End Class
