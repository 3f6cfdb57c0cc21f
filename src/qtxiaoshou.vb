' Records point-of-sale lines from scanned barcodes in an Access database and prints a receipt for
' the lines not yet printed. When the form is activated with a barcode in sptiaoma, the Activated
' handler looks up the stock row and works out the charged unit price. It then writes a sales row
' marked 未打印, lowers the stock in kucun, logs a movement in huizong and reloads the grid with all
' unprinted lines. Label7 and Label19 keep running totals between scans, and several form-level
' fields carry state from scan to scan. The PrintPage handler reads the same unprinted rows, draws
' them, sets their status to 已打印 and resets the totals, so each printed receipt closes one sale
' and starts the next.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Public Class qtxiaoshou
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' count goes up by one for each scanned line that passes the stock check. It is set back to 0
    ''' after a receipt prints.
    ''' </summary>
    Dim count As Integer
    Dim cshishou As Decimal
    Dim dj As Decimal
    Dim xmm As String
    Dim kushu As Decimal
    Dim kudan As Decimal
    Dim kumoney As Decimal
    Dim dayinkong As String
    Dim danjuh As String
    Dim pjifen As String
    Dim pzongjifen As String
    Dim pgonghao As String
    Dim guakehu As String
    Dim youhui As String
    ''' <summary>
    ''' pdanming, danjuh, pjifen, pzongjifen, pdiming and pdianhming are only read in this class, by
    ''' the print handler, as receipt header and footer text.
    ''' </summary>
    Dim pdanming As String
    Dim pdiming As String
    Dim pdianhming As String
    ''' <summary>
    ''' jilushu goes up by two for each line that reaches the pricing step, once before the inner
    ''' Try and once inside it.
    ''' </summary>
    Dim jilushu As Integer
    Dim pkehu As String
    Dim linshidj As Decimal
    Dim pzongheji As String
    Dim qtai As String
    Dim pxm As String
    Dim pshul As String
    Dim pjine As String

    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bianhao As System.Windows.Forms.TextBox
    Friend WithEvents shuliang As System.Windows.Forms.TextBox
    Friend WithEvents yingshou As System.Windows.Forms.TextBox
    Friend WithEvents danjia As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents leibie As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Private Sub xiaoshou_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' sptiaoma holds the barcode to sell. When it is empty, activation only returns focus to
        ' the entry box, so ordinary reactivations of the form record nothing.
        If sptiaoma <> "" Then
            Try
                bianhao.Text = sptiaoma
                Dim sk As New zhucebiao
                qtai = sk.tai
                Dim shijia As Decimal
                Dim spleibie As String
                Dim tiaomashu As Integer
                Dim yingyeyuan As String

                Dim conn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
                conn.Open()
                Dim comm As New OleDbCommand
                comm.Connection = conn
                ' Counts kucun rows with this barcode before anything is written. With zero rows,
                ' the handler clears the barcode and exits without recording a sale.
                comm.CommandText = "select count(bianhao) from kucun where tiaoma=?"
                comm.Parameters.AddWithValue("?", sptiaoma)
                Dim ty As OleDbDataReader
                ty = comm.ExecuteReader()
                ty.Read()
                tiaomashu = ty(0)
                ty.Close()
                If tiaomashu = 0 Then
                    MessageBox.Show("当前条码没有库存，请选择正确条码")
                    conn.Close()
                    sptiaoma = ""
                    bianhao.Text = ""
                    Exit Sub
                End If
                ' The one command object is reused for every statement below, so its parameters
                ' are cleared before each statement that needs a different set.
                comm.Parameters.Clear()
                Dim dahuan As OleDbDataAdapter
                dahuan = New OleDbDataAdapter
                dahuan.SelectCommand = New OleDbCommand
                dahuan.SelectCommand.Connection = conn
                Dim word As String
                comm.CommandText = "select dayin from ziliao"
                Dim ctiao As OleDbDataReader
                ctiao = comm.ExecuteReader()
                If ctiao.Read() Then
                    word = ctiao(0)
                End If
                ctiao.Close()
                count = count + 1
                ' Choosing 批发 in ComboBox2 takes the list price dj from the pifa column, and any
                ' other choice takes it from shoujia. Both queries return the same columns in the
                ' same order, so the reader loop below works for either.
                If Trim(ComboBox2.Text) = "批发" Then
                    comm.CommandText = "select pifa,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai from kucun where tiaoma=?"
                Else
                    comm.CommandText = "select shoujia,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai from kucun where tiaoma=?"
                End If
                comm.Parameters.AddWithValue("?", sptiaoma)
                Dim bi As OleDbDataReader
                Try

                    bi = comm.ExecuteReader()

                    Dim danwei As String
                    Dim yanse As String
                    Dim huohao As String  '物资零售货号从库存中取出
                    Dim xiangmu As String
                    Dim guige As String
                    Dim pinpai As String
                    ' If several kucun rows share the barcode, each read overwrites the variables,
                    ' so the last row returned supplies the values.
                    While bi.Read()
                        dj = bi(0)
                        kushu = bi(1)
                        xiangmu = bi(2)
                        kumoney = bi(3)
                        danwei = bi(4)
                        kudan = bi(5)
                        spleibie = bi(6)
                        guige = bi(7)
                        yanse = bi(8)
                        huohao = bi(9)
                        pinpai = bi(10)

                    End While
                    bi.Close()
                    Label12.Text = xiangmu
                    leibie.Text = spleibie
                    linshidj = dj
                    Label4.Text = huohao
                    ' An empty danjia box means the list price is used, rounded to one decimal: dj
                    ' 12.34 gives 12.3. A price typed by the operator is kept instead, but the
                    ' card and percentage rules below can still replace either one.
                    If danjia.Text = "" Then
                        danjia.Text = Math.Round(dj, 1)
                        shijia = Math.Round(dj, 1)
                    Else
                        shijia = Math.Round(CType(danjia.Text, Decimal), 1)
                    End If

                    Dim jibie As String
                    jibie = sk.jibie
                    ' Card discounts apply only when sk.jibie is "是". The levels are 80, 85, 90
                    ' and 95 percent of dj. For example, dj 199 on 金卡 gives 169.2.
                    If Trim(jibie) = "是" Then
                        If (Trim(Label17.Text) = "白金卡") Then
                            danjia.Text = Math.Round(dj * 80 / 100, 1)
                            shijia = Math.Round(dj * 80 / 100, 1)
                        ElseIf (Trim(Label17.Text) = "金卡") Then
                            danjia.Text = Math.Round(dj * 85 / 100, 1)
                            shijia = Math.Round(dj * 85 / 100, 1)
                        ElseIf (Trim(Label17.Text) = "银卡") Then
                            danjia.Text = Math.Round(dj * 90 / 100, 1)
                            shijia = Math.Round(dj * 90 / 100, 1)
                        ElseIf (Trim(Label17.Text) = "普通卡") Then
                            danjia.Text = Math.Round(dj * 95 / 100, 1)
                            shijia = Math.Round(dj * 95 / 100, 1)
                        End If
                    End If
                    ' Label29 holds a whole-number percentage, which overrides the price above. For
                    ' example, 75 on dj 200 gives 150.
                    If (Trim(Label29.Text) <> "") Then
                        ' Unlike the card prices, this result is rounded to two decimals. For
                        ' example, 33 on dj 9.99 gives 3.30.
                        danjia.Text = Math.Round(dj * CType(Label29.Text, Integer) / 100, 2)
                        shijia = Math.Round(dj * CType(Label29.Text, Integer) / 100, 2)
                    End If

                    Dim zhixiao As String
                    ' zhixiao is the line total as text: unit price times quantity, rounded to one
                    ' decimal. For example, shijia 169.2 and quantity 2 give 338.4. It is stored
                    ' as both yingshou and [money] in the sales row.
                    zhixiao = Math.Round(shijia * CType(shuliang.Text, Decimal), 1)
                    jilushu = jilushu + 1
                    Try
                        yingshou.Text = Math.Round(shijia * CType(shuliang.Text, Decimal), 1)
                        ' Label7 holds the running total of the current sale. Each line adds its
                        ' rounded amount to the value already shown, so 338.4 added to 100 gives
                        ' 438.4. The print handler resets it to 0.
                        Label7.Text = Math.Round(shijia * CType(shuliang.Text, Decimal) + CType(Label7.Text, Decimal), 1)
                        Dim danheshouyinyuan As String = sk.name
                        qtai = sk.tai
                        jilushu = jilushu + 1
                        Dim sd As String
                        sd = sk.shouhuo
                        If Trim(sd) = "yes" Then
                            yingyeyuan = ""
                        End If

                        Dim zhuangtai As String
                        ' New lines get status 未打印. Both the grid reload and the print handler
                        ' select on this value, and printing changes it to 已打印.
                        zhuangtai = "未打印"
                        Dim fangshi As String
                        ' fangshi "01" is also written into the cangku and kehu columns of
                        ' xiaoshou, and into cangku in huizong.
                        fangshi = "01"
                        Dim mao As Decimal
                        ' mao is the discount given on this line: list price minus charged price,
                        ' times quantity. For example, dj 100, shijia 80 and quantity 2 give 40.
                        mao = dj * CType(shuliang.Text, Decimal) - shijia * CType(shuliang.Text, Decimal)
                        mao = Math.Round(mao, 1)


                        Dim maoli As Decimal
                        ' maoli is the margin over cost price kudan. For example, shijia 80,
                        ' kudan 50 and quantity 2 give 60.
                        maoli = shijia * CType(shuliang.Text, Decimal) - kudan * CType(shuliang.Text, Decimal)
                        Dim jinjia As Decimal
                        jinjia = kudan * CType(shuliang.Text, Decimal)

                        ' The timestamp is put into the SQL text as a Jet date literal between #
                        ' signs. All other values go through positional ? placeholders.
                        comm.CommandText = "insert into xiaoshou(shijian,xiangmu,haoma,shuliang,danjia,yingshou,[money],chengben,zhiban,zhuangtai,guige,cangku,leibie,danwei,youhui,qiantai,jinjia,maoli,yingyeyuan,yanse,kehu,fangshi,huohao,pinpai)values(#" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "#,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        comm.Parameters.Clear()
                        ' OleDb matches ? placeholders by position, not by name, so this array
                        ' must follow the column list exactly: 23 values for 23 placeholders.
                        ' Decimal values become strings when placed in the String array. Some
                        ' columns reuse values: chengben gets jinjia, youhui gets mao, the jinjia
                        ' column gets kudan, and cangku and kehu get fangshi.
                        For Each zhi As String In New String() {xiangmu, sptiaoma, shuliang.Text, shijia, zhixiao, zhixiao, jinjia, danheshouyinyuan, zhuangtai, guige, fangshi, spleibie, danwei, mao, qtai, kudan, maoli, yingyeyuan, yanse, fangshi, fangshi, huohao, pinpai}
                            ' A variable left unassigned, such as yingyeyuan, is Nothing and is sent as an
                            ' empty string.
                            comm.Parameters.AddWithValue("?", If(zhi, ""))
                        Next

                        comm.ExecuteNonQuery()
                        Dim shdj As Decimal 'shdj
                        Dim shje As Decimal 'shje
                        Dim kucunshu As Decimal '库存
                        Dim kucunjine As Decimal
                        Dim yushuliang As Integer
                        Dim shoujiajine As Decimal
                        ' The stock row is read again after the sale insert, so the new quantity
                        ' and values come from what is currently stored. Here shdj is the cost
                        ' price and shje is the shoujia price, whichever price column was used for
                        ' selling.
                        comm.CommandText = "select shuliang,[money],danjia,shoujiamoney,shoujia from kucun where tiaoma =?"
                        comm.Parameters.Clear()
                        comm.Parameters.AddWithValue("?", sptiaoma)
                        Dim shk As OleDbDataReader
                        shk = comm.ExecuteReader()
                        While shk.Read()
                            kucunshu = shk(0)
                            kucunjine = shk(1)
                            shdj = shk(2)
                            shoujiajine = shk(3)
                            shje = shk(4)
                        End While
                        shk.Close()
                        ' Stock is reduced without checking it is sufficient, so selling more than
                        ' kucunshu leaves a negative quantity. yushuliang is an Integer, so fractional
                        ' quantities are rounded.
                        yushuliang = kucunshu - CType(shuliang.Text, Decimal)
                        Dim shoujiakucun As Decimal
                        ' The remaining stock is valued at the list price shje. For example, 10 in
                        ' stock at 100 with 1 sold gives 900.
                        shoujiakucun = (kucunshu - CType(shuliang.Text, Decimal)) * shje
                        Dim jinjiakucun As Decimal
                        ' jinjiakucun values the remaining stock at cost price shdj. For example,
                        ' 10 in stock at cost 60 with 1 sold gives 540.
                        jinjiakucun = (kucunshu - CType(shuliang.Text, Decimal)) * shdj
                        ' The new quantity and values go into the SQL as quoted text, and only the
                        ' barcode is a parameter. Every kucun row with this barcode gets the same
                        ' values.
                        comm.CommandText = "update kucun set shuliang='" & yushuliang & "',[money]='" & jinjiakucun & "',shoujiamoney='" & shoujiakucun & "' where tiaoma =?"
                        comm.Parameters.Clear()
                        comm.Parameters.AddWithValue("?", sptiaoma)
                        comm.ExecuteNonQuery()
                        Dim yushu As Integer
                        yushu = 0
                        Dim zhujia As String
                        zhujia = " 0"
                        Dim jinzong As Decimal
                        ' jinzong is the cost of the quantity sold, rounded to two decimals. For
                        ' example, quantity 2 at cost 50 gives 100.
                        jinzong = FormatNumber(CType(shuliang.Text, Decimal) * shdj, 2)
                        ' The huizong row records the movement. The purchase columns caigoushu,
                        ' caigoujin and danjia get 0, and jinjiacaigou gets " 0". The sales
                        ' columns take the line total, unit price and quantity, along with the
                        ' remaining stock and values just written to kucun. There are 18 values
                        ' for 18 placeholders.
                        comm.CommandText = "insert into huizong(shijian,guige,xiangmu,bianhao,caigoushu,caigoujin,danwei,danjia,xiaoshoujin,shoujia,xiaoshoushu,yushuliang,[money],yumoney,leibie,cangku,yanse,jinjiacaigou,jinjiaxiaoshou) values (#" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "#,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        comm.Parameters.Clear()
                        For Each zhi As String In New String() {guige, xiangmu, sptiaoma, yushu, yushu, danwei, yushu, zhixiao, shijia, shuliang.Text, yushuliang, jinjiakucun, shoujiakucun, spleibie, fangshi, yanse, zhujia, jinzong}
                            comm.Parameters.AddWithValue("?", If(zhi, ""))
                        Next
                        comm.ExecuteNonQuery()

                        Dim ds As New DataSet
                        dahuan.SelectCommand.Parameters.Add("@zt", OleDbType.WChar).Value = ("未打印")
                        dahuan.SelectCommand.Parameters.Add("@qiantai", OleDbType.VarChar).Value = (qtai)
                        dahuan.SelectCommand.Parameters.Add("@cang", OleDbType.WChar).Value = (Trim(Label1.Text))
                        ' The grid shows every xiaoshou row still marked 未打印, meaning all lines
                        ' scanned since the last receipt was printed.
                        dahuan.SelectCommand.CommandText = "select haoma as 条码,xiangmu as 项目,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 单价,yingshou as 金额,huohao as 货号 from xiaoshou where zhuangtai='" & zhuangtai & "'"
                        dahuan.Fill(ds, "xiaoshou")
                        DataGridView1.DataSource = ds.Tables("xiaoshou")

                        ' Label19 adds this line's discount, list price minus charged price times
                        ' quantity, to its current numeric value. For example, dj 100, shijia 80
                        ' and quantity 2 add 40. The print handler resets it to 0.
                        Label19.Text = Convert.ToDouble((dj * CType(shuliang.Text, Decimal)) - (shijia * CType(shuliang.Text, Decimal))) + Label19.Text
                        conn.Close()
                        conn.Dispose()


                        Dim shy As Integer
                        shy = sk.baojing
                        ' After a line is recorded, the barcode box is emptied and focused, ready
                        ' for the next scan.
                        bianhao.Text = ""
                        bianhao.Focus()
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                        sptiaoma = ""
                        bianhao.Text = ""
                        bianhao.Focus()
                        Exit Sub
                    End Try

                    ' Resets the inputs for each line: the percentage and typed price are cleared
                    ' and the quantity returns to 1. The next scan therefore starts from the list
                    ' price and a single unit.
                    Label29.Text = ""
                    danjia.Text = ""
                    shuliang.Text = "1"
                    bianhao.Text = ""
                    bianhao.Focus()
                Catch ex As Exception
                    dj = Nothing
                    kushu = Nothing
                    xmm = ""
                    Label12.Text = ""
                    danjia.Text = ""
                    leibie.Text = ""
                    kumoney = Nothing
                    kudan = Nothing
                    bianhao.Text = ""
                    bianhao.Focus()
                    Exit Sub
                End Try

                bi.Close()
                conn.Close()
                ' Clearing sptiaoma stops the next Activated event from selling the same barcode
                ' again.
                sptiaoma = ""

                bianhao.Text = ""
                bianhao.Focus()

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
            sptiaoma = ""
            bianhao.Focus()
        Else
            bianhao.Focus()
        End If
        bianhao.Text = ""
        bianhao.Focus()

    End Sub

    ''' <summary>
    ''' Handles MenuItem12.Click and closes the form, disposing it before and after Close.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Dispose()
        Close()
        Dispose()
    End Sub

    Private Sub PrintDocument2_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage

        ' The receipt is drawn at fixed coordinates in 宋体, size 12 for the header and size 10 for
        ' the body.
        Dim font1 As New Font("宋体", 12)
        Dim font2 As New Font("宋体", 10)
        Dim y As Integer = 105
        Dim x As Integer
        Dim h As String
        Dim ht As Integer = 5
        Dim ztc As String


        Dim sh As New zhucebiao
        qtai = sh.tai
        Dim conn As OleDbConnection
        conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        conn.Open()
        Dim comm2 As New OleDbCommand
        comm2.Connection = conn
        Dim zhuangtai As String
        zhuangtai = "未打印"
        comm2.Parameters.Add("@qiant", OleDbType.VarChar).Value = (qtai)
        comm2.Parameters.Add("@cang", OleDbType.VarWChar).Value = (Label1.Text)
        ' Reads every xiaoshou row still marked 未打印, the same set of rows the grid shows.
        comm2.CommandText = "select xiangmu,shuliang,yingshou from xiaoshou where zhuangtai='" & zhuangtai & "'"
        Dim dhk As OleDbDataReader 'dhk
        dhk = comm2.ExecuteReader()
        e.Graphics.DrawString(pdanming & "销售单", font1, Brushes.Black, 25, 10)
        e.Graphics.DrawString("单号： " & danjuh, font1, Brushes.Black, 10, 33)
        e.Graphics.DrawString(Now.ToString, font1, Brushes.Black, 5, 55)
        e.Graphics.DrawString("==========================================", font1, Brushes.Black, ht, 75)
        e.Graphics.DrawString("名称", font2, Brushes.Black, 5, 105) '名称
        e.Graphics.DrawString("数量", font2, Brushes.Black, 75, 105) '数量
        e.Graphics.DrawString("金额", font2, Brushes.Black, 115, 105) '金额
        ' Each item row is drawn 25 units below the previous one, starting at 125, just under the
        ' column headings at 105. The third row therefore lands at 175.
        While dhk.Read()
            pxm = dhk(0)
            pshul = FormatNumber(dhk(1), 2)
            pjine = FormatNumber(dhk(2), 2)
            e.Graphics.DrawString(pxm, font2, Brushes.Black, 5, y + 20) '名称
            e.Graphics.DrawString(pshul, font2, Brushes.Black, 75, y + 20) '数量
            e.Graphics.DrawString(pjine, font2, Brushes.Black, 115, y + 20) '金额
            y = y + 25
        End While
        dhk.Close()
        ' The printed total is the running value from Label7, not a sum of the rows just drawn.
        pzongheji = Label7.Text
        pkehu = guakehu

        e.Graphics.DrawString("-----------------------------------------------------------", font1, Brushes.Black, 10, y + 20)
        e.Graphics.DrawString("总计：" & pzongheji, font2, Brushes.Black, ht, y + 20 + 20)
        ' When TextBox1 has text, a points line is drawn below the total, followed by pdiming and
        ' pdianhming. Otherwise those two lines are drawn 100 and 120 units below the total
        ' instead.
        If TextBox1.Text <> "" Then
            e.Graphics.DrawString("本次积分：" & pjifen & " 总积分：" & pzongjifen, font2, Brushes.Black, ht, y + 20 + 40)
            e.Graphics.DrawString(pdiming, font2, Brushes.Black, ht, y + 20 + 60)
            e.Graphics.DrawString(pdianhming, font2, Brushes.Black, ht, y + 20 + 80)
        Else
            e.Graphics.DrawString(pdiming, font2, Brushes.Black, ht, y + 20 + 100)
            e.Graphics.DrawString(pdianhming, font2, Brushes.Black, ht, y + 20 + 120)
        End If

        pgonghao = sh.name
        dayinkong = "."
        e.Graphics.DrawString("前台收银：" & pgonghao, font2, Brushes.Black, ht, y + 20 + 140)
        e.Graphics.DrawString(dayinkong, font2, Brushes.Black, ht, y + 20 + 140 + 50)

        h = sh.ruku
        x = h.Length
        ztc = "已打印"
        ' After drawing, every row still marked 未打印 is set to 已打印, so these lines drop out of the
        ' grid and the next receipt. This runs after the reader is closed, because an OleDb
        ' connection cannot run another command while a data reader is open on it.
        comm2.CommandText = "update xiaoshou set zhuangtai='" & ztc & "' where zhuangtai='" & zhuangtai & "'"
        comm2.ExecuteNonQuery()
        qtai = sh.tai
        ' Clears the grid, the running totals, count and the points fields, so the next scan
        ' starts a new sale.
        DataGridView1.DataSource = Nothing
        shuliang.Text = "1"
        bianhao.Text = ""
        cshishou = Nothing
        count = 0
        Label12.Text = ""
        Label7.Text = "0"
        leibie.Text = ""
        Label19.Text = "0"
        conn.Close()
        conn.Dispose()
        TextBox1.Text = ""
        Label23.Visible = False
        Label24.Visible = False
        pjifen = ""
        pzongjifen = ""
        bianhao.Focus()

    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if it is attached with AddHandler.
    ''' </summary>
    Private Sub cangku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter (vbCr) sends focus back to the barcode box.
        If e.KeyChar = vbCr Then
            bianhao.Focus()
        End If
    End Sub

End Class
