' Completes a sale on this form and prints it. dayin reads shop details from ziliao, advances the
' counter in danju to build the document number, and converts the total to its amount-in-words
' text. It then tags every xiaoshou row whose zhuangtai is 未打印 with the customer and the payment
' method, and the print mode from ziliao decides the output: PrintDocument2, PrintDocument3, or no
' printing with the rows marked 已打印 directly. The fields hold what dayin computes for the print
' handlers, so dayin must set them before it calls Print. PrintDocument3_PrintPage draws those
' rows, marks them 已打印 and clears the form. bianhao_TextChanged separately lists kucun rows whose
' tiaoma contains the typed text in DataGridView2.
Imports System.Windows.Forms

Imports System.Data.OleDb

Imports System.Runtime.InteropServices

Imports System.Drawing.Printing

Imports System.Drawing

Partial Public Class xiaoshou
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Copied into xianjinrj at the start of dayin, then set to 0 once the document number has been
    ''' taken.
    ''' </summary>
    Private cyingshou As Decimal
    ''' <summary>
    ''' Holds the text passed to chinesenum: either the negated total formatted to two decimals, or
    ''' Label7's text unchanged.
    ''' </summary>
    Private daxie As String
    ''' <summary>
    ''' The chinesenum output, or empty for a zero total or rejected input. PrintDocument3 draws it
    ''' only when Label7 is above zero.
    ''' </summary>
    Private pdaxie As String
    ''' <summary>
    ''' Year, month and day are stored as text, so month 3 prints as "3" with no leading zero,
    ''' unlike the document number.
    ''' </summary>
    Private prnian As String
    Private pryue As String
    Private pri As String
    Private xianjinrj As Decimal
    ''' <summary>
    ''' Set from mzhucebiao.name in dayin and printed after 制单人.
    ''' </summary>
    Private pzhidan As String
    ''' <summary>
    ''' Label19 formatted to two decimals at the start of dayin.
    ''' </summary>
    Private pyouhui As String
    ''' <summary>
    ''' Set only in the receipt branch of dayin. A fangshi above 5 keeps the text from the previous
    ''' sale.
    ''' </summary>
    Private prfangshi As String
    ''' <summary>
    ''' These four hold one row at a time while PrintDocument3 draws, and each row overwrites them.
    ''' </summary>
    Private pdan As String
    Private pdanwei As String
    Private ppbianhao As String
    Private ppguige As String

    Friend WithEvents PrintDocument2 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDocument3 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Shows the kucun matches that bianhao_TextChanged finds.
    ''' </summary>
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView

    Private Sub PrintDocument3_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument3.PrintPage
        ' Assigning an Integer to these String fields converts it to digits, for example 7 becomes
        ' "7".
        prnian = Now.Year
        pryue = Now.Month
        pri = Now.Day
        Dim printFont As Font = New Font("宋体", 9)
        Dim titleFont As Font = New Font("宋体", 13)
        ' pdanming comes from ziliao in dayin, so dayin must run before this page is printed.
        e.Graphics.DrawString(pdanming + "销售单", titleFont, System.Drawing.Brushes.Black, 230, 30)
        e.Graphics.DrawString(prnian + " 年", printFont, System.Drawing.Brushes.Black, 30, 70)
        e.Graphics.DrawString(pryue + " 月", printFont, System.Drawing.Brushes.Black, 80, 70)
        e.Graphics.DrawString(pri + " 日", printFont, System.Drawing.Brushes.Black, 110, 70)


        e.Graphics.DrawString("客户名称: " + pkehu, printFont, System.Drawing.Brushes.Black, 230, 70)
        ' danjuh is the document number that dayin builds just before calling Print.
        e.Graphics.DrawString(danjuh, printFont, System.Drawing.Brushes.Black, 510, 70)
        ' x positions shared by the header row and every data row, so the columns line up.
        Dim x1 As Integer = 30
        Dim xm As Integer = 160
        Dim guige As Integer = 330
        Dim dw As Integer = 415
        Dim shul As Integer = 470
        Dim dan As Integer = 530
        Dim xj As Integer = 600

        Dim bz As Integer = 690
        Dim y As Integer

        ' The header sits at y = 115. Each data row is drawn at y + 30 and y then grows by 20, so
        ' rows fall at 145, 165, 185 and so on.
        y = 115
        e.Graphics.DrawString("条码号", printFont, System.Drawing.Brushes.Black, x1, y)
        e.Graphics.DrawString("商品名称", printFont, System.Drawing.Brushes.Black, xm, y)
        e.Graphics.DrawString("规格型号", printFont, System.Drawing.Brushes.Black, guige, y)
        e.Graphics.DrawString("单位", printFont, System.Drawing.Brushes.Black, dw, y)
        e.Graphics.DrawString("数量", printFont, System.Drawing.Brushes.Black, shul, y)
        e.Graphics.DrawString("单价", printFont, System.Drawing.Brushes.Black, dan, y)
        e.Graphics.DrawString("金额", printFont, System.Drawing.Brushes.Black, xj, y)
        e.Graphics.DrawString("备注", printFont, System.Drawing.Brushes.Black, bz, y)

        e.Graphics.DrawString("------------------------------------------------------------------------------------------------------------------------------------------------------------------------", printFont, System.Drawing.Brushes.Black, 10, y + 15)
        Dim mzhucebiao As zhucebiao = New zhucebiao
        qtai = mzhucebiao.tai()

        Dim conn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        conn.Open()
        Dim zhuangtai As String
        zhuangtai = "未打印"

        Dim com As OleDbCommand = New OleDbCommand
        com.Connection = conn

        com.Parameters.Add("@zh", OleDbType.VarWChar).Value = "未打印"
        com.Parameters.Add("@qiant", OleDbType.VarChar).Value = qtai
        com.Parameters.Add("@cang", OleDbType.VarWChar).Value = Label1.Text
        ' Reads every row still marked 未打印, which includes the rows dayin has just tagged with the
        ' customer and payment method.
        com.CommandText = "select xiangmu,haoma,guige,danwei,shuliang,danjia,yingshou from xiaoshou where zhuangtai='" & zhuangtai & "'"
        Dim dr As OleDbDataReader = com.ExecuteReader
        ' All rows go on this single page, because HasMorePages is left false.
        Do While dr.Read()
            pxm = dr.Item(0)
            ppbianhao = dr.Item(1)
            ppguige = dr.Item(2)
            pdanwei = dr.Item(3)
            ' Math.Round defaults to rounding halves to even, so 2.125 prints as 2.12.
            pshul = Math.Round(dr.Item(4), 2)
            pdan = Math.Round(dr.Item(5), 2)
            pjine = Math.Round(dr.Item(6), 2)

            e.Graphics.DrawString(ppbianhao, printFont, System.Drawing.Brushes.Black, x1, y + 30)
            e.Graphics.DrawString(pxm, printFont, System.Drawing.Brushes.Black, xm, y + 30)
            e.Graphics.DrawString(ppguige, printFont, System.Drawing.Brushes.Black, guige, y + 30)
            e.Graphics.DrawString(pdanwei, printFont, System.Drawing.Brushes.Black, dw, y + 30)
            e.Graphics.DrawString(pshul, printFont, System.Drawing.Brushes.Black, shul, y + 30)
            e.Graphics.DrawString(pdan, printFont, System.Drawing.Brushes.Black, dan, y + 30)
            e.Graphics.DrawString(pjine, printFont, System.Drawing.Brushes.Black, xj, y + 30)

            y = y + 20
        Loop
        dr.Close()
        ' Label7 still holds the sale total here, because dayin does not clear it before printing.
        pzongheji = Label7.Text
        pkehu = guakehu
        e.Graphics.DrawString("合计:" + pzongheji, Me.Font, System.Drawing.Brushes.Black, x1, y + 60)
        ' Label7's text is converted to Decimal here, so it must hold a number. A zero or negative
        ' total skips the amount-in-words line.
        If Decimal.Compare(Label7.Text, 0) > 0 Then
            e.Graphics.DrawString("大写:" + pdaxie, Me.Font, System.Drawing.Brushes.Black, 200, y + 60)
        End If
        ' The footer rule sits at y + 80 and the signature row at y + 100, below the total at y +
        ' 60, measured from the y left after the last row.
        e.Graphics.DrawString("------------------------------------------------------------------------------------------------------------------------------------------------------------------------", printFont, System.Drawing.Brushes.Black, 10, y + 80)
        e.Graphics.DrawString("制单人： " + pzhidan, Me.Font, System.Drawing.Brushes.Black, x1, y + 100)
        e.Graphics.DrawString("业务员", Me.Font, System.Drawing.Brushes.Black, 130, y + 100)
        e.Graphics.DrawString("收款人", Me.Font, System.Drawing.Brushes.Black, 230, y + 100)
        e.Graphics.DrawString("保管员", Me.Font, System.Drawing.Brushes.Black, 330, y + 100)
        e.Graphics.DrawString("收货人", Me.Font, System.Drawing.Brushes.Black, 430, y + 100)
        e.Graphics.DrawString("电话： " + pdianhming, Me.Font, System.Drawing.Brushes.Black, 530, y + 100)
        e.Graphics.DrawString(pdiming, Me.Font, System.Drawing.Brushes.Black, 660, y + 100)
        Dim yidayin As String
        yidayin = "已打印"
        ' Marks the printed rows 已打印 so the next sale's query does not pick them up again.
        com.CommandText = "update xiaoshou set zhuangtai='" + yidayin + "' where zhuangtai='" + zhuangtai + "'"
        com.ExecuteNonQuery()


        qtai = mzhucebiao.tai()

        Dim DelOledb As New OleDb.OleDbCommand
        DelOledb.Connection = conn
        ' This runs after the update, so it only removes rows that still carry 未打印 at this moment.
        DelOledb.CommandText = "delete from xiaoshou where zhuangtai='" & zhuangtai & "'"
        DelOledb.ExecuteNonQuery()
        ' Resets the grid, totals and entry boxes so the form is ready for the next sale once the
        ' page is done.
        DataGridView1.DataSource = Nothing
        Label7.Text = "0"
        yingshou.Text = "0"
        shuliang.Text = "1"
        bianhao.Text = ""
        cshishou = 0.0
        count = 0

        Label12.Text = ""
        Label3.Text = ""
        leibie.Text = ""
        bianhao.Focus()
        conn.Close()
        conn.Dispose()
        printFont.Dispose()
        titleFont.Dispose()

    End Sub



    Private Sub bianhao_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bianhao.TextChanged
        ' Clearing the box returns at once and leaves the previous matches in DataGridView2.
        If bianhao.Text = "" Then Exit Sub
        Dim adapgrid As OleDbDataAdapter
        Dim connagrid As OleDbConnection
        ' Each keystroke opens its own connection, which is closed at the end of this handler.
        connagrid = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        connagrid.Open()
        adapgrid = New OleDbDataAdapter
        adapgrid.SelectCommand = New OleDbCommand
        adapgrid.SelectCommand.Connection = connagrid

        Dim chaxunxm As String
        ' Wrapping the text in % makes the LIKE test a contains match, so "123" finds any tiaoma
        ' containing 123.
        chaxunxm = "%" & Trim(bianhao.Text) & "%"
        adapgrid.SelectCommand.CommandText = "" _
        & "select tiaoma as 条码,yanse as 颜色,guige as 尺码 from kucun where tiaoma like @hao"
        ' OleDb binds parameters by position, so this single value fills the one @hao slot.
        adapgrid.SelectCommand.Parameters.AddWithValue("@hao", chaxunxm)

        Dim dsgrid As New DataSet
        adapgrid.Fill(dsgrid, "kucun")
        DataGridView2.DataSource = dsgrid.Tables("kucun")
        ' The query always returns three columns, so indexes 0 to 2 exist even when no rows match.
        DataGridView2.Columns(0).Width = 90
        DataGridView2.Columns(1).Width = 70
        DataGridView2.Columns(2).Width = 70
        connagrid.Close()
    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter moves focus to bianhao for the next entry.
        If e.KeyChar = vbCr Then
            bianhao.Focus()
        End If
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' Each click opens a new, non-modal youkajiayou window.
        Dim t As New youkajiayou
        t.Show()

    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        ' Sets the quantity box to -1 before returning focus to bianhao.
        shuliang.Text = "-1"
        bianhao.Focus()
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' fangshi is the payment method: 1 cash, 2 bank card, 3 cash card, 4 on account, 5 cash plus bank
    ''' card. A value of 0 returns at once, and other values leave the lines' fangshi as it is.
    ''' </summary>
    Private Sub dayin(ByVal fangshi As Integer)

        ' A zero payment method returns before any database or form change.
        If fangshi = 0 Then Exit Sub
        Dim mzhucebiao As zhucebiao = New zhucebiao
        qtai = mzhucebiao.tai()
        Dim conn As OleDbConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        Try
            ' Captured here because cyingshou is set to 0 further down, before printing.
            xianjinrj = cyingshou
            ' CDec fails on non-numeric text in Label19, and the Catch block then reports the
            ' error.
            pyouhui = FormatNumber(CDec(Label19.Text), 2)
            Dim mingzi As String
            mingzi = mzhucebiao.name
            pzhidan = mingzi
            qtai = mzhucebiao.tai()
            conn.Open()
            Dim com As OleDbCommand = New OleDbCommand
            com.Connection = conn

            Dim ds As DataSet
            ds = New DataSet
            Dim strzhiban As String
            strzhiban = mzhucebiao.name()
            com.Parameters.Add("@zhiban", OleDbType.WChar).Value = strzhiban
            com.Parameters.Add("@zh", OleDbType.VarWChar).Value = "未打印"
            com.Parameters.Add("@cang", OleDbType.VarWChar).Value = Label1.Text

            com.Parameters.Add("@yij", OleDbType.VarWChar).Value = "已打印"
            com.Parameters.Add("@cbshi", OleDbType.Date).Value = Now
            com.Parameters.Add("@shuiwu", OleDbType.Integer).Value = 1
            com.Parameters.Add("@qiant", OleDbType.VarChar).Value = qtai
            ' Shop name, address, phone and print mode come from ziliao, for the print handlers
            ' and the branch choice below.
            com.CommandText = "select danwei,dizhi,dianhua,dayin from ziliao"

            Dim dr As OleDbDataReader = com.ExecuteReader
            Dim dayinf As String
            ' Each row of ziliao overwrites the shop name, address, phone and print mode, so the
            ' last row wins. With no rows dayinf stays Nothing, Trim turns that into "", and the
            ' last branch below runs.
            Do While dr.Read()
                pdanming = dr.Item(0)
                pdiming = dr.Item(1)
                pdianhming = dr.Item(2)
                dayinf = dr.Item(3)
            Loop
            dr.Close()
            com.Parameters.Add("@shuliang", OleDbType.Currency).Value = 0
            com.Parameters.Add("@cbm", OleDbType.Currency).Value = 0
            com.Parameters.Add("@kubian", OleDbType.VarChar).Value = ""
            com.Parameters.Add("@cbxm", OleDbType.VarWChar).Value = ""
            com.Parameters.Add("@kum", OleDbType.Currency).Value = 0
            com.Parameters.Add("@cbjia", OleDbType.Currency).Value = 0
            com.Parameters.Add("@chenbenshu", OleDbType.Currency).Value = 0
            com.Parameters.Add("@kujinj", OleDbType.Currency).Value = 0
            com.Parameters.Add("@leibie", OleDbType.VarWChar).Value = ""
            com.Parameters.Add("@huohao", OleDbType.VarChar).Value = ""
            com.Parameters.Add("@yanse", OleDbType.VarWChar).Value = ""
            com.Parameters.Add("@xmdw", OleDbType.WChar).Value = ""
            com.Parameters.Add("@xsdj", OleDbType.Currency).Value = 0
            com.Parameters.Add("@cshu", OleDbType.Currency).Value = 0
            com.Parameters.Add("@cmon", OleDbType.Currency).Value = 0
            com.Parameters.Add("@xshu", OleDbType.Currency).Value = 0
            com.Parameters.Add("@xmon", OleDbType.Currency).Value = 0
            com.Parameters.Add("@gui", OleDbType.VarChar).Value = ""
            com.Parameters.Add("@kkh", OleDbType.VarWChar).Value = guakehu
            com.Parameters.Add("@xian", OleDbType.WChar).Value = "现金"
            com.Parameters.Add("@yin", OleDbType.WChar).Value = "银行卡"
            com.Parameters.Add("@chu", OleDbType.WChar).Value = "现金卡"
            com.Parameters.Add("@gua", OleDbType.WChar).Value = "挂账"

            com.Parameters.Add("@xyy", OleDbType.WChar).Value = "现金+银行卡"
            Dim yumonth As Integer
            Dim yuyear As Integer
            ' The previous month wraps across the year: January gives month 12 of the previous
            ' year.
            If Now.Month = 1 Then
                yuyear = Now.Year - 1
                yumonth = 12
            Else
                yuyear = Now.Year
                yumonth = Now.Month - 1
            End If
            com.Parameters.Add("@yumy", OleDbType.Currency).Value = 0
            com.Parameters.Add("@yusl", OleDbType.Currency).Value = 0
            com.Parameters.Add("@hky", OleDbType.Integer).Value = yumonth
            com.Parameters.Add("@hyn", OleDbType.Integer).Value = yuyear
            com.Parameters.Add("@hkh", OleDbType.Integer).Value = Now.Month
            com.Parameters.Add("@hyear", OleDbType.Integer).Value = Now.Year
            com.CommandText = "select hao from danju"
            Dim dd As OleDbDataReader = com.ExecuteReader
            Dim hao As Integer
            Dim yuestr As String
            Dim ristr As String
            Dim xinhao As Integer
            ' Only the first row of danju is read. With no row, hao stays 0, the number ends in
            ' "01", and the update below has no row to write to.
            If dd.Read() Then
                hao = dd.Item(0)
                dd.Close()
            Else
                dd.Close()
            End If
            ' This value is overwritten below by the full document number.
            danjuh = hao + 1
            ' Month and day are padded to two digits, so 3 becomes "03" and 11 stays "11".
            If Now.Month > 9 Then
                yuestr = Now.Month
            Else
                yuestr = "0" & Now.Month

            End If
            If Now.Day > 9 Then
                ristr = Now.Day
            Else
                ristr = "0" & Now.Day
            End If


            ' The number is "NO." followed by the year, the padded month and day, "0", and hao +
            ' 1. With hao = 41 it ends in "042", and with hao = 99 it ends in "0100", so the
            ' length grows.
            danjuh = "NO." & Now.Year & yuestr & ristr & "0" & (hao + 1)
            com.Parameters.Add("@newd", OleDbType.BigInt).Value = hao + 1
            xinhao = hao + 1
            ' The new counter goes back into danju as text, with no WHERE clause, before anything
            ' is printed. A later failure therefore still leaves the number used.
            com.CommandText = "update danju set hao='" & xinhao & "'"
            com.ExecuteNonQuery()

            Dim dumin As Decimal
            ' The entry boxes are cleared here, but Label7 is kept, because the total is still
            ' needed for the amount in words and the print handler.
            count = 0

            shuliang.Text = "1"
            danjia.Text = ""
            yingshou.Text = "0"
            bianhao.Text = ""
            Label12.Text = ""
            Label3.Text = ""
            bianhao.Text = ""
            bianhao.Focus()
            cyingshou = 0
            cshishou = 0
            leibie.Text = ""
            com.Parameters.Add("@zt", OleDbType.VarWChar).Value = "未打印"
            qtai = mzhucebiao.tai()
            com.Parameters.Add("@yijj", OleDbType.VarWChar).Value = "已打印"
            ' A negative total is negated and formatted to two decimals before conversion, so
            ' -12.5 becomes "12.50". A positive total is passed exactly as shown in Label7. A zero
            ' total, or input that chinesenum reports as not valid, leaves pdaxie empty.
            If CDec(Label7.Text) < 0 Then
                dumin = 0 - CDec(Label7.Text)
                daxie = FormatNumber(dumin, 2)
                Dim myChineseNum As chinesenum
                myChineseNum = New chinesenum()
                myChineseNum.InputString = daxie
                If myChineseNum.Valid Then
                    pdaxie = myChineseNum.OutString
                Else
                    pdaxie = String.Empty

                End If
            ElseIf CDec(Label7.Text) = 0 Then
                pdaxie = ""
            ElseIf CDec(Label7.Text) > 0 Then
                daxie = Label7.Text
                Dim myChineseNum As chinesenum
                myChineseNum = New chinesenum()
                myChineseNum.InputString = daxie
                If myChineseNum.Valid Then
                    pdaxie = myChineseNum.OutString
                Else
                    pdaxie = String.Empty

                End If
            End If

            ' pkehu is set from guakehu before guakehu is cleared at the end.
            pkehu = guakehu
            ' dayinf picks the output. "小票打印机" prints the receipt and "发票" prints the invoice.
            ' Anything else prints nothing and marks the pending lines 已打印 in that branch itself.
            ' In the invoice branch, the PrintPage handler of PrintDocument3 does that marking
            ' instead.
            If Trim(dayinf) = "小票打印机" Then
                ' Only fangshi values 1 to 5 set the text. Other values keep the old prfangshi.
                If fangshi = 1 Then
                    prfangshi = "付款方式： 现金"
                ElseIf fangshi = 2 Then
                    prfangshi = "付款结账方式： 银行卡"
                ElseIf fangshi = 3 Then
                    prfangshi = "付款方式： 现金卡"
                ElseIf fangshi = 4 Then
                    prfangshi = "付款方式： 挂账"

                ElseIf fangshi = 5 Then
                    prfangshi = "付款方式： 现金+银行卡"
                End If

                Dim fsxianjin As String = "现金"
                Dim fsyinhang As String = "银行卡"
                Dim fsxianjinka As String = "现金卡"
                Dim fsguazhang As String = "挂账"
                Dim fsxianjinyinhang As String = "现金+银行卡"
                Dim yidayin As String = "已打印"
                Dim weidayin As String = "未打印"
                ' Single quotes in the customer name are doubled, so a'b is stored as a''b.
                com.CommandText = "update xiaoshou set kehu='" & Replace(guakehu, "'", "''") & "' where zhuangtai='" & weidayin & "'"
                com.ExecuteNonQuery()
                If fangshi = 1 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjin & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 2 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsyinhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 3 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjinka & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 4 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsguazhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 5 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjinyinhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                End If

                ' Print raises the PrintPage events before it returns, so everything the handler
                ' reads must already be set.
                PrintDocument2.Print()
                bianhao.Focus()
            ElseIf Trim(dayinf) = "发票" Then
                Dim fsxianjin As String = "现金"
                Dim fsyinhang As String = "银行卡"
                Dim fsxianjinka As String = "现金卡"
                Dim fsguazhang As String = "挂账"
                Dim fsxianjinyinhang As String = "现金+银行卡"
                Dim yidayin As String = "已打印"
                Dim weidayin As String = "未打印"
                ' The ? placeholder takes guakehu by position, so the name needs no quote
                ' escaping.
                Dim kehucom As New OleDbCommand("update xiaoshou set kehu=? where zhuangtai='" & weidayin & "'", conn)
                kehucom.Parameters.AddWithValue("@kehu", guakehu)
                kehucom.ExecuteNonQuery()
                If fangshi = 1 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjin & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 2 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsyinhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 3 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjinka & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 4 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsguazhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 5 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjinyinhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                End If


                ' The PrintPage handler above marks the rows 已打印, deletes, and resets the form and
                ' Label7.
                PrintDocument3.Print()

            Else
                Dim fsxianjin As String = "现金"
                Dim fsyinhang As String = "银行卡"
                Dim fsxianjinka As String = "现金卡"
                Dim fsguazhang As String = "挂账"
                Dim yidayin As String = "已打印"
                Dim weidayin As String = "未打印"
                Dim fsxianjinyinhang As String = "现金+银行卡"
                ' Only this branch limits the customer update to rows whose zhiban matches the
                ' current name. The payment method updates below still touch every 未打印 row.
                Dim kehucom As New OleDbCommand("update xiaoshou set kehu=? where zhuangtai='" & weidayin & "' and zhiban=?", conn)
                kehucom.Parameters.AddWithValue("@kehu", guakehu)
                kehucom.Parameters.AddWithValue("@zhiban", strzhiban)
                kehucom.ExecuteNonQuery()
                If fangshi = 1 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjin & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 2 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsyinhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 3 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjinka & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 4 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsguazhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                ElseIf fangshi = 5 Then
                    com.CommandText = "update xiaoshou set fangshi='" & fsxianjinyinhang & "' where zhuangtai='" & weidayin & "'"
                    com.ExecuteNonQuery()
                End If
                ' Without a printout, the rows are marked 已打印 here directly.
                com.CommandText = "update xiaoshou set zhuangtai='" + yidayin + "'where zhuangtai='" + weidayin + "'"
                com.ExecuteNonQuery()
                qtai = mzhucebiao.tai()
                qtai = mzhucebiao.tai()
                DataGridView1.DataSource = Nothing
                DataGridView1.Refresh()

                conn.Close()
                conn.Dispose()
                shuliang.Text = "1"

                ' Clearing Label7 and Label19 here leaves the form at zero totals, as the invoice
                ' handler does.
                Label7.Text = "0"
                Label19.Text = "0"
                bianhao.Text = ""
                cshishou = 0
                count = 0
                Label12.Text = ""
                Label3.Text = ""
                leibie.Text = ""
                TextBox1.Text = ""
                bianhao.Focus()

            End If


            ' Runs after every branch, so Label19 always ends at 0 once dayin gets this far.
            Label19.Text = 0
            conn.Close()
            conn.Dispose()
            bianhao.Text = ""
            ' The customer is cleared so the next sale starts without one.
            guakehu = ""
            bianhao.Focus()
            ' Payment method 3 opens a youkajiayou window after the sale is finished.
            If fangshi = 3 Then
                Dim yq As New youkajiayou
                yq.Show()
            End If

        Catch ex As Exception
            ' Any failure shows the full exception text. Database changes made before it, such as
            ' the advanced danju counter, stay in place.
            MessageBox.Show(ex.ToString)
            conn.Close()
        End Try

    End Sub

End Class
