' Shows and maintains stock records from the kucun table of a Jet database as a Windows Forms
' window. On load it fills five filter combo boxes with distinct column values and lists warehouse
' "01". Each search button then opens its own connection, binds the filtered rows to DataGrid1 and
' recomputes the totals in Label2 and Label6. Every query binds the warehouse code from TextBox3
' by position. The trimmed value of dl.name() decides whether cost columns and the cost total are
' shown. Other handlers export to Excel through COM, print a quantity list using form-level paging
' fields, and delete rows after a permission lookup in yonghu.
Imports System.Data.OleDb
Imports System.Drawing.Printing

Public Class dkucun

    ''' <summary>
    ''' Designer controls such as DataGrid1, the combo boxes and TextBox3 exist only after
    ''' InitializeComponent returns, so any setup added here that touches them must follow that
    ''' call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' These fields carry print state across PrintPage calls. count is the index of the next
    ''' buffered row to draw and keeps its value between pages. i is the upper bound the row loop
    ''' may reach. sumcount decides whether the column headings are drawn. kaishishu holds the
    ''' exclusive end index for the current page.
    ''' </summary>
    Dim sumcount, i As Decimal
    Dim zong As Decimal
    Dim kaishishu As Integer
    Dim count As Integer
    ''' <summary>
    ''' PrintPage fills armingcheng, ardanwei and arshuliang in step, so one index k names the same
    ''' grouped row in all three; they must stay the same length.
    ''' </summary>
    Dim arbianhao As New ArrayList
    Dim armingcheng As New ArrayList
    Dim arshuliang As New ArrayList
    Dim armoney As New ArrayList
    Dim ardanjia As New ArrayList
    Dim ardanwei As New ArrayList
    ''' <summary>
    ''' The value is printed in the page header and is reset to 1 whenever sumcount is below 43.
    ''' </summary>
    Dim pagenum As Integer = 1
    Dim arrguige As New ArrayList

    ''' <summary>
    ''' Load binds the five filter combos, lists warehouse "01" in the grid, then fills the totals.
    ''' The inner Catch reports any database failure with a fixed message. The outer empty Catch
    ''' discards exceptions raised outside that block, so the form still opens.
    ''' </summary>
    Private Sub dkucun_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim cang, username As String
            Dim dl As New zhucebiao
            cang = dl.tai()
            ' Every later button query binds this text to its cangku placeholder; load seeds it
            ' with the same "01" that the initial grid query below uses.
            Me.TextBox3.Text = "01"
            username = dl.name()

            Try
                ' One connection is opened here and shared by all the fills and readers below.
                ' Because the same command object is reused for each query, every reader is closed
                ' before the next ExecuteReader.
                Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
                Dim objDataAdapter, objDataAdapter2 As OleDbDataAdapter
                Dim objDs As DataSet
                objConn.Open()
                objDataAdapter2 = New OleDbDataAdapter
                objDataAdapter2.SelectCommand = New OleDbCommand
                objDataAdapter2.SelectCommand.Connection = objConn
                ' Each combo gets its own DataSet from a DISTINCT query, so every value of the
                ' column appears once. One adapter can be reused because its CommandText is
                ' swapped before each Fill.
                objDataAdapter2.SelectCommand.CommandText = "select DISTINCT leibie from kucun"
                Dim dsleibie As New DataSet
                objDataAdapter2.Fill(dsleibie, "kucun")
                ' DataSource is set before DisplayMember, so each combo shows the single column of
                ' its rows as text. The combo Text later feeds the filter buttons: ComboBox1 for
                ' leibie, ComboBox4 for pinpai, ComboBox2 for yanse, ComboBox3 for guige and
                ' ComboBox5 for gongying.
                Me.ComboBox1.DataSource = dsleibie.Tables("kucun")
                Me.ComboBox1.DisplayMember = "leibie"

                objDataAdapter2.SelectCommand.CommandText = "select DISTINCT pinpai from kucun"
                Dim dspinpai As New DataSet
                objDataAdapter2.Fill(dspinpai, "kucun")
                Me.ComboBox4.DataSource = dspinpai.Tables("kucun")
                Me.ComboBox4.DisplayMember = "pinpai"

                objDataAdapter2.SelectCommand.CommandText = "select DISTINCT yanse from kucun"
                Dim dsyanse As New DataSet
                objDataAdapter2.Fill(dsyanse, "kucun")
                Me.ComboBox2.DataSource = dsyanse.Tables("kucun")
                Me.ComboBox2.DisplayMember = "yanse"

                objDataAdapter2.SelectCommand.CommandText = "select DISTINCT guige from kucun"
                Dim dsguige As New DataSet
                objDataAdapter2.Fill(dsguige, "kucun")
                Me.ComboBox3.DataSource = dsguige.Tables("kucun")
                Me.ComboBox3.DisplayMember = "guige"

                objDataAdapter2.SelectCommand.CommandText = "select DISTINCT gongying from kucun"
                Dim dsgongying As New DataSet
                objDataAdapter2.Fill(dsgongying, "kucun")
                Me.ComboBox5.DataSource = dsgongying.Tables("kucun")
                Me.ComboBox5.DisplayMember = "gongying"

                objDataAdapter = New OleDbDataAdapter
                objDataAdapter.SelectCommand = New OleDbCommand
                objDataAdapter.SelectCommand.Connection = objConn
                ' OleDb binds parameters by position to each ? in the text, not by name. This
                ' single value fills the cangku placeholder of the grid query and of the last
                ' total query.
                objDataAdapter.SelectCommand.Parameters.Add("@cang", OleDbType.VarWChar).Value = "01"

                username = dl.name()
                ' The trimmed result of dl.name() picks the column set. When it equals "001" the
                ' grid also shows danjia and [money]; any other value leaves out the cost columns.
                ' The same test recurs in every handler that builds a grid or the Label2 text.
                If Trim(username) = "001" Then
                    objDataAdapter.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 货号,tiaoma as 条码,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 成本价,[money] as 成本金额,shoujia as 售价,shoujiamoney as 售价金额 from kucun where cangku=? order by bianhao"
                Else
                    objDataAdapter.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 货号,tiaoma as 条码,guige as 尺码,yanse as 颜色,shuliang as 数量,shoujia as 售价,shoujiamoney as 售价金额 from kucun where cangku=? order by bianhao"
                End If
                objDs = New DataSet
                objDataAdapter.Fill(objDs, "kucun")
                DataGrid1.DataSource = objDs.Tables("kucun")
                Dim jinjiajine As Decimal
                ' The sum queries run through ExecuteReader on the adapter's own command, which is
                ' still bound to the open connection. Fill leaves the connection in the open state
                ' it found it in.
                objDataAdapter.SelectCommand.CommandText = "select sum([money]) from kucun"
                Dim dr As OleDbDataReader = objDataAdapter.SelectCommand.ExecuteReader
                dr.Read()
                ' A SUM over no rows returns one DBNull. Converting that to Decimal throws, so
                ' execution jumps to the Catch and shows the missing-data message instead of
                ' totals.
                jinjiajine = dr(0)
                dr.Close()

                Dim zongshu As Decimal
                objDataAdapter.SelectCommand.CommandText = "select sum(shuliang) from kucun"
                Dim dr3 As OleDbDataReader = objDataAdapter.SelectCommand.ExecuteReader
                dr3.Read()
                zongshu = dr3(0)
                dr3.Close()
                ' Label6 is set here from the quantity sum over all warehouses. It is then
                ' overwritten below with the cangku-filtered sum, so only the filtered figure
                ' remains visible after load.
                Me.Label6.Text = FormatNumber(zongshu, 2) & " 件"

                Dim shoujiajine As Decimal
                objDataAdapter.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun"
                Dim dr1 As OleDbDataReader = objDataAdapter.SelectCommand.ExecuteReader
                dr1.Read()
                shoujiajine = dr1(0)
                dr1.Close()


                ' Example: with jinjiajine 1234.5 and shoujiajine 2000, the "001" user sees both
                ' amounts as 1,234.50 and 2,000.00 (the group separator follows the culture).
                ' Other users see only the second amount.
                If Trim(username) = "001" Then
                    Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
                Else
                    Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
                End If

                Dim kucun As Decimal
                ' This is the only total in Load that is limited by cangku. It uses the "01"
                ' parameter bound earlier and is shown with one decimal and no unit, e.g. 35 as
                ' 35.0.
                objDataAdapter.SelectCommand.CommandText = "select sum(shuliang) from kucun where cangku=?"

                Dim dr2 As OleDbDataReader = objDataAdapter.SelectCommand.ExecuteReader()
                dr2.Read()
                kucun = dr2(0)
                dr2.Close()
                Me.Label6.Text = FormatNumber(kucun, 1)

                objConn.Close()
                objConn.Dispose()
            Catch e1 As Exception
                MessageBox.Show("缺少部分数据！缺少数据")
            End Try
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Searches by partial bianhao within the TextBox3 warehouse. The trimmed TextBox7 text is
    ''' wrapped in % so LIKE matches it anywhere: "12" finds A12B and 120. The grid query and all
    ''' three totals share the same two parameters.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim dl As New zhucebiao
            Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            Dim objDataAdapter2 As OleDbDataAdapter
            Dim kucun As Decimal
            objConn.Open()
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            Dim objDs As DataSet
            Dim bianhao As String
            bianhao = "%" & Trim(Me.TextBox7.Text) & "%"
            Dim username As String
            username = dl.name()
            ' The parameters are added in the order their placeholders appear, bianhao then
            ' cangku. Swapping these two lines would bind the warehouse code to the LIKE pattern.
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@bianhao", bianhao)
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@cang", Me.TextBox3.Text)
            If Trim(username) = "001" Then
                ' The "001" branch adds the danjia and [money] columns. Both branches filter on
                ' the same two placeholders, so one parameter list fits either text.
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,danjia as 平均成本,[money] as 成本金额,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where bianhao like ? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where bianhao like ? and cangku=?"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine As Decimal
            ' The totals reuse the same command and parameters with only the CommandText swapped,
            ' so they cover exactly the rows shown in the grid.
            objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where bianhao like ? and cangku=?"
            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()

            objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where bianhao like ? and cangku=?"
            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()
            objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where bianhao like ? and cangku=?"
            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            ' The quantity is shown with two decimals and a unit suffix, e.g. 35 becomes 35.00
            ' followed by the suffix text.
            Me.Label6.Text = FormatNumber(kucun, 2) & "件"
            If Trim(username) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If
            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            ' After the fixed prefix, the message carries the full exception text, including its
            ' type and stack trace. A sum over no matching rows also ends up here.
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the whole TextBox3 warehouse ordered by bianhao. It then computes the cost total in
    ''' code, counts the distinct bianhao values into Label4, and sums selling amount and quantity.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try
            Dim dl As New zhucebiao
            Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            Dim objDataAdapter2 As OleDbDataAdapter
            Dim kuanshi, jinjiajine As Decimal
            objConn.Open()
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.Add("@cang", OleDbType.VarWChar).Value = Me.TextBox3.Text
            Dim objDs As DataSet
            Dim username As String
            username = dl.name()
            If Trim(username) = "001" Then
                ' The "001" variant adds danjia but not [money], so in this view cost appears only
                ' as a unit price.
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,danwei as 单位,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 成本价,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where cangku=? order by bianhao"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,danwei as 单位,guige as 尺码,yanse as 颜色,shuliang as 数量,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where cangku=? order by bianhao"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim dr3 As OleDbDataReader
            objDataAdapter2.SelectCommand.CommandText = "select shuliang,danjia from kucun where cangku=?"
            dr3 = objDataAdapter2.SelectCommand.ExecuteReader
            ' jinjiajine starts at zero as a Decimal local. Each row adds shuliang times danjia,
            ' so rows (3, 10.5) and (2, 4) give 31.5 + 8 = 39.5. A DBNull in either column makes
            ' the late-bound multiplication throw, and the handler shows the error instead.
            While dr3.Read()
                jinjiajine = jinjiajine + dr3(0) * dr3(1)
            End While
            dr3.Close()
            ' Counts distinct bianhao values in the warehouse through a derived table, because Jet
            ' SQL has no COUNT(DISTINCT ...). For example, three rows with bianhao A, A, B give 2.
            objDataAdapter2.SelectCommand.CommandText = "select count(*) from (select distinct bianhao from kucun where cangku=?)"
            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            kuanshi = dr(0)
            dr.Close()
            ' The count is formatted with one decimal, so 2 shows as 2.0.
            Me.Label4.Text = "款式数量" & FormatNumber(kuanshi, 1)
            Dim shoujiajine As Decimal

            objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where cangku=?"
            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()

            If Trim(username) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If

            Dim kucun As Decimal
            objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where cangku=?"
            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader()
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            Me.Label6.Text = FormatNumber(kucun, 1)
            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a grouped view with one row per bianhao/xiangmu pair and its summed quantity and
    ''' amounts. The grouping query has no cangku condition, so the grid groups rows from every
    ''' warehouse. The totals below are still limited to the TextBox3 warehouse.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Try
            Dim dl As New zhucebiao
            Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            Dim objDataAdapter2 As OleDbDataAdapter
            Dim pinzhong As Decimal
            objConn.Open()
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@cang", Me.TextBox3.Text)
            Dim objDs As DataSet
            Dim username As String
            username = dl.name()
            If Trim(username) = "001" Then
                ' GROUP BY already yields one row per bianhao/xiangmu pair. xiangmu has to be
                ' grouped so that it can appear in the select list beside the sums.
                objDataAdapter2.SelectCommand.CommandText = "select DISTINCT bianhao as 款式编号,xiangmu as 名称,sum(shuliang) as 数量,sum([money]) as 金额,sum(shoujiamoney) as 售价金额 from kucun  GROUP BY bianhao,xiangmu"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select DISTINCT bianhao as 款式编号,xiangmu as 名称,sum(shuliang) as 数量,sum(shoujiamoney) as 售价金额 from kucun  GROUP BY bianhao,xiangmu"
            End If

            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine As Decimal
            objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where cangku=?"
            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()

            ' count(*) counts the warehouse's rows, not distinct bianhao values. It can therefore
            ' differ from the grid row count, which groups across all warehouses. The value is
            ' shown with two decimals, e.g. 17 as 17.00.
            objDataAdapter2.SelectCommand.CommandText = "select count(*) from kucun where cangku=?"
            Dim dr3 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr3.Read()
            pinzhong = dr3(0)
            dr3.Close()
            Me.Label4.Text = "品种：" & FormatNumber(pinzhong, 2)

            objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where cangku=?"
            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            shoujiajine = dr2(0)
            dr2.Close()
            If Trim(username) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If
            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Draws one page of a per-name quantity list for the TextBox3 warehouse. The position comes
    ''' from form fields: count is the first index drawn and kaishishu the exclusive end. count
    ''' advances with each row, so a later call resumes where this one stopped.
    ''' </summary>
    Private Sub PrintDocument2_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage
        Dim linecount As Integer = 0
        Dim objcommand As OleDbCommand
        Dim objconn As OleDbConnection
        Dim reader As OleDbDataReader
        Dim xpos As Single
        Dim printfont, printfont1 As System.Drawing.Font
        Dim topMargin As Single
        Dim ypos As Single = 0
        Dim linesperpage As Single = 0
        Dim linewidth As Single
        Dim bottomMargin As Single
        Dim k As Integer
        ' Positions are in page units relative to the left margin. Names go at xpos, danwei 250 to
        ' the right and the quantity 330 to the right. The title and page number sit at a fixed y
        ' of 40 and the headings at 70.
        xpos = e.MarginBounds.Left - 30
        topMargin = e.MarginBounds.Top - 2
        bottomMargin = e.MarginBounds.Height
        printfont = New System.Drawing.Font("Arial", 10)
        printfont1 = New System.Drawing.Font("Arial", 9)
        linesperpage = e.MarginBounds.Height / printfont.GetHeight(e.Graphics)
        linewidth = e.MarginBounds.Width - 80
        Dim line As String = ""
        ' PadRight treats the width number as a character count, so a margin width of 650 gives
        ' 570 dashes. The string is drawn 10 units below each row as a separator.
        line = line.PadRight(CInt(linewidth), CChar("-"))
        objconn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        objconn.Open()
        objcommand = New OleDbCommand
        objcommand.Connection = objconn
        ' Bound by position to the @cang marker in the query text below.
        objcommand.Parameters.Add("@cang", OleDbType.WChar).Value = Me.TextBox3.Text
        e.Graphics.DrawString("库存报表 ", printfont, System.Drawing.Brushes.Black, xpos + 300, 40)
        e.Graphics.DrawString("页号  " & pagenum, printfont, System.Drawing.Brushes.Black, xpos + 600, 40)

        ' The headings are drawn, and pagenum reset to 1, only while sumcount is below 43.
        If sumcount < 43 Then
            pagenum = 1
            e.Graphics.DrawString("名称", printfont1, System.Drawing.Brushes.Black, xpos, 70)
            e.Graphics.DrawString("单位", printfont1, System.Drawing.Brushes.Black, xpos + 250, 70)
            e.Graphics.DrawString("数量", printfont1, System.Drawing.Brushes.Black, xpos + 330, 70)
        End If
        ' Grouping by xiangmu and danwei gives one line per name/unit pair with its summed
        ' quantity.
        objcommand.CommandText = "select xiangmu,danwei,sum(shuliang) from kucun where cangku=@cang GROUP BY xiangmu,danwei"
        reader = objcommand.ExecuteReader

        ' Rows are appended to the three lists in step. The lists are cleared only at the end of a
        ' short page, so a call that follows a full page appends the query result again after the
        ' entries already buffered.
        While reader.Read()
            armingcheng.Add(reader(0))
            ardanwei.Add(reader(1))
            arshuliang.Add(reader(2))
        End While
        reader.Close()
        ' Caps the page at 41 rows. With count 0 and i 100, kaishishu is 41 and rows 0 to 40 are
        ' drawn. With count 82 and i 100, 100 - 82 = 18 is not above 41, so kaishishu is 100 and
        ' rows 82 to 99 are drawn. i must not exceed the list length, or the indexing throws.
        If i - count > 41 Then
            kaishishu = count + 41
        Else
            kaishishu = i
        End If
        For k = count To kaishishu - 1
            ' Rows are spaced 1.5 heights of the 10-point font, while the text uses the 9-point
            ' font. With a height of 16, row 0 sits at topMargin and row 2 at topMargin + 48.
            ypos = topMargin + (linecount * printfont.GetHeight(e.Graphics) * 1.5)
            e.Graphics.DrawString(armingcheng(k), printfont1, System.Drawing.Brushes.Black, xpos, ypos, New StringFormat)
            e.Graphics.DrawString(ardanwei(k), printfont1, System.Drawing.Brushes.Black, xpos + 250, ypos, New StringFormat)
            ' Formatted with two decimals, so a summed quantity of 12 prints as 12.00.
            e.Graphics.DrawString(FormatNumber(arshuliang(k), 2), printfont1, System.Drawing.Brushes.Black, xpos + 330, ypos, New StringFormat)
            e.Graphics.DrawString(line, printfont1, System.Drawing.Brushes.Black, xpos, ypos + 10)
            count = count + 1
            linecount = linecount + 1
        Next k


        ' Fewer than 41 lines on this page means the range ran out before the cap, so the buffered
        ' rows are dropped. After a page of 41 lines they are kept for the next call.
        If linecount < 41 Then

            arshuliang.Clear()
            armingcheng.Clear()
            ardanwei.Clear()
        End If
        objconn.Close()
    End Sub


    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Try
            Dim dl As New zhucebiao
            Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            Dim objDataAdapter2 As OleDbDataAdapter
            Dim kucun As Decimal
            objConn.Open()
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.Add("@cang", OleDbType.VarWChar).Value = Me.TextBox3.Text
            objDataAdapter2.SelectCommand.Parameters.Insert(0, New OleDbParameter("@leibie", ComboBox1.Text))
            Dim objDs As DataSet
            Dim username As String
            username = dl.name()
            If Trim(username) = "001" Then
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,danjia as 平均成本,[money] as 成本金额,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where leibie=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where leibie=? and cangku=?"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine As Decimal
            objDataAdapter2.SelectCommand.Parameters.Add("@cang", OleDbType.VarWChar).Value = Me.TextBox3.Text
            objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where leibie=? and cangku=?"
            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()

            objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where leibie=? and cangku=?"
            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()
            objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where leibie=? and cangku=?"
            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            Me.Label6.Text = FormatNumber(kucun, 2) & "件"
            If Trim(username) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If
            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub
    Private Sub kucun_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Dispose()
        Me.Close()
        Me.Dispose()
    End Sub
    Private Sub kucun_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Me.Dispose()
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Exports the warehouse listing to a new Excel workbook through COM automation. The DataTable
    ''' is first copied into a String array of rows by columns. Column names then go into row 1, and
    ''' the whole array is written from A2 in one Range assignment instead of one COM call per cell.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim objDataAdapter As OleDbDataAdapter
        Dim objConn As OleDbConnection
        Dim nam As String
        Dim dl As New zhucebiao
        objConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        objConn.Open()
        objDataAdapter = New OleDbDataAdapter()
        objDataAdapter.SelectCommand = New OleDbCommand
        objDataAdapter.SelectCommand.Connection = objConn
        ' This single parameter fills the cangku placeholder in either query variant.
        objDataAdapter.SelectCommand.Parameters.AddWithValue("@cang", Me.TextBox3.Text)
        Dim objDs As New DataSet
        nam = dl.name()
        If Trim(nam) = "001" Then
            objDataAdapter.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,danwei as 单位,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 成本价,[money] as 成本金额,shoujia as 售价,shoujiamoney as 售价金额,leibie as 类别 from kucun where cangku=? order by bianhao"
        Else
            objDataAdapter.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,danwei as 单位,guige as 尺码,yanse as 颜色,shuliang as 数量,shoujia as 售价,shoujiamoney as 售价金额,leibie as 类别 from kucun where cangku=? order by bianhao"
        End If
        ' Open and Fill run outside the Try, so a database error here escapes the handler instead
        ' of producing the export message.
        objDataAdapter.Fill(objDs, "kucun")
        Try
            Dim myDataView As New DataView
            myDataView = objDs.Tables("kucun").DefaultView
            Dim numb As Integer = myDataView.Table.Rows.Count
            Dim numl As Integer = myDataView.Table.Columns.Count
            Dim bb(numb - 1, numl - 1) As String
            Dim xlApp As Excel.Application
            xlApp = New Excel.ApplicationClass
            For i As Integer = 0 To numb - 1
                For j As Integer = 0 To numl - 1
                    ' DBNull cells are skipped and stay Nothing in bb, which leaves those Excel
                    ' cells empty. All other values are converted to String by the assignment.
                    If myDataView.Table.Rows(i).Item(j) Is DBNull.Value Then
                        Continue For
                    End If
                    bb(i, j) = myDataView.Table.Rows(i).Item(j)
                Next
            Next
            ' Workbooks.Add creates a new workbook that becomes active, so the Cells and Range
            ' calls below write to its active sheet. Making Excel visible leaves the unsaved
            ' workbook open for the user.
            xlApp.Application.Workbooks.Add(True)
            xlApp.Visible = True
            For h As Integer = 0 To numl - 1
                xlApp.Cells(1, h + 1) = myDataView.Table.Columns(h).ColumnName
            Next
            ' Resize(numb, numl) from A2 gives a block exactly the shape of bb, so 10 rows and 12
            ' columns fill A2:L11.
            xlApp.Range("A2").Resize(numb, numl).Value() = bb
        Catch ex As Exception
            MessageBox.Show("数据导出失败!请查看是否已经安装了Excel" + ex.ToString)
        End Try

        objConn.Close()
        objConn.Dispose()
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, deletes every kucun row whose shuliang is 0. The statement has
    ''' no cangku condition, so this covers all warehouses.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        If MessageBox.Show("删除后数据不能恢复，是否确认删除?", "提示信息", MessageBoxButtons.YesNo) = DialogResult.No Then
            Return
        End If
        Dim k As Integer
        Dim mysqlcmd As OleDbCommand
        Dim objConn As OleDbConnection
        Dim strname As String
        Dim dr As OleDbDataReader
        Dim dl As New zhucebiao
        objConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        objConn.Open()
        strname = dl.name()
        mysqlcmd = New OleDbCommand
        mysqlcmd.Connection = objConn
        mysqlcmd.Parameters.AddWithValue("@xingming", strname)
        ' Permission comes from the kucun column of the yonghu row whose xingming equals
        ' dl.name(). If there is no such row, or its value is 0, k stays 0 and the delete is
        ' refused.
        mysqlcmd.CommandText = "select kucun from yonghu where xingming=?"
        dr = mysqlcmd.ExecuteReader()
        If dr.Read() Then
            k = dr(0)
        End If
        dr.Close()
        If k = 0 Then
            MessageBox.Show("没有权限")
        Else
            mysqlcmd.CommandText = "delete from kucun where shuliang=0"
            ' The grid is not refreshed here; the message asks the user to run the stock search
            ' again to see the result.
            mysqlcmd.ExecuteNonQuery()
            objConn.Close()
            MessageBox.Show("删除成功！重新查询库存查看结果")
        End If
    End Sub


    ''' <summary>
    ''' Opens panku as a modal dialog, so this form waits until that dialog closes.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        Dim ku As New panku()
        ku.ShowDialog()
    End Sub

    ''' <summary>
    ''' Exact match on gongying from ComboBox5 within the warehouse. The parameters are added
    ''' gongying then cangku to follow placeholder order. Both grid variants include the gongying
    ''' column, and only the "001" variant adds the cost columns.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim dl As New zhucebiao
            Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            Dim objDataAdapter2 As OleDbDataAdapter
            Dim kucun As Decimal
            objConn.Open()
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@gongying", ComboBox5.Text)
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@cang", Me.TextBox3.Text)
            Dim objDs As DataSet
            Dim username As String
            username = dl.name()
            If Trim(username) = "001" Then
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,danjia as 平均成本,[money] as 成本金额,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价,gongying as 供货商 from kucun where gongying=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价,gongying as 供货商 from kucun where gongying=? and cangku=?"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine As Decimal
            objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where gongying=? and cangku=?"
            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()
            objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where gongying=? and cangku=?"
            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()
            objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where gongying=? and cangku=?"
            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            Me.Label6.Text = FormatNumber(kucun, 2) & "件"
            If Trim(username) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)

            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If

            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes one bianhao everywhere it is stored: the kucun, huizong, caigou and bianma rows with
    ''' that bianhao and the xiaoshou rows whose haoma equals it. It uses the same confirmation and
    ''' yonghu permission check as the zero-quantity delete.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim mysqlcmd As OleDbCommand
        Dim objConn As OleDbConnection
        Dim strname As String
        Dim dr As OleDbDataReader
        Dim k As Integer
        Dim dl As New zhucebiao
        If MessageBox.Show("删除后数据不能恢复，是否确认删除?", "提示信息", MessageBoxButtons.YesNo) = DialogResult.No Then
            Return
        End If
        objConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        objConn.Open()
        strname = dl.name()
        mysqlcmd = New OleDbCommand
        mysqlcmd.Connection = objConn
        mysqlcmd.Parameters.AddWithValue("@xingming", strname)
        mysqlcmd.CommandText = "select kucun from yonghu where xingming=?"
        dr = mysqlcmd.ExecuteReader()
        If dr.Read() Then
            k = dr(0)
        End If
        dr.Close()
        If k = 0 Then
            MessageBox.Show("没有权限")
        Else
            ' Clearing the parameters drops @xingming, so the single @bianhao value fills the one
            ' ? in each delete that follows. The TextBox7 text is used untrimmed and compared
            ' exactly.
            mysqlcmd.Parameters.Clear()
            mysqlcmd.Parameters.AddWithValue("@bianhao", Me.TextBox7.Text)
            mysqlcmd.CommandText = "delete from kucun where bianhao=?"
            ' Each ExecuteNonQuery stands alone with no transaction. If a later delete throws, the
            ' earlier deletions are not rolled back, and the exception is not caught in this
            ' handler.
            mysqlcmd.ExecuteNonQuery()

            mysqlcmd.CommandText = "delete from huizong where bianhao=?"
            mysqlcmd.ExecuteNonQuery()
            mysqlcmd.CommandText = "delete from caigou where bianhao=?"
            mysqlcmd.ExecuteNonQuery()

            ' xiaoshou is matched on haoma while the other tables are matched on bianhao; all of
            ' them use the same value.
            mysqlcmd.CommandText = "delete from xiaoshou where haoma=?"
            mysqlcmd.ExecuteNonQuery()
            mysqlcmd.CommandText = "delete from bianma where bianhao=?"
            mysqlcmd.ExecuteNonQuery()
            objConn.Close()
            MessageBox.Show("删除成功！重新查询库存查看结果")
        End If
    End Sub


    ''' <summary>
    ''' Filters by yanse from ComboBox2, narrowed to an exact bianhao when TextBox7 is not empty.
    ''' The same emptiness test chooses both the parameter list and every query text, so the number
    ''' of bound values always equals the number of placeholders. Change them together.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim objConn As OleDbConnection
            objConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            objConn.Open()
            Dim objDataAdapter2 As OleDbDataAdapter
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@yanse", Me.ComboBox2.Text)
            If Me.TextBox7.Text <> "" Then
                objDataAdapter2.SelectCommand.Parameters.AddWithValue("@bianhao", Me.TextBox7.Text)
            End If
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@cang", Me.TextBox3.Text)
            Dim objDs As DataSet
            Dim dl As New zhucebiao
            If Me.TextBox7.Text = "" Then
                ' Both grid variants leave out cost columns for every user; only Label2 below
                ' depends on the "001" test.
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额 from kucun where yanse=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额 from kucun where yanse=? and bianhao=? and cangku=?"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine, kucun As Decimal
            If Me.TextBox7.Text = "" Then
                objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where yanse=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where yanse=? and bianhao=? and cangku=?"
            End If

            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()
            If Me.TextBox7.Text = "" Then
                objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where yanse=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where yanse=? and bianhao=? and cangku=?"
            End If

            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()

            If Me.TextBox7.Text = "" Then
                objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where yanse=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where yanse=? and bianhao=? and cangku=?"
            End If

            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            ' The quantity is shown with one decimal and no unit, e.g. 35 as 35.0. It is assigned
            ' again after Label2 with the same value.
            Me.Label6.Text = FormatNumber(kucun, 1)
            If Trim(dl.name()) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If
            Me.Label6.Text = FormatNumber(kucun, 1)

            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the colour search but filters on guige from ComboBox3. The optional exact bianhao
    ''' comes from TextBox7, and the parameters guige, then bianhao if present, then cangku follow
    ''' placeholder order.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            Dim objConn As OleDbConnection
            Dim objDs As DataSet
            Dim dl As New zhucebiao

            objConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            objConn.Open()
            Dim objDataAdapter2 As OleDbDataAdapter

            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@guige", Me.ComboBox3.Text)
            If Me.TextBox7.Text <> "" Then
                objDataAdapter2.SelectCommand.Parameters.AddWithValue("@bianhao", Me.TextBox7.Text)
            End If
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@cang", Me.TextBox3.Text)

            If Me.TextBox7.Text = "" Then
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额 from kucun where guige=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额 from kucun where guige=? and bianhao=? and cangku=?"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine, kucun As Decimal
            If Me.TextBox7.Text = "" Then
                objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where guige=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where guige=? and bianhao=? and cangku=?"
            End If

            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()
            If Me.TextBox7.Text = "" Then
                objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where guige=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where guige=? and bianhao=? and cangku=?"
            End If

            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()

            If Me.TextBox7.Text = "" Then
                objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where guige=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where guige=? and bianhao=? and cangku=?"
            End If


            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            Me.Label6.Text = FormatNumber(kucun, 1)
            If Trim(dl.name()) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If
            Me.Label6.Text = FormatNumber(kucun, 1)

            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Exact match on the xiangmu typed in TextBox2 within the warehouse. Unlike the bianhao search
    ''' there are no wildcards, so the whole value must match.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Try
            Dim dl As New zhucebiao
            Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            Dim objDataAdapter2 As OleDbDataAdapter
            Dim kucun As Decimal
            objConn.Open()
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@xiangmu", Me.TextBox2.Text)
            objDataAdapter2.SelectCommand.Parameters.AddWithValue("@cang", Me.TextBox3.Text)
            Dim objDs As DataSet
            Dim username As String
            username = dl.name()
            If Trim(username) = "001" Then
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,danjia as 平均成本,[money] as 成本金额,shoujia as 售价,shoujiamoney as 售价金额 from kucun where xiangmu=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额 from kucun where xiangmu=? and cangku=?"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine As Decimal

            objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where xiangmu=? and cangku=?"
            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()

            objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where xiangmu=? and cangku=?"
            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()
            objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where xiangmu=? and cangku=?"
            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            Me.Label6.Text = FormatNumber(kucun, 2) & "件"
            If Trim(username) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If
            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Trims the selected text so the filter query compares it without surrounding spaces, then
    ''' moves focus to TextBox7 for an optional bianhao.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Me.ComboBox1.Text = Trim(Me.ComboBox1.Text)
        Me.TextBox7.Focus()
    End Sub

    ''' <summary>
    ''' Same trimming for the yanse combo used by the colour search.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Me.ComboBox2.Text = Trim(Me.ComboBox2.Text)
        Me.TextBox7.Focus()
    End Sub


    ''' <summary>
    ''' Same trimming for the guige combo used by the size search.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Me.ComboBox3.Text = Trim(Me.ComboBox3.Text)
        Me.TextBox7.Focus()
    End Sub

    ''' <summary>
    ''' Exports the grouped summary to Excel with the same copy-then-bulk-write steps as the listing
    ''' export. The query has no warehouse condition and groups by bianhao, xiangmu and danwei, so a
    ''' bianhao stored under two units yields two rows.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim objDataAdapter As OleDbDataAdapter
        Dim objConn As OleDbConnection
        Dim nam As String
        Dim dl As New zhucebiao
        objConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        objConn.Open()
        objDataAdapter = New OleDbDataAdapter()
        objDataAdapter.SelectCommand = New OleDbCommand
        objDataAdapter.SelectCommand.Connection = objConn
        Dim objDs As New DataSet
        nam = dl.name()
        ' Only the "001" variant includes sum([money]); the column count, and so the width of the
        ' Excel block, depends on this choice.
        If Trim(nam) = "001" Then
            objDataAdapter.SelectCommand.CommandText = "select DISTINCT bianhao as 款式编号,xiangmu as 名称,sum(shuliang) as 数量,danwei as 单位,sum([money]) as 金额,sum(shoujiamoney) as 售价金额 from kucun  GROUP BY bianhao,xiangmu,danwei"
        Else
            objDataAdapter.SelectCommand.CommandText = "select DISTINCT bianhao as 款式编号,xiangmu as 名称,sum(shuliang) as 数量,danwei as 单位,sum(shoujiamoney) as 售价金额 from kucun  GROUP BY bianhao,xiangmu,danwei"
        End If
        objDataAdapter.Fill(objDs, "kucun")
        Try
            Dim myDataView As New DataView
            myDataView = objDs.Tables("kucun").DefaultView
            Dim numb As Integer = myDataView.Table.Rows.Count
            Dim numl As Integer = myDataView.Table.Columns.Count
            Dim bb(numb - 1, numl - 1) As String
            Dim xlApp As Excel.Application
            xlApp = New Excel.ApplicationClass
            For i As Integer = 0 To numb - 1
                For j As Integer = 0 To numl - 1
                    If myDataView.Table.Rows(i).Item(j) Is DBNull.Value Then
                        Continue For
                    End If
                    bb(i, j) = myDataView.Table.Rows(i).Item(j)
                Next
            Next
            xlApp.Application.Workbooks.Add(True)
            xlApp.Visible = True
            For h As Integer = 0 To numl - 1
                xlApp.Cells(1, h + 1) = myDataView.Table.Columns(h).ColumnName
            Next
            xlApp.Range("A2").Resize(numb, numl).Value() = bb
        Catch ex As Exception
            MessageBox.Show("数据导出失败!请查看是否已经安装了Excel" + ex.ToString)
        End Try

        objConn.Close()
        objConn.Dispose()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Try
            Dim dl As New zhucebiao
            Dim objConn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
            Dim objDataAdapter2 As OleDbDataAdapter
            Dim kucun As Decimal
            objConn.Open()
            objDataAdapter2 = New OleDbDataAdapter
            objDataAdapter2.SelectCommand = New OleDbCommand
            objDataAdapter2.SelectCommand.Connection = objConn
            objDataAdapter2.SelectCommand.Parameters.Add("@cang", OleDbType.VarWChar).Value = Me.TextBox3.Text
            objDataAdapter2.SelectCommand.Parameters.Insert(0, New OleDbParameter("@pinpai", ComboBox4.Text))
            Dim objDs As DataSet
            Dim username As String
            username = dl.name()
            If Trim(username) = "001" Then
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,danjia as 平均成本,[money] as 成本金额,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where pinpai=? and cangku=?"
            Else
                objDataAdapter2.SelectCommand.CommandText = "select xiangmu as 名称,bianhao as 编号,tiaoma as 条码,shuliang as 数量,danwei as 单位,guige as 尺码,yanse as 颜色,shoujia as 售价,shoujiamoney as 售价金额,pifa as 批发价 from kucun where pinpai=? and cangku=?"
            End If
            objDs = New DataSet
            objDataAdapter2.Fill(objDs, "kucun")
            DataGrid1.DataSource = objDs.Tables("kucun")
            Dim jinjiajine, shoujiajine As Decimal
            objDataAdapter2.SelectCommand.Parameters.Add("@cang", OleDbType.VarWChar).Value = Me.TextBox3.Text
            objDataAdapter2.SelectCommand.CommandText = "select sum([money]) from kucun where pinpai=? and cangku=?"
            Dim dr As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr.Read()
            jinjiajine = dr(0)
            dr.Close()

            objDataAdapter2.SelectCommand.CommandText = "select sum(shoujiamoney) from kucun where pinpai=? and cangku=?"
            Dim dr1 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr1.Read()
            shoujiajine = dr1(0)
            dr1.Close()
            objDataAdapter2.SelectCommand.CommandText = "select sum(shuliang) from kucun where pinpai=? and cangku=?"
            Dim dr2 As OleDbDataReader = objDataAdapter2.SelectCommand.ExecuteReader
            dr2.Read()
            kucun = dr2(0)
            dr2.Close()
            ' The quantity is shown with two decimals and the unit suffix, while Label2 follows
            ' the same "001" split as the other searches.
            Me.Label6.Text = FormatNumber(kucun, 2) & "件"
            If Trim(username) = "001" Then
                Me.Label2.Text = "进价金额：" & FormatNumber(jinjiajine, 2) & " 售价金额：" & FormatNumber(shoujiajine, 2)
            Else
                Me.Label2.Text = " 售价金额：" & FormatNumber(shoujiajine, 2)
            End If
            objConn.Close()
            objConn.Dispose()
        Catch ex As Exception
            MessageBox.Show("缺少数据" + ex.ToString)
        End Try
    End Sub
End Class
