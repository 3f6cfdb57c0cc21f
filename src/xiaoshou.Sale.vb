' A point-of-sale form for selling items. Double-clicking a barcode row in DataGridView2, or
' choosing an item in the shangpin dialog, sells that item. Each sale writes a 未打印 row to
' xiaoshou, lowers the stock in kucun and adds a log row to huizong. The running amount is kept in
' Label7 and the running discount in Label19. PrintDocument4's page handler prints every 未打印 row,
' marks them 已打印 and resets the form. Loading the form first marks leftover 未打印 rows as 已打印, so
' each session starts with an empty ticket. Class-level fields such as dj, kushu, kudan, qtai and
' guakehu carry values from one handler to another.
Partial Public Class xiaoshou
    Inherits System.Windows.Forms.Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim form As New shangpin
        ' ShowDialog blocks until shangpin closes, so the call below runs only after the choice is
        ' made.
        form.ShowDialog()
        ' Mono raises no Activated for this window when the dialog closes, as Windows does, so the
        ' chosen item is sold here.
        OnActivated(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' 结 账: the payment code is asked for when zhucebiao.fangshi is "是", else cash (1); code 4
    ''' puts the sale on ComboBox1's customer. dayin settles and prints the open ticket.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Cash (1) is kept as the payment code whenever the prompt is switched off in zhucebiao.
        Dim fangshi As Integer = 1
        ' Cleared on every checkout so a customer chosen for an earlier 挂账 ticket is not carried
        ' onto this one.
        guakehu = ""
        Dim mzhucebiao As New zhucebiao
        If Trim(mzhucebiao.fangshi) = "是" Then
            Dim shuru As String = InputBox("请输入付款方式数字代码后按回车键   1 现金； 2 银行卡； 3 现金卡； 4 挂账；5 现金+银行卡; 0 退出", "输入提示框！", "1", 300, 100)
            ' Cancel or text that is not a number counts as 0 退出.
            If Not IsNumeric(shuru) Then shuru = "0"
            ' The implicit conversion rounds numeric text, so "4.6" becomes 5 and counts as 挂账.
            ' Codes outside the menu, such as 9, are passed to dayin unchanged.
            fangshi = shuru
        End If
        If fangshi = 4 Then
            guakehu = ComboBox1.Text
        End If
        dayin(fangshi)
    End Sub

    ''' <summary>
    ''' Sells one unit line of the clicked barcode. It checks stock, reads the price and item data,
    ''' applies the price rules and card discounts, and then writes xiaoshou, kucun and huizong in
    ''' that order on one connection.
    ''' </summary>
    Private Sub DataGridView2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellDoubleClick
        ' Clicking a column header gives RowIndex -1.
        If e.RowIndex < 0 Then Exit Sub
        Dim tiaoma As String = Convert.ToString(DataGridView2.Rows(e.RowIndex).Cells(0).Value)
        ' Rows with an empty first cell, such as the grid's new row, are ignored.
        If tiaoma = "" Then Exit Sub
        Dim mzhucebiao As New zhucebiao
        qtai = mzhucebiao.tai()
        Dim kucunconn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        kucunconn.Open()

        Dim Kucuncomm As New OleDb.OleDbCommand
        Kucuncomm.Connection = kucunconn
        Dim huohao As String
        Dim guige As String
        Dim spleibie As String
        Dim xiangmu As String
        Dim danwei As String
        Dim yanse As String
        Dim pinpai As String
        Dim gongying As String
        Dim bsReader As OleDb.OleDbDataReader

        Try
            Kucuncomm.Parameters.Add("@your", OleDb.OleDbType.VarWChar).Value = tiaoma
            Kucuncomm.Parameters.Add("@cangr", OleDb.OleDbType.VarWChar).Value = Label1.Text
            ' OleDb binds ? placeholders by position, so the value list must match the order of
            ' the ? marks.
            Kucuncomm.CommandText = "select count(bianhao) from kucun where tiaoma=?"
            Kucuncomm.Parameters.Clear()
            Kucuncomm.Parameters.AddWithValue("?", tiaoma)
            ''判断库存中是否有该商品的库存
            Dim ty As OleDb.OleDbDataReader = Kucuncomm.ExecuteReader

            ty.Read()
            ' A count query always returns one row, so Read succeeds even when the barcode is
            ' unknown.
            Dim total As Integer = ty.Item(0)
            ty.Close()
            ' Unknown barcodes stop here before count or any table is touched.
            If total = 0 Then
                MessageBox.Show("当前条码没有库存，请选择正确条码")
                kucunconn.Close()
                Exit Sub
            End If

            ''根据条码查找单价
            Dim shijia As Decimal

            Dim myda As New OleDb.OleDbDataAdapter
            myda.SelectCommand = New OleDb.OleDbCommand
            myda.SelectCommand.Connection = kucunconn
            Dim zhixiao As String

            Dim rr As String
            Kucuncomm.CommandText = "select dayin from ziliao"
            Dim ctiao As OleDb.OleDbDataReader = Kucuncomm.ExecuteReader
            If ctiao.Read = True Then
                rr = ctiao(0)
            End If
            ctiao.Close()

            ' Counts the lines on the open ticket; the print handler resets it to 0.
            count = count + 1
            ' Wholesale mode reads pifa in place of shoujia. Both sit in column 0, so dj takes
            ' whichever price the mode selects.
            If Trim(ComboBox2.Text) = "批发" Then
                Kucuncomm.CommandText = "select pifa,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai,gongying from kucun where tiaoma=?"
            Else
                Kucuncomm.CommandText = "select shoujia,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai,gongying from kucun where tiaoma=?"
            End If
            Kucuncomm.Parameters.Clear()
            Kucuncomm.Parameters.AddWithValue("?", tiaoma)
            Try
                bsReader = Kucuncomm.ExecuteReader

                ' If several kucun rows share the barcode, the values of the last row read are
                ' used.
                While bsReader.Read

                    ' A NULL in any of these columns makes the conversion throw, which lands in
                    ' the ex2 handler and shows 此商品数据有错误.
                    dj = bsReader(0)
                    kushu = bsReader(1)
                    xiangmu = bsReader(2)
                    kumoney = bsReader(3)
                    danwei = bsReader(4)
                    kudan = bsReader(5)
                    spleibie = bsReader(6)
                    guige = bsReader(7)
                    yanse = bsReader(8)
                    huohao = bsReader(9)
                    pinpai = bsReader(10)
                    gongying = bsReader(11)
                End While

                bsReader.Close()
                ''获取到商品的名称
                Label12.Text = xiangmu
                leibie.Text = spleibie
                linshidj = dj
                Label4.Text = huohao

                ' Price precedence: a percentage in Label29 wins, then a typed danjia, then the
                ' stock price. For example, dj 200 with Label29 "80" gives 160.
                If Trim(Label29.Text) <> "" Then
                    shijia = Math.Round((dj * CInt(Label29.Text)) / 100, 2)
                ElseIf danjia.Text = "" Then
                    ' The stock price, rounded to one decimal, is written back to danjia so the
                    ' cashier sees what was charged.
                    danjia.Text = CStr(Math.Round(dj, 1))
                    shijia = Math.Round(dj, 1)
                Else
                    shijia = Math.Round(CDec(danjia.Text), 1)
                End If
                ''如果采用的卡消费。那么首先获取到卡类型
                Dim jibie As String = mzhucebiao.jibie()
                ' When card pricing is on, a recognized card level replaces the price chosen
                ' above, including a Label29 percentage. The discount is always taken from dj. For
                ' example, 金卡 with dj 120 gives 102. Unrecognized card text leaves shijia as it
                ' was.
                If Trim(jibie) = "是" Then
                    If Trim(Label17.Text) = "钻石卡" Then
                        ''根据系统设置的不同折扣

                        danjia.Text = CStr(Math.Round(dj * 75 / 100, 1))

                        shijia = Math.Round(dj * 75 / 100, 1)
                    ElseIf Trim(Label17.Text) = "白金卡" Then
                        danjia.Text = CStr(Math.Round(dj * 80 / 100, 1))

                        shijia = Math.Round(dj * 80 / 100, 1)

                    ElseIf Trim(Label17.Text) = "金卡" Then
                        danjia.Text = CStr(Math.Round(dj * 85 / 100, 1))

                        shijia = Math.Round(dj * 85 / 100, 1)

                    ElseIf Trim(Label17.Text) = "银卡" Then
                        danjia.Text = CStr(Math.Round(dj * 90 / 100, 1))

                        shijia = Math.Round(dj * 90 / 100, 1)

                    ElseIf Trim(Label17.Text) = "普通卡" Then
                        danjia.Text = CStr(Math.Round(dj * 95 / 100, 1))

                        shijia = Math.Round(dj * 95 / 100, 1)
                    End If

                End If

                ' zhixiao is the line amount, for example shijia 102 × quantity 2 = 204. Quantity
                ' text that is not a number throws inside the next Try and goes to ex1.
                zhixiao = CStr(Math.Round(shijia * CDec(shuliang.Text), 1))
                jilushu = jilushu + 1
                Try
                    ''计算商品折扣过后的应该付款的金额

                    yingshou.Text = CStr(Math.Round(shijia * CDec(shuliang.Text), 1))
                    ''单价乘取数量求取总金额

                    Label7.Text = CStr(Math.Round(shijia * CDec(shuliang.Text) + CDec(Label7.Text), 1))
                    Dim zhiban As String = mzhucebiao.name()
                    qtai = mzhucebiao.tai()
                    jilushu = jilushu + 1
                    Dim shouhuo As String = mzhucebiao.shouhuo()
                    Dim yingyeyuan As String

                    ' The salesperson number is asked for only when shouhuo is "yes".
                    If Trim(shouhuo) = "yes" Then
                        yingyeyuan = InputBox("请输入销售员编号连续按回车键结账", "输入提示", "", 300, 100)
                    End If

                    Dim sdanjia As String
                    sdanjia = CStr(shijia)
                    Dim zhuangtai As String = "未打印"
                    ' This "01" is what gets stored in the cangku, kehu and fangshi columns of
                    ' xiaoshou and in the cangku column of huizong.
                    Dim fangshi As String = "01"
                    Dim maoli As Decimal
                    Dim chengben As Decimal
                    Dim youhuijine As Decimal

                    ' youhuijine is the discount given: (list − charged) × quantity. For example, dj
                    ' 199, shijia 159, qty 2 gives 80.
                    youhuijine = (dj * CDec(shuliang.Text)) - (shijia * CDec(shuliang.Text))

                    youhuijine = Math.Round(youhuijine, 1)

                    ' maoli is the margin over the cost price kudan for this quantity.
                    maoli = (shijia * CDec(shuliang.Text)) - (kudan * CDec(shuliang.Text))
                    ' chengben is the cost of the quantity sold, for example kudan 60 × 2 = 120.
                    chengben = kudan * CDec(shuliang.Text)

                    ' There are 25 columns; shijian is bound first, followed by the 24 array
                    ' values in column order. zhixiao fills both yingshou and [money].
                    Kucuncomm.CommandText = "insert into xiaoshou(shijian,xiangmu,haoma,shuliang,danjia,yingshou,[money],chengben,zhiban,zhuangtai,guige,cangku,leibie,danwei,youhui,qiantai,jinjia,maoli,yingyeyuan,yanse,kehu,fangshi,huohao,pinpai,gongying)values(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    Kucuncomm.Parameters.Clear()
                    ' Round-tripping Now through a string drops the fractional seconds before the
                    ' value is bound as a Date.
                    Kucuncomm.Parameters.Add("?", OleDb.OleDbType.Date).Value = Convert.ToDateTime(Now.ToString)
                    For Each xsz As Object In New Object() {xiangmu, tiaoma, shuliang.Text, sdanjia, zhixiao, zhixiao, CStr(chengben), zhiban, zhuangtai, guige, fangshi, spleibie, danwei, CStr(youhuijine), qtai, CStr(kudan), CStr(maoli), yingyeyuan, yanse, fangshi, fangshi, huohao, pinpai, gongying}
                        ' Nothing becomes "" so every placeholder gets a value; yingyeyuan stays
                        ' Nothing when the salesperson prompt is skipped.
                        Kucuncomm.Parameters.AddWithValue("?", If(xsz, ""))
                    Next
                    Kucuncomm.ExecuteNonQuery()

                    Dim yushuliang As Integer
                    Dim shoujiakucun As Decimal
                    Dim jinjiakucun As Decimal
                    ' The remaining stock after this sale. For example, kushu 10 and quantity 3
                    ' give 7; CInt rounds any fraction. Nothing stops the result from going below
                    ' zero.
                    yushuliang = CInt(kushu - CDec(shuliang.Text))
                    ' The remaining stock is valued at this sale's price shijia, for example 7 ×
                    ' 102 = 714.
                    shoujiakucun = (kushu - CDec(shuliang.Text)) * shijia
                    jinjiakucun = (kushu - CDec(shuliang.Text)) * kudan
                    ''更新盘库
                    Kucuncomm.CommandText = "update kucun set shuliang=?,[money]=?,shoujiamoney=? where tiaoma =?"
                    Kucuncomm.Parameters.Clear()
                    For Each xsz As Object In New Object() {CStr(yushuliang), CStr(jinjiakucun), CStr(shoujiakucun), tiaoma}
                        Kucuncomm.Parameters.AddWithValue("?", If(xsz, ""))
                    Next
                    Kucuncomm.ExecuteNonQuery()

                    Dim yushu As Integer = 0

                    Dim zhujia As String = " 0"

                    Dim jinzong As Decimal
                    ' jinzong is the cost of the quantity sold, rounded to two decimals, and goes
                    ' into jinjiaxiaoshou.
                    jinzong = CDec(FormatNumber(CDec(shuliang.Text) * kudan, 2))

                    ' There are 19 columns with shijian first. caigoushu, caigoujin and danjia
                    ' receive 0 from yushu, and jinjiacaigou receives " 0" from zhujia, so each
                    ' row records a sale with no purchase.
                    Kucuncomm.CommandText = "insert into huizong(shijian,guige,xiangmu,bianhao,caigoushu,caigoujin,danwei,danjia,xiaoshoujin,shoujia,xiaoshoushu,yushuliang,[money],yumoney,leibie,cangku,yanse,jinjiacaigou,jinjiaxiaoshou) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    Kucuncomm.Parameters.Clear()
                    Kucuncomm.Parameters.Add("?", OleDb.OleDbType.Date).Value = Convert.ToDateTime(Now.ToString)
                    For Each xsz As Object In New Object() {guige, xiangmu, tiaoma, CStr(yushu), CStr(yushu), danwei, CStr(yushu), zhixiao, sdanjia, shuliang.Text, CStr(yushuliang), CStr(jinjiakucun), CStr(shoujiakucun), spleibie, fangshi, yanse, zhujia, CStr(jinzong)}
                        Kucuncomm.Parameters.AddWithValue("?", If(xsz, ""))
                    Next
                    Kucuncomm.ExecuteNonQuery()
                    Dim ds As New DataSet
                    ''存放数据到列表中
                    myda.SelectCommand.Parameters.Add("@zt", OleDb.OleDbType.WChar).Value = "未打印"
                    myda.SelectCommand.Parameters.Add("@qiantai", OleDb.OleDbType.VarChar).Value = qtai
                    myda.SelectCommand.Parameters.Add("@cang", OleDb.OleDbType.WChar).Value = Trim(Label1.Text)
                    ' The grid shows every row still marked 未打印, so earlier scans on the open
                    ' ticket stay visible with the new line.
                    myda.SelectCommand.CommandText = "select haoma as 条码,xiangmu as 项目,guige as 尺码,yanse as 颜色,shuliang as 数量,yingshou as 金额,huohao as 货号 from xiaoshou where zhuangtai='" & zhuangtai & "'"
                    myda.Fill(ds, "xiaoshou")
                    DataGridView1.DataSource = ds.Tables("xiaoshou")

                    ' Adding a number to the label's text converts the text to Double. For
                    ' example, "20" plus a discount of 40 gives "60", the running discount shown
                    ' on the ticket.
                    Label19.Text = CDbl(dj * CDec(shuliang.Text) - shijia * CDec(shuliang.Text)) + Label19.Text

                    kucunconn.Close()
                    kucunconn.Dispose()
                    Dim baojing As Integer = mzhucebiao.baojing()

                    Dim tishi As String = "库存数量还剩：" & yushuliang
                    ' Warns when the remaining stock is at or below the baojing threshold, for
                    ' example 7 with a threshold of 10.
                    If yushuliang <= baojing Then
                        MessageBox.Show(tishi)
                    End If
                    ''初始化
                    bianhao.Text = ""
                    bianhao.Focus()

                Catch ex1 As Exception
                    ' On this path the method exits before the resets below, so Label29, danjia
                    ' and shuliang keep what was typed.
                    MessageBox.Show(ex1.ToString)
                    kucunconn.Close()
                    Exit Sub


                End Try


                ' After a successful sale, the percentage and the typed price are cleared and the
                ' quantity goes back to 1, so they apply to one sale only.
                Label29.Text = ""
                danjia.Text = ""
                shuliang.Text = "1"
                bianhao.Focus()
            Catch ex2 As Exception
                ' Reached when reading the kucun row or computing the price fails. Item fields and
                ' labels are cleared so stale values from this item are not reused.
                dj = 0
                kushu = 0
                xmm = ""
                Label12.Text = ""
                danjia.Text = ""
                leibie.Text = ""
                kumoney = 0
                kudan = 0

                MessageBox.Show("此商品数据有错误！")
                kucunconn.Close()
                Exit Sub
            End Try

            bsReader.Close()

            bianhao.Focus()
            kucunconn.Close()

        Catch ex As Exception
            ' Catches failures in the stock count or the ziliao read, which sit outside the inner
            ' handlers.
            MessageBox.Show(ex.ToString)
        End Try
        kucunconn.Close()

        ' Reached after a successful sale or after the outer catch; the paths that Exit Sub
        ' earlier skip this line.
        sptiaoma = ""
        bianhao.Focus()


    End Sub

    ''' <summary>
    ''' Lets the cashier type a price for the next item scanned.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim strPrompt As String
        Dim strDefault As String
        Dim strTitle As String

        strPrompt = "输入实际销售价格后按回车键，然后收入编号按回车键"
        strTitle = "输入提示框！"
        strDefault = ""

        Dim retParam As Decimal
        ' Cancel, an empty entry or text that is not a number leaves the price as it is.
        strDefault = InputBox(strPrompt, strTitle, strDefault, 300, 100)
        If Not IsNumeric(strDefault) Then Exit Sub
        retParam = strDefault
        ' The next double-click uses this as the price, unless Label29 holds a percentage or a
        ' card discount applies.
        danjia.Text = CStr(retParam)

        bianhao.Focus()
    End Sub

    ''' <summary>
    ''' Prepares a new session: it marks leftover ticket lines as printed and loads the customer
    ''' list for 挂账.
    ''' </summary>
    Private Sub xiaoshou_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bianhao.Focus()
        Dim mzhucebiao As New zhucebiao
        qtai = mzhucebiao.tai()

        Dim bsconn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        bsconn.Open()
        Dim bscomm As New OleDb.OleDbCommand
        bscomm.Connection = bsconn


        ''记录是否打印，如果已经打印就付值成“已经打印”

        bscomm.Parameters.Add("@wei", OleDb.OleDbType.VarWChar).Value = "未打印"
        bscomm.Parameters.Add("@qiant", OleDb.OleDbType.VarChar).Value = qtai
        bscomm.Parameters.Add("@yijing", OleDb.OleDbType.VarWChar).Value = "已打印"
        ' Lines left 未打印 by a session that never printed are marked 已打印, so they neither show on
        ' nor print with the new ticket.
        bscomm.CommandText = "update xiaoshou set zhuangtai='" & "已打印" & "' where zhuangtai='" & "未打印" & "'"
        bscomm.ExecuteNonQuery()
        Dim myda As New OleDb.OleDbDataAdapter
        myda.SelectCommand = New OleDb.OleDbCommand
        myda.SelectCommand.Connection = bsconn
        ' Customers for 挂账 come from the distinct kehu values of past sales.
        myda.SelectCommand.CommandText = "select DISTINCT kehu from xiaoshou order by kehu"

        Dim ds As New DataSet
        myda.Fill(ds, "xiaoshou")
        ComboBox1.DataSource = ds.Tables("xiaoshou")
        ComboBox1.DisplayMember = "kehu"
        bsconn.Close()
        bsconn.Dispose()
        ' jilushu is the per-ticket line counter that the sale handler increments.
        jilushu = 0
        bianhao.Focus()
    End Sub



    ''' <summary>
    ''' Draws the header, one line for each 未打印 xiaoshou row, then the totals and the footer. It
    ''' then marks the rows 已打印 and resets the form for the next ticket. HasMorePages is never set,
    ''' so everything is drawn on a single page.
    ''' </summary>
    Private Sub PrintDocument4_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument4.PrintPage

        Dim printFont As New Font("宋体", 14)
        Dim prnFont As New Font("宋体", 9)

        prdazhe = "0"
        ' Item lines begin below the header at y + 20, and each row adds 25. For example, the
        ' third item is drawn at 105 + 50 + 20 = 175.
        Dim y As Integer = 105
        Dim x As Integer = 5
        Dim mzhucebiao As New zhucebiao
        qtai = mzhucebiao.tai()


        Dim conn As OleDb.OleDbConnection
        conn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        conn.Open()
        Dim comm As OleDb.OleDbCommand
        comm = New OleDb.OleDbCommand
        comm.Connection = conn
        Dim rdr As OleDb.OleDbDataReader
        Dim zhuangtai As String = "未打印"
        comm.Parameters.Add("@qiant", OleDb.OleDbType.VarChar).Value = qtai
        comm.Parameters.Add("@cang", OleDb.OleDbType.VarWChar).Value = Label1.Text

        comm.CommandText = "select huohao,shuliang,yingshou,guige,yanse,youhui from xiaoshou where zhuangtai='" & zhuangtai & "'"
        rdr = comm.ExecuteReader

        e.Graphics.DrawString(pdanming & "销售单", printFont, Brushes.Black, 35, 10)
        e.Graphics.DrawString("单号： " & danjuh, printFont, Brushes.Black, 10, 33)
        e.Graphics.DrawString("时间： " & Now.ToString(), printFont, Brushes.Black, 10, 55)
        e.Graphics.DrawString("==========================================", printFont, Brushes.Black, x, 75)

        e.Graphics.DrawString("货号", prnFont, Brushes.Black, 5, y)
        e.Graphics.DrawString("尺码", prnFont, Brushes.Black, 70, y)
        e.Graphics.DrawString("颜色", prnFont, Brushes.Black, 120, y)
        e.Graphics.DrawString("数量", prnFont, Brushes.Black, 170, y)
        e.Graphics.DrawString("金额", prnFont, Brushes.Black, 220, y)
        Do While rdr.Read
            phuohao = rdr.Item(0)
            pshul = FormatNumber(rdr(1), 2)
            pjine = FormatNumber(rdr(2), 2)
            pguige = rdr(3)
            pyanse = rdr(4)

            ' FormatNumber returns text, which the + converts back to a number. For example,
            ' youhui values of 40 and 20 leave prdazhe as "60".
            prdazhe = CStr(CDec(prdazhe) + FormatNumber(rdr(5), 2))

            e.Graphics.DrawString(phuohao, prnFont, Brushes.Black, 5, y + 20)
            e.Graphics.DrawString(pguige, prnFont, Brushes.Black, 70, y + 20)
            e.Graphics.DrawString(pyanse, prnFont, Brushes.Black, 120, y + 20)
            e.Graphics.DrawString(pshul, prnFont, Brushes.Black, 170, y + 20)
            e.Graphics.DrawString(pjine, prnFont, Brushes.Black, 220, y + 20)
            y = y + 25

        Loop

        rdr.Close()
        ' The printed total comes from Label7's running sum, not from adding up the printed rows.
        pzongheji = Label7.Text
        pkehu = guakehu
        e.Graphics.DrawString("-----------------------------------------------------------", printFont, Brushes.Black, 10, y + 20)
        ' The discount appears only when the summed youhui is above zero.
        If CDec(prdazhe) > 0 Then
            e.Graphics.DrawString("总计：" & pzongheji & " ,已优惠：" & prdazhe, prnFont, Brushes.Black, x, y + 40)
        Else
            e.Graphics.DrawString("总计：" & pzongheji, prnFont, Brushes.Black, x, y + 40)
        End If
        ' When TextBox1 has text, a points line is printed and the address and phone sit directly
        ' under it. Otherwise they are drawn lower down.
        If TextBox1.Text <> "" Then
            e.Graphics.DrawString("本次积分：" & pjifen & " 总积分：" & pzongjifen, prnFont, Brushes.Black, x, y + 60)
            e.Graphics.DrawString("地址：" & pdiming, prnFont, Brushes.Black, x, y + 80)
            e.Graphics.DrawString("电话：" & pdianhming, prnFont, Brushes.Black, x, y + 100)
        Else
            e.Graphics.DrawString("地址：" & pdiming, prnFont, Brushes.Black, x, y + 120)
            e.Graphics.DrawString("电话：" & pdianhming, prnFont, Brushes.Black, x, y + 140)
        End If


        ''获取到打印时候的员工姓名
        pgonghao = mzhucebiao.name()

        ''获取打印分隔
        dayinkong = "."
        e.Graphics.DrawString("前台收银：" & pgonghao, prnFont, Brushes.Black, x, y + 160)
        e.Graphics.DrawString(dayinkong, prnFont, Brushes.Black, x, y + 210)

        Dim rk As String
        rk = mzhucebiao.ruku()
        Dim len As Integer
        len = rk.Length
        Dim qt As String = "已打印"

        ' Closes the ticket so later sales start a new list and the next Load does not touch these
        ' rows.
        comm.CommandText = "update xiaoshou set zhuangtai='" & qt & "' where zhuangtai='" & zhuangtai & "'"
        comm.ExecuteNonQuery()
        qtai = mzhucebiao.tai()
        Dim dsb As New DataSet
        Dim comm1 As New OleDb.OleDbCommand
        comm1.Connection = conn
        comm1.Parameters.Add("@ztc", OleDb.OleDbType.VarWChar).Value = "未打印"
        comm1.Parameters.Add("@cangc", OleDb.OleDbType.VarWChar).Value = Label1.Text
        comm1.Parameters.Add("@qiantc", OleDb.OleDbType.VarChar).Value = qtai

        comm1.CommandText = "delete from xiaoshou where zhuangtai='" & zhuangtai & "'"
        comm1.ExecuteNonQuery()


        ' Binding Nothing empties DataGridView1 for the next ticket.
        dsb = Nothing
        DataGridView1.DataSource = dsb
        prdazhe = "0"
        shuliang.Text = "1"
        bianhao.Text = ""
        cshishou = 0
        count = 0
        Label12.Text = ""

        Label3.Text = ""

        ' Both totals are reset to "0", not "", because the sale handler adds numbers onto their
        ' text.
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

End Class
