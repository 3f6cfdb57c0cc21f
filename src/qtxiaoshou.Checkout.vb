' Runs the till side of a sales form: entering quantity and discount, settling an open sale with
' optional member-card points, printing the cashier's daily totals, writing raw bytes to the
' printer port and installing a serial-port control. Each database handler opens its own Jet
' connection to the same .mdb file and runs all its statements on one reused OleDbCommand.
' MenuItem17 fills the class fields xianjin, yinhang, chuzhi, guazhang and youhui and only then
' calls PrintDocument1.Print. Its PrintPage handler reads those fields, so they must be set first.
' Both checkout handlers clear the price, discount and member-type boxes and pass the
' payment-method code to dayin.
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.IO
Imports System.Text

Partial Public Class qtxiaoshou
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Asks for a quantity, writes it to shuliang and returns focus to the item-code box bianhao.
    ''' TopMost is turned off first so the input box is not covered by the form.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        Me.TopMost = False   '不置于最上面

        Dim x As Integer
        Dim prompt, title, defaults As String
        Dim nmyinfo As String
        prompt = "请输入数量 "    ' 设置提示信息。
        title = "输入提示框！"    ' 设置标题。 
        defaults = ""    ' 设置缺省值。
        ' 显示信息、标题和缺省值。
        nmyinfo = InputBox(prompt, title, defaults, 300, 100)
        ' Cancel, an empty entry or text that is not a number leaves the quantity as it is.
        If Not IsNumeric(nmyinfo) Then Exit Sub
        ' The conversion to Integer rounds a decimal entry, so 2.6 becomes 3 and 2.5 becomes 2
        ' (half to even). A number beyond the Integer range throws here.
        x = nmyinfo
        shuliang.Text = x
        bianhao.Focus()
    End Sub


    ''' <summary>
    ''' Builds the daily settlement slip for the cashier from zhucebiao.name. It runs five sums over
    ''' today's xiaoshou rows, one per payment kind plus the discount column, and stores each in a
    ''' class field that PrintDocument1_PrintPage prints.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click

        Dim cn As OleDbConnection
        Try
            Dim mzhucebiao As New zhucebiao

            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")

            cn.Open()

            Dim dayinf As String
            Dim sqlcmd As OleDbCommand
            Dim mydater As OleDbDataReader
            sqlcmd = New OleDbCommand
            sqlcmd.Connection = cn

            sqlcmd.CommandText = "select dayin from ziliao"

            mydater = sqlcmd.ExecuteReader
            If mydater.Read Then

                dayinf = mydater.Item(0)

            End If
            mydater.Close()

            Dim zhiban As String
            sqlcmd.Parameters.Add("@kh", OleDbType.Integer).Value = Now.Day
            sqlcmd.Parameters.Add("@noww", OleDbType.Date).Value = Now
            sqlcmd.Parameters.Add("@yey", OleDbType.Integer).Value = Now.Year
            sqlcmd.Parameters.Add("@mon", OleDbType.Integer).Value = Now.Month

            zhiban = mzhucebiao.name

            ' Day, year and month of Now are compared separately in each query, so only rows whose
            ' shijian falls on the current calendar day are summed.
            Dim ri As String = Now.Day.ToString
            Dim nian As String = Now.Year.ToString
            Dim yue As String = Now.Month.ToString


            sqlcmd.Parameters.Add("@zhi", OleDbType.WChar).Value = zhiban
            sqlcmd.Parameters.Add("@zhuang", OleDbType.VarWChar).Value = "已结帐"
            sqlcmd.Parameters.Add("@shuiwu", OleDbType.Integer).Value = 1
            sqlcmd.Parameters.Add("@xj", OleDbType.VarWChar).Value = "现金"
            Dim fsyinhang As String = "银行卡"
            sqlcmd.Parameters.Add("@czk", OleDbType.VarWChar).Value = "现金卡"
            sqlcmd.Parameters.Add("@gz", OleDbType.VarWChar).Value = "挂账"
            Dim fsxianjinka As String = "现金卡"
            Dim fsxianjin As String = "现金"
            Dim fsguazhang As String = "挂账"

            Dim dyinhang As Decimal
            Dim dxianj As Decimal
            Dim dxianjc As Decimal
            Dim dguaz As Decimal
            Dim dyouh As Decimal

            ' Single quotes in the cashier name are doubled, so a name containing an apostrophe
            ' stays one string literal.
            sqlcmd.CommandText = "select sum([money]) from xiaoshou where day(shijian) = '" + ri + "' and year(shijian)='" + nian + "' and month(shijian) = '" + yue + "' and fangshi = '" + fsyinhang + "' and zhiban = '" + Replace(zhiban, "'", "''") + "'"

            mydater = sqlcmd.ExecuteReader

            Try
                ' When the cashier had no bank-card sales today, SUM returns one row holding
                ' DBNull. CDec then throws, and the Catch closes the reader and reports 0.
                If mydater.Read Then
                    dyinhang = CDec(mydater.Item(0))
                End If
                ' FormatNumber gives a two-decimal string that converts back to Decimal, so the
                ' total is rounded to cents before it is stored.
                dyinhang = FormatNumber(dyinhang, 2)
                mydater.Close()
            Catch
                mydater.Close()
                dyinhang = 0
            End Try

            yinhang = CStr(dyinhang)

            sqlcmd.CommandText = "select sum([money]) from xiaoshou where day(shijian) = '" + ri + "' and year(shijian)='" + nian + "' and month(shijian) = '" + yue + "' and fangshi = '" + fsxianjin + "' and zhiban = '" + Replace(zhiban, "'", "''") + "'"

            Dim drxianjin As OleDbDataReader
            drxianjin = sqlcmd.ExecuteReader

            Try
                If drxianjin.Read Then
                    dxianj = CDec(drxianjin.Item(0))
                End If
                drxianjin.Close()
            Catch
                drxianjin.Close()
                dxianj = 0
            End Try

            ' The cash total is kept as formatted text. With comma grouping in the regional
            ' settings, 1234.5 becomes "1,234.50".
            xianjin = FormatNumber(dxianj, 2)

            sqlcmd.CommandText = "select sum([money]) from xiaoshou where day(shijian) = '" + ri + "' and year(shijian)='" + nian + "' and month(shijian) = '" + yue + "' and fangshi = '" + fsxianjinka + "' and zhiban = '" + Replace(zhiban, "'", "''") + "'"

            Dim drchuzhi As OleDbDataReader
            drchuzhi = sqlcmd.ExecuteReader

            Try
                If drchuzhi.Read Then
                    dxianjc = CDec(drchuzhi.Item(0))
                End If
                drchuzhi.Close()
            Catch
                dxianjc = 0
                drchuzhi.Close()
            End Try

            ' Stored-value card ("现金卡") total, with the same DBNull-to-0 handling.
            chuzhi = FormatNumber(dxianjc, 2)


            sqlcmd.Parameters.Add("@shui", OleDbType.Integer).Value = 1
            sqlcmd.CommandText = "select sum([money]) from xiaoshou where day(shijian) = '" + ri + "' and year(shijian)='" + nian + "' and month(shijian) = '" + yue + "' and fangshi = '" + fsguazhang + "' and zhiban = '" + Replace(zhiban, "'", "''") + "'"

            Dim drguazhang As OleDbDataReader
            drguazhang = sqlcmd.ExecuteReader


            Try
                If drguazhang.Read Then

                    dguaz = CDec(drguazhang.Item(0))

                End If
                drguazhang.Close()

            Catch

                dguaz = 0
                drguazhang.Close()

            End Try

            ' On-account ("挂账") total, with the same handling.
            guazhang = FormatNumber(dguaz, 2)


            ' The discount sum has no payment-kind filter, so it covers every sale of this cashier
            ' today.
            sqlcmd.CommandText = "select sum(youhui) from xiaoshou where day(shijian) = '" + ri + "' and year(shijian)='" + nian + "' and month(shijian) = '" + yue + "' and zhiban = '" + Replace(zhiban, "'", "''") + "'"

            Dim dryouhui As OleDbDataReader
            dryouhui = sqlcmd.ExecuteReader

            Try
                If dryouhui.Read Then
                    dyouh = CDec(dryouhui.Item(0))
                End If
                dryouhui.Close()
            Catch
                dyouh = 0
                dryouhui.Close()
            End Try

            youhui = FormatNumber(dyouh, 2)
            ' The connection is closed before printing because PrintPage works only from the
            ' fields filled above.
            cn.Close()
            cn.Dispose()

            ' Print raises PrintPage, which draws the slip from the fields just set.
            PrintDocument1.Print()

        Catch ex As Exception
            ' Any open or query failure shows the full exception text, and no slip is printed.
            MessageBox.Show(ex.ToString)
            If cn IsNot Nothing Then cn.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Copies the MSCOMM serial-communication control files from the program folder into system32
    ''' and registers the OCX.
    ''' </summary>
    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click

        Dim MSCOMM32str As String = System.AppDomain.CurrentDomain.BaseDirectory & "\" & "MSCOMM32.OCX"
        Dim MSCOMM32DESC As String = "C:\WINDOWS\system32\" & "MSCOMM.SRG"
        Dim MSCOMM32SRGstr As String = System.AppDomain.CurrentDomain.BaseDirectory & "\" & "MSCOMM.SRG"
        Dim MSCOMM32SRGdestr As String = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "\" & "MSCOMM.SRG"
        Dim MSCOMM32OCXdesstr As String = "C:\WINDOWS\system32\" & "MSCOMM32.OCX"
        Dim MSCOMM32DEPdesStr As String = "C:\WINDOWS\system32\" & "MSCOMM32.DEP"
        Dim MSCOMM32DEPstr As String = System.AppDomain.CurrentDomain.BaseDirectory & "\" & "MSCOMM32.DEP"

        ' Installs the serial-port control only when its marker file is missing from system32 and
        ' present next to the program. An OCX or DEP already there is overwritten.
        If (System.IO.File.Exists(MSCOMM32DESC) = False) And (System.IO.File.Exists(MSCOMM32SRGstr) = True) Then
            ' No overwrite flag is needed because the If has just found this file absent. It is
            ' copied first, so if a later copy throws, the marker already exists and later clicks
            ' skip the install.
            File.Copy(MSCOMM32SRGstr, MSCOMM32DESC)
            File.Copy(MSCOMM32str, MSCOMM32OCXdesstr, True)
            File.Copy(MSCOMM32DEPstr, MSCOMM32DEPdesStr, True)
            ' The /s switch registers without a result dialog. Process.Start returns at once and
            ' does not wait for registration to finish.
            System.Diagnostics.Process.Start("regsvr32", "/s mscomm32.ocx")
        End If

    End Sub

    ''' <summary>
    ''' Settles the open sale whose total is in Label7. It chooses a payment method, credits member
    ''' points when a card or phone is entered, clears the entry fields and hands the method code to
    ''' dayin.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim sqlcmd As OleDbCommand
        Dim cn As OleDbConnection
        guakehu = ""
        ' An empty or "0" total means there is nothing to settle.
        If Label7.Text = "" Or Label7.Text = "0" Then
            MessageBox.Show("没有未结账的销售单")
            bianhao.Focus()
        Else
            Dim fangshi As Integer
            Dim prompt, title, defaults As String
            Dim nmyinfo As String

            prompt = "请输入付款方式数字代码后按回车键   1 现金； 2 银行卡； 3 现金卡； 4 挂账；5 现金+银行卡; 0 退出"    ' 设置提示信息。
            title = "输入提示框！"    ' 设置标题。 
            defaults = "1"    ' 设置缺省值。
            ' 显示信息、标题和缺省值。

            Dim mzhucebiao As New zhucebiao
            Dim wenfangshi As String = mzhucebiao.fangshi

            ' The method is asked for only when the zhucebiao.fangshi setting is "是" (yes).
            ' Otherwise the sale is settled as cash, code 1.
            If Trim(wenfangshi) = "是" Then
                nmyinfo = InputBox(prompt, title, defaults, 300, 100)
                ' Cancel or text that is not a number counts as 0 退出.
                If Not IsNumeric(nmyinfo) Then nmyinfo = "0"
                fangshi = nmyinfo
            Else
                fangshi = 1
            End If
            If fangshi = 0 Then
                bianhao.Focus()
                Exit Sub
            End If

            If fangshi = 4 Then
                ' For on-account sales (code 4), the customer is whatever text is in ComboBox1.
                guakehu = ComboBox1.Text
            End If

            ' The amount paid is set to the full total and the change is left empty, so no change
            ' is computed here.
            ppshishou = Label7.Text
            ppzhaoling = ""

            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")

            cn.Open()

            Dim dayinf As String
            sqlcmd = New OleDbCommand
            sqlcmd.Connection = cn

            sqlcmd.CommandText = "select dayin from ziliao"

            Dim drdayin As OleDbDataReader
            drdayin = sqlcmd.ExecuteReader

            If drdayin.Read Then

                dayinf = drdayin.Item(0)

            End If
            drdayin.Close()

            pjifen = Label7.Text

            Dim zhuce As zhucebiao = New zhucebiao

            Dim zhiban As String = zhuce.name

            If TextBox1.Visible = True And TextBox1.Text <> "" Then

                Dim jifen As String
                Dim drjifen As OleDbDataReader

                Try
                    ' RadioButton2 selects lookup by phone number (dianhua); otherwise the entry
                    ' is a card key. The same choice drives both updates below.
                    If RadioButton2.Checked Then
                        sqlcmd.CommandText = "select jifen from huiyuanka where dianhua=?"
                    Else
                        sqlcmd.CommandText = "select jifen from huiyuanka where cardkey=?"
                    End If
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@key", TextBox1.Text)

                    drjifen = sqlcmd.ExecuteReader
                    ' If no card matches, Read returns False and Item(0) throws, so the Catch
                    ' treats the member as having 0 points.
                    drjifen.Read()
                    jifen = drjifen.Item(0)
                    drjifen.Close()

                Catch
                    jifen = "0"
                    drjifen.Close()
                End Try

                Label24.Text = jifen


                Dim tuphao As String = ""

                Dim tuixiangmu As String = "积分卡"
                ' The new balance is old points plus the sale total: 120 points and a 35.50 sale
                ' give 155.50. It is written as a string to both zongjifen and jifen.
                Dim zongjifen As String = CDec(Label7.Text) + CDec(jifen)

                Label23.Text = "总积分：" + FormatNumber(CDec(jifen) + CDec(Label7.Text), 2)
                Label23.Visible = True
                Label24.Visible = True
                pzongjifen = FormatNumber(CDec(jifen) + CDec(Label7.Text), 2)

                ' OleDb parameters are positional, so the two ? marks take the card key and then
                ' the cashier name, in the order they are added. The row logs the credit as a
                ' "积分卡" entry with the sale total as both money and points.
                sqlcmd.CommandText = "insert into xiaofei(shijian,fangshi,cardkey,xiangmu,[money],zhiban,jifen,nam)values(#" + Now + "#,'" + tuixiangmu + "',?,'" + "0" + "','" + Label7.Text + "',?,'" + Label7.Text + "','" + tuphao + "')"
                sqlcmd.Parameters.Clear()
                sqlcmd.Parameters.AddWithValue("@cardkey", TextBox1.Text)
                sqlcmd.Parameters.AddWithValue("@zhiban", If(zhiban, ""))


                sqlcmd.ExecuteNonQuery()

                ' The @key parameter added here stays on the command and also serves the tier
                ' update further down, which has a single ? mark too.
                sqlcmd.Parameters.Clear()
                sqlcmd.Parameters.AddWithValue("@key", TextBox1.Text)
                If RadioButton2.Checked Then
                    sqlcmd.CommandText = "update huiyuanka set zongjifen='" + zongjifen + "',jifen='" + zongjifen + "' where dianhua=?"
                    sqlcmd.ExecuteNonQuery()
                Else
                    sqlcmd.CommandText = "update huiyuanka set zongjifen='" + zongjifen + "',jifen='" + zongjifen + "' where cardkey=?"
                    sqlcmd.ExecuteNonQuery()
                End If

                Dim jibie As String
                jibie = zhuce.jibie

                If jibie = "是" Then
                    Dim kaleixing As String


                    ' CInt rounds each part half to even. So 120 points plus a 35.50 sale gives
                    ' 156 for the tier lookup, while the stored balance is 155.50.
                    Dim xinjifen As Integer = CInt(jifen) + CInt(Label7.Text)
                    Dim mzhekou As zhekou = New zhekou
                    ' The string returned by zhekou.leixing for the new point total is written to
                    ' the member's yhfangshi column.
                    kaleixing = mzhekou.leixing(xinjifen)

                    If RadioButton2.Checked Then
                        sqlcmd.CommandText = "update huiyuanka set yhfangshi='" + kaleixing + "' where dianhua=?"
                        sqlcmd.ExecuteNonQuery()
                    Else
                        sqlcmd.CommandText = "update huiyuanka set yhfangshi='" + kaleixing + "' where cardkey=?"
                        sqlcmd.ExecuteNonQuery()
                    End If

                End If
            End If
            '------------------------------------


            cn.Close()
            cn.Dispose()

            ' The member type, the discount percent and the price are cleared so the next sale
            ' does not inherit them.
            Label17.Text = ""
            Label29.Text = ""
            danjia.Text = ""

            bianhao.Focus()
            dayin(fangshi)
            bianhao.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Turning the input method off while the price box has focus keeps typed digits half-width.
    ''' </summary>
    Private Sub danjia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles danjia.GotFocus
        danjia.ImeMode = Windows.Forms.ImeMode.Off
    End Sub

    ''' <summary>
    ''' Enter in the price box sends focus back to the item-code box.
    ''' </summary>
    Private Sub danjia_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles danjia.KeyPress
        If e.KeyChar = vbCr Then
            bianhao.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Draws the daily slip: title, print time, cashier, a rule, then the five totals set by
    ''' MenuItem17_Click. Lines are placed 30 units apart, 28 for the last.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim myfont As New Font("宋体", 13)
        e.Graphics.DrawString("销售日结单", myfont, Brushes.Black, 70, 30)

        ' The time and cashier are taken when the page is drawn and kept in hzshijian and hzname.
        hzshijian = Now.ToString
        Dim nmy As New zhucebiao
        hzname = nmy.name

        e.Graphics.DrawString("日期：" + hzshijian, myfont, Brushes.Black, 50, 60)
        e.Graphics.DrawString("收银员：" + hzname, myfont, Brushes.Black, 50, 80)
        e.Graphics.DrawString("--------------------------------------------------------", myfont, Brushes.Black, 50, 100)

        e.Graphics.DrawString("现金：" + xianjin, myfont, Brushes.Black, 50, 120)
        e.Graphics.DrawString("银行卡：" + yinhang, myfont, Brushes.Black, 50, 150)
        e.Graphics.DrawString("挂账：" + guazhang, myfont, Brushes.Black, 50, 180)
        e.Graphics.DrawString("优惠：" + youhui, myfont, Brushes.Black, 50, 210)
        e.Graphics.DrawString("现金卡：" + chuzhi, myfont, Brushes.Black, 50, 238)

    End Sub

    ''' <summary>
    ''' Stores a discount percentage in Label29. As the prompt says, 85 means the customer pays 85%
    ''' of the list price. Checkout clears it.
    ''' </summary>
    Private Sub MenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim x As Integer
        Dim prompt, title, defaults As String
        Dim nmyinfo As String

        prompt = "请输入打折比例 如：85 代表原价的85% 即85折，输入完成按回车键！ "    ' 设置提示信息。
        title = "输入提示框！"    ' 设置标题。 
        defaults = ""    ' 设置缺省值。
        ' 显示信息、标题和缺省值。
        nmyinfo = InputBox(prompt, title, defaults, 300, 100)
        ' Cancel or non-numeric input leaves the previous discount in place.
        If Not IsNumeric(nmyinfo) Then Exit Sub
        x = nmyinfo
        Label29.Text = x
        bianhao.Focus()
    End Sub

    ''' <summary>
    ''' A checkout like Button1_Click, but it never asks for a method: fangshi is fixed at 1 (cash).
    ''' Members are looked up by card key only, and the card type is not recalculated.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim sqlcmd As OleDbCommand
        Dim cn As OleDbConnection
        guakehu = ""
        If Label7.Text = "" Or Label7.Text = "0" Then
            MessageBox.Show("没有未结账的销售单")
            bianhao.Focus()
        Else

            Dim fangshi As Integer
            Dim prompt, title, defaults As String

            prompt = "请输入付款方式数字代码后按回车键   1 现金；  2 银行卡；  3 现金卡； 4 挂账； 0 退出"    ' 设置提示信息。
            title = "输入提示框！"    ' 设置标题。 
            defaults = "1"    ' 设置缺省值。

            fangshi = 1

            If fangshi = 4 Then
                guakehu = InputBox("请输入客户名称", title, "", 300, 100)
            End If

            ppshishou = Label7.Text
            ppzhaoling = ""

            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")

            cn.Open()

            Dim dayinf As String
            sqlcmd = New OleDbCommand
            sqlcmd.Connection = cn

            sqlcmd.CommandText = "select dayin from ziliao"

            Dim drdayin As OleDbDataReader
            drdayin = sqlcmd.ExecuteReader

            If drdayin.Read Then

                dayinf = drdayin.Item(0)

            End If
            drdayin.Close()

            pjifen = Label7.Text

            Dim zhuce As zhucebiao = New zhucebiao

            Dim zhiban As String = zhuce.name

            If TextBox1.Visible = True And TextBox1.Text <> "" Then

                Dim jifen As String
                Dim drjifen As OleDbDataReader

                Try

                    sqlcmd.CommandText = "select jifen from huiyuanka where cardkey=?"
                    sqlcmd.Parameters.Clear()
                    sqlcmd.Parameters.AddWithValue("@key", TextBox1.Text)

                    drjifen = sqlcmd.ExecuteReader
                    drjifen.Read()
                    jifen = drjifen.Item(0)
                    drjifen.Close()

                Catch
                    jifen = "0"
                    drjifen.Close()
                End Try

                Label24.Text = jifen


                Dim tuphao As String = ""


                Dim tuixiangmu As String = "积分卡"
                Dim zongjifen As String = CDec(Label7.Text) + CDec(jifen)

                Label23.Text = "总积分：" + FormatNumber(CDec(jifen) + CDec(Label7.Text), 2)
                ' Unlike Button1_Click, this handler does not make Label23 and Label24 visible.
                pzongjifen = FormatNumber(CDec(jifen) + CDec(Label7.Text), 2)

                sqlcmd.CommandText = "insert into xiaofei(shijian,fangshi,cardkey,xiangmu,[money],zhiban,jifen,nam)values('" + Now + "','" + tuixiangmu + "',?,'" + "0" + "','" + Label7.Text + "',?,'" + Label7.Text + "','" + tuphao + "')"
                sqlcmd.Parameters.Clear()
                sqlcmd.Parameters.AddWithValue("@cardkey", TextBox1.Text)
                sqlcmd.Parameters.AddWithValue("@zhiban", If(zhiban, ""))


                sqlcmd.ExecuteNonQuery()
                ' The parameters are cleared and rebuilt because the update has its own single ?
                ' mark.
                sqlcmd.CommandText = "update huiyuanka set zongjifen='" + zongjifen + "',jifen='" + zongjifen + "' where cardkey=?"
                sqlcmd.Parameters.Clear()
                sqlcmd.Parameters.AddWithValue("@key", TextBox1.Text)
                sqlcmd.ExecuteNonQuery()

            End If
            '------------------------------------

            cn.Close()
            cn.Dispose()

            Label17.Text = ""
            Label29.Text = ""
            danjia.Text = ""
            dayin(fangshi)
        End If
    End Sub


    ''' <summary>
    ''' Enter in the member box looks up the card by phone or card key. It shows the point total in
    ''' Label24 and the card type in Label17.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        If e.KeyChar = vbCr Then
            Dim myadta As OleDbDataReader
            Dim cn As OleDbConnection
            Dim sqlcmd As OleDbCommand
            Dim huiyuanjifen As String
            Dim huiyuanleixing As String
            Try
                pjifen = Label7.Text
                cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
                cn.Open()
                sqlcmd = New OleDbCommand
                sqlcmd.Connection = cn

                If RadioButton2.Checked Then
                    sqlcmd.CommandText = "select zongjifen,yhfangshi from huiyuanka where dianhua=?"
                Else
                    sqlcmd.CommandText = "select zongjifen,yhfangshi from huiyuanka where cardkey=?"
                End If
                sqlcmd.Parameters.AddWithValue("@key", TextBox1.Text)

                myadta = sqlcmd.ExecuteReader

                ' If several rows match, the last one wins. If none match, both values stay
                ' Nothing and Label24 shows empty text.
                Do While myadta.Read
                    huiyuanjifen = myadta.Item(0)
                    huiyuanleixing = myadta.Item(1)
                Loop
                myadta.Close()
                Label24.Text = huiyuanjifen
                Label24.Visible = True
                Label17.Text = huiyuanleixing
                cn.Close()
                cn.Dispose()
                bianhao.Focus()
            Catch ex As Exception
                MessageBox.Show("卡数据错误")
                If cn IsNot Nothing Then cn.Close()
                TextBox1.Focus()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The ANSI CreateFileA lets the program open the LPT1 device like a file and get a raw handle.
    ''' </summary>
    Private Declare Ansi Function CreateFile Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As IntPtr

    ''' <summary>
    ''' Sends a raw escape sequence straight to the printer on LPT1, bypassing the Windows print
    ''' spooler.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click


        Dim hd As IntPtr
        Dim file As FileStream
        Dim sw As StreamWriter
        Dim sr As StreamReader

        ' &HC0000000 requests read and write access, share mode 0 opens the port exclusively, and
        ' 3 is OPEN_EXISTING. The call fails unless the port exists and is free.
        hd = CreateFile("LPT1", &HC0000000, 0, 0, 3, 0, 0)

        ' -1 is INVALID_HANDLE_VALUE, which is returned when the port cannot be opened.
        If hd.ToInt32 = -1 Then

            MsgBox("没有连接打印机或者打印机端口不是LPT1")
            Exit Sub
        End If

        ' The FileStream takes ownership of the handle, so closing it releases the port.
        file = New FileStream(hd, FileAccess.ReadWrite)
        sr = New StreamReader(file)
        sw = New StreamWriter(file, System.Text.Encoding.Default)

        ' Writes ESC 'p' followed by three argument bytes. Encoding.Default converts each
        ' character through the system ANSI code page before it reaches the port.
        sw.Write(Chr(&H1B).ToString + "p" + Chr(0) + Chr(60) + Chr(&HFF))
        ' Closing the writer flushes the buffered bytes and closes the underlying stream with it.
        sw.Close()
        file.Close()
    End Sub


    ''' <summary>
    ''' Picking a ComboBox2 entry returns focus to bianhao.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        bianhao.Focus()
    End Sub

    ''' <summary>
    ''' StrConv with Narrow turns full-width characters, as typed through a Chinese IME, into
    ''' half-width ones, so "１２３" becomes "123". Setting Text moves the caret, so it is put back at
    ''' the end to let typing continue.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        TextBox1.Text = StrConv(TextBox1.Text, VbStrConv.Narrow, 0)
        TextBox1.SelectionStart = Len(TextBox1.Text)
    End Sub

    ''' <summary>
    ''' Applies the same narrowing to the price box, so full-width digits are stored as ordinary
    ''' half-width ones.
    ''' </summary>
    Private Sub danjia_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles danjia.TextChanged
        danjia.Text = StrConv(danjia.Text, VbStrConv.Narrow, 0)
        danjia.SelectionStart = Len(danjia.Text)
    End Sub

End Class
