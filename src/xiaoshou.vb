' Runs a point-of-sale screen over a Jet database. When the form is activated with a barcode in
' sptiaoma, it checks kucun for stock and prices the item at the wholesale or retail column. The
' price can then be lowered by a member card tier or an explicit percentage. It then writes a sale
' row to xiaoshou, lowers the kucun quantity and values, and adds a huizong row. Finally it lists
' every xiaoshou row still marked 未打印 and adds to the running total and discount labels. The
' PrintPage handler draws those same 未打印 rows as a receipt, sets them to 已打印 and resets the
' totals, so the unprinted rows form the current basket shared by both handlers.
Imports System.Data.OleDb

Partial Public Class xiaoshou
    Inherits System.Windows.Forms.Form

    '为会员定义局部变量
    Dim count As Integer
    ''' <summary>
    ''' Set to 0 when a receipt is printed.
    ''' </summary>
    Dim cshishou As Decimal
    ''' <summary>
    ''' Price from the first selected kucun column, pifa or shoujia. It is the base for the
    ''' card-tier and percentage prices and for the discount figures.
    ''' </summary>
    Dim dj As Decimal
    Dim xmm As String

    ''' <summary>
    ''' kushu, kudan and kumoney hold the scanned row's shuliang, danjia and [money]. kudan is the
    ''' unit cost behind the margin and cost written with each sale, and all three are zeroed when
    ''' pricing fails.
    ''' </summary>
    Dim kushu As Decimal
    Dim kudan As Decimal
    Dim kumoney As Decimal
    ''' <summary>
    ''' Printed as a lone "." below the cashier line on each receipt.
    ''' </summary>
    Dim dayinkong As String
    Dim danjuh As String
    ''' <summary>
    ''' pjifen and pzongjifen are printed only when TextBox1 has text, and are cleared after each
    ''' receipt.
    ''' </summary>
    Dim pjifen As String
    Dim pzongjifen As String
    Dim pgonghao As String
    Dim guakehu As String

    Dim youhui As String
    Dim pdanming As String
    Dim pdiming As String
    Dim pdianhming As String
    ''' <summary>
    ''' Raised twice for each sale that reaches the insert.
    ''' </summary>
    Dim jilushu As Integer
    Dim pkehu As String

    ''' <summary>
    ''' Keeps the list price of the last scanned item.
    ''' </summary>
    Dim linshidj As Decimal

    Dim pzongheji As String

    ''' <summary>
    ''' Refreshed from cx.tai in both handlers and written to the qiantai column of each sale.
    ''' </summary>
    Dim qtai As String

    ''' <summary>
    ''' pxm, pshul and pjine hold one receipt line at a time while PrintPage reads the unprinted
    ''' rows.
    ''' </summary>
    Dim pxm As String
    Dim pshul As String
    Dim pjine As String

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bianhao As System.Windows.Forms.TextBox
    Friend WithEvents shuliang As System.Windows.Forms.TextBox
    Friend WithEvents yingshou As System.Windows.Forms.TextBox
    Friend WithEvents danjia As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents leibie As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView

    Private Sub xiaoshou_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires each time the form regains focus, so the sale runs only while sptiaoma
        ' holds a barcode. sptiaoma is cleared after the attempt so a later activation does not
        ' sell the same item again.
        If sptiaoma <> "" Then
            Try
                bianhao.Text = sptiaoma
                Dim cx As New zhucebiao

                qtai = cx.tai
                Dim tiaomashu As Integer
                Dim dayinf As String

                Dim xiangmu As String
                Dim maoli As String
                Dim jine As String
                Dim fangshi As String

                Dim danwei As String
                Dim zhuangtai As String

                Dim spleibie As String
                Dim guige As String
                Dim pinpai As String

                Dim yanse As String
                Dim huohao As String

                ' This one connection serves every command and the adapter in the handler.
                Dim conn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
                conn.Open()

                Dim comm As New OleDbCommand

                comm.Connection = conn

                ' A count of zero means the barcode has no kucun row. The handler shows a message,
                ' closes the connection and clears the barcode before anything is written.
                comm.CommandText = "select count(bianhao) from kucun where tiaoma=?"
                comm.Parameters.AddWithValue("@tiaoma", sptiaoma)
                Dim ty As OleDbDataReader = comm.ExecuteReader

                ty.Read()
                tiaomashu = CInt(ty.Item(0))
                ty.Close()
                If tiaomashu = 0 Then
                    MessageBox.Show("当前条码没有库存，请选择正确条码")
                    conn.Close()
                    sptiaoma = ""
                    bianhao.Text = ""
                    Exit Sub
                End If

                Dim dahuan As New OleDbDataAdapter
                dahuan.SelectCommand = New OleDbCommand
                dahuan.SelectCommand.Connection = conn

                ' The ziliao query must run with no parameters. The tiaoma parameter is added
                ' again only after the price column has been chosen.
                comm.Parameters.Clear()
                comm.CommandText = "select dayin from ziliao"

                Dim ctiao As OleDbDataReader
                ctiao = comm.ExecuteReader
                If ctiao.Read = True Then
                    dayinf = CStr(ctiao.Item(0))

                End If
                ctiao.Close()
                ' Counts scans since the last receipt and is reset to 0 in PrintPage.
                count = count + 1
                ' Only the first column differs: 批发 selects pifa as the price, and any other text
                ' selects shoujia. The other ten columns keep the same order, so the reads below
                ' index both queries alike.
                If Trim(ComboBox2.Text) = "批发" Then
                    comm.CommandText = "select pifa,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai from kucun where tiaoma=?"
                Else
                    comm.CommandText = "select shoujia,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai from kucun where tiaoma=?"
                End If
                comm.Parameters.AddWithValue("@tiaoma", sptiaoma)
                Dim dr As OleDbDataReader
                Try

                    dr = comm.ExecuteReader
                    ' With several rows for one barcode, the last row's values win.
                    Do While dr.Read
                        dj = dr.Item(0)
                        kushu = dr.Item(1)
                        xiangmu = CStr(dr.Item(2))
                        kumoney = dr.Item(3)
                        danwei = CStr(dr.Item(4))
                        kudan = dr.Item(5)
                        spleibie = CStr(dr.Item(6))
                        guige = CStr(dr.Item(7))
                        yanse = CStr(dr.Item(8))
                        huohao = CStr(dr.Item(9))
                        pinpai = CStr(dr.Item(10))
                    Loop
                    dr.Close()

                    Label12.Text = xiangmu
                    leibie.Text = spleibie
                    linshidj = dj
                    Label4.Text = huohao
                    Label3.Text = danwei


                    Dim shijia As Decimal

                    ' An empty danjia box means the list price rounded to one decimal, so 149.96
                    ' gives 150.0. A typed price is rounded the same way, and either can be
                    ' replaced by the rules below.
                    If danjia.Text = "" Then
                        danjia.Text = System.Math.Round(dj, 1)
                        shijia = Math.Round(dj, 1)
                    Else
                        shijia = Math.Round(CDec(danjia.Text), 1)
                    End If

                    Dim tquan As String

                    tquan = cx.jibie

                    ' When cx.jibie is 是, Label17's card level sets the price: 白金卡 80%, 金卡 85%, 银卡
                    ' 90%, 普通卡 95% of dj, rounded to one decimal. For example, dj 150 with 金卡
                    ' gives 127.5. Other text keeps the earlier price. Decimal Math.Round rounds
                    ' halves to even, so 12.25 gives 12.2.
                    If Trim(tquan) = "是" Then
                        If Trim(Label17.Text) = "白金卡" Then
                            danjia.Text = Math.Round(dj * 80 / 100, 1)
                            shijia = Math.Round(dj * 80 / 100, 1)

                        ElseIf Trim(Label17.Text) = "金卡" Then
                            danjia.Text = Math.Round(dj * 85 / 100, 1)
                            shijia = Math.Round(dj * 85 / 100, 1)
                        ElseIf Trim(Label17.Text) = "银卡" Then
                            danjia.Text = Math.Round(dj * 90 / 100, 1)
                            shijia = Math.Round(dj * 90 / 100, 1)
                        ElseIf Trim(Label17.Text) = "普通卡" Then
                            danjia.Text = Math.Round(dj * 95 / 100, 1)
                            shijia = Math.Round(dj * 95 / 100, 1)
                        End If
                    End If
                    ' A non-empty Label29 is a whole percentage applied last. It overrides both
                    ' the typed price and the card price and is rounded to two decimals, so 88 on
                    ' dj 150 gives 132.00. Text that is not a number makes CInt throw, which
                    ' clears the item through the outer Catch.
                    If Trim(Label29.Text) <> "" Then
                        danjia.Text = Math.Round(dj * CInt(Label29.Text) / 100, 2)
                        shijia = Math.Round(dj * CInt(Label29.Text) / 100, 2)
                    End If

                    Dim zhixiao As String
                    ' The line total is shijia times quantity rounded to one decimal, so 132 × 2
                    ' gives 264. The same figure fills the yingshou box, the sale row and
                    ' huizong's xiaoshoujin.
                    zhixiao = System.Math.Round(shijia * CDec(shuliang.Text), 1)
                    jilushu = jilushu + 1
                    Try
                        yingshou.Text = System.Math.Round(shijia * CDec(shuliang.Text), 1)
                        jine = CStr(System.Math.Round(shijia * CDec(shuliang.Text), 1))
                        ' Label7 carries the basket total across scans until PrintPage sets it
                        ' back to "0". It must hold a number or CDec throws; for example, 100 plus
                        ' 264 gives 364.
                        Label7.Text = System.Math.Round(shijia * CDec(shuliang.Text) + CDec(Label7.Text), 1)
                        Dim zhiban As String
                        zhiban = cx.name
                        qtai = cx.tai

                        jilushu = jilushu + 1
                        Dim r_shouhuo As String
                        r_shouhuo = cx.shouhuo
                        Dim yingyeyuan As String

                        ' yingyeyuan stays Nothing unless shouhuo is yes. The & "" on the parameter
                        ' turns Nothing into an empty string.
                        If Trim(r_shouhuo) = "yes" Then
                            yingyeyuan = ""

                        End If
                        ' Every new sale row starts as 未打印, which keeps it in the current basket
                        ' until PrintPage marks it 已打印.
                        zhuangtai = "未打印"
                        ' "01" is written to the cangku, kehu and fangshi columns alike.
                        fangshi = "01"
                        Dim cj, cjze As Decimal
                        ' Discount given is (dj − shijia) × quantity. For example, (150 − 132) × 2
                        ' gives 36. Margin is (shijia − kudan) × quantity, so kudan 80 gives 104, and
                        ' cost is 80 × 2 = 160.
                        cj = dj * CDec(shuliang.Text) - shijia * CDec(shuliang.Text)
                        cj = Math.Round(cj, 1)
                        maoli = shijia * CDec(shuliang.Text) - kudan * CDec(shuliang.Text)
                        cjze = kudan * CDec(shuliang.Text)

                        ' OLE DB parameters here are positional, so the 24 Add calls below must
                        ' follow the 24 listed columns in order; the parameter names are not
                        ' matched.
                        comm.CommandText = "insert into xiaoshou(shijian,xiangmu,haoma,shuliang,danjia,yingshou,[money],chengben,zhiban,zhuangtai,guige,cangku,leibie,danwei,youhui,qiantai,jinjia,maoli,yingyeyuan,yanse,kehu,fangshi,huohao,pinpai)values(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        comm.Parameters.Clear()
                        ' Passing Now through ToString drops fractions of a second; huizong gets
                        ' its time the same way.
                        comm.Parameters.Add("@shijian", OleDbType.Date).Value = Convert.ToDateTime(Now.ToString)
                        comm.Parameters.AddWithValue("@xiangmu", xiangmu & "")
                        comm.Parameters.AddWithValue("@haoma", sptiaoma)
                        comm.Parameters.AddWithValue("@shuliang", shuliang.Text)
                        comm.Parameters.AddWithValue("@danjia", CStr(shijia))
                        comm.Parameters.AddWithValue("@yingshou", zhixiao)
                        comm.Parameters.AddWithValue("@money", jine)
                        comm.Parameters.AddWithValue("@chengben", CStr(cjze))
                        comm.Parameters.AddWithValue("@zhiban", zhiban & "")
                        comm.Parameters.AddWithValue("@zhuangtai", zhuangtai)
                        comm.Parameters.AddWithValue("@guige", guige & "")
                        comm.Parameters.AddWithValue("@cangku", fangshi)
                        comm.Parameters.AddWithValue("@leibie", spleibie & "")
                        comm.Parameters.AddWithValue("@danwei", danwei & "")
                        comm.Parameters.AddWithValue("@youhui", CStr(cj))
                        comm.Parameters.AddWithValue("@qiantai", qtai & "")
                        comm.Parameters.AddWithValue("@jinjia", CStr(kudan))
                        comm.Parameters.AddWithValue("@maoli", maoli)
                        comm.Parameters.AddWithValue("@yingyeyuan", yingyeyuan & "")
                        comm.Parameters.AddWithValue("@yanse", yanse & "")
                        comm.Parameters.AddWithValue("@kehu", fangshi)
                        comm.Parameters.AddWithValue("@fangshi", fangshi)
                        comm.Parameters.AddWithValue("@huohao", huohao & "")
                        comm.Parameters.AddWithValue("@pinpai", pinpai & "")
                        comm.ExecuteNonQuery()
                        ' Stock is read again after the insert to get the current quantity, cost
                        ' price and list price. If several rows share the barcode, the last one
                        ' read wins.
                        comm.CommandText = "select shuliang,[money],danjia,shoujiamoney,shoujia from kucun where tiaoma =?"
                        comm.Parameters.Clear()
                        comm.Parameters.AddWithValue("@tiaoma", sptiaoma)
                        Dim shk As OleDbDataReader = comm.ExecuteReader
                        Dim kucunshu, kucunjine, kudanjia, shoujiajine, kushoujia As Decimal
                        Do While shk.Read
                            kucunshu = shk.Item(0)
                            kucunjine = shk.Item(1)
                            kudanjia = shk.Item(2)
                            shoujiajine = shk.Item(3)
                            kushoujia = shk.Item(4)

                        Loop
                        shk.Close()
                        Dim yushuliang As Integer


                        ' Remaining stock and its values. For example, 10 in stock with 2 sold
                        ' leaves 8, costing 8 × 80 = 640 at danjia and 8 × 150 = 1200 at the list
                        ' price shoujia.
                        yushuliang = System.Convert.ToInt32(kucunshu - CDec(shuliang.Text))
                        ' Convert.ToInt32 rounds halves to even, so a remainder of 7.5 is stored
                        ' as 8, while the two values below use the unrounded remainder.
                        Dim shoujiakucun, jinjiakucun As Decimal
                        shoujiakucun = (kucunshu - CDec(shuliang.Text)) * kushoujia
                        jinjiakucun = (kucunshu - CDec(shuliang.Text)) * kudanjia
                        ' The update touches every kucun row with this barcode, and each gets the
                        ' same three figures.
                        comm.CommandText = "update kucun set shuliang=?,[money]=?,shoujiamoney=? where tiaoma =?"
                        comm.Parameters.Clear()
                        comm.Parameters.AddWithValue("@shuliang", CStr(yushuliang))
                        comm.Parameters.AddWithValue("@money", CStr(jinjiakucun))
                        comm.Parameters.AddWithValue("@shoujiamoney", CStr(shoujiakucun))
                        comm.Parameters.AddWithValue("@tiaoma", sptiaoma)
                        comm.ExecuteNonQuery()
                        Dim yushu As Integer
                        Dim zhujia As String
                        ' The huizong row records a sale only: caigoushu, caigoujin and danjia get
                        ' "0" from yushu, and jinjiacaigou gets " 0".
                        yushu = 0
                        zhujia = " 0"
                        ' Cost of the goods sold at the current kucun danjia, fixed to two
                        ' decimals: 2 × 80 gives 160.00.
                        Dim jinzong As Decimal = CDec(FormatNumber(CDec(shuliang.Text) * kudanjia, 2))
                        ' 19 columns and 19 placeholders, matched by the order of the Add calls.
                        ' [money] gets the remaining cost value and yumoney the remaining
                        ' list-price value.
                        comm.CommandText = "insert into huizong(shijian,guige,xiangmu,bianhao,caigoushu,caigoujin,danwei,danjia,xiaoshoujin,shoujia,xiaoshoushu,yushuliang,[money],yumoney,leibie,cangku,yanse,jinjiacaigou,jinjiaxiaoshou) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        comm.Parameters.Clear()
                        comm.Parameters.Add("@shijian", OleDbType.Date).Value = Convert.ToDateTime(Now.ToString)
                        comm.Parameters.AddWithValue("@guige", guige & "")
                        comm.Parameters.AddWithValue("@xiangmu", xiangmu & "")
                        comm.Parameters.AddWithValue("@bianhao", sptiaoma)
                        comm.Parameters.AddWithValue("@caigoushu", CStr(yushu))
                        comm.Parameters.AddWithValue("@caigoujin", CStr(yushu))
                        comm.Parameters.AddWithValue("@danwei", danwei & "")
                        comm.Parameters.AddWithValue("@danjia", CStr(yushu))
                        comm.Parameters.AddWithValue("@xiaoshoujin", zhixiao)
                        comm.Parameters.AddWithValue("@shoujia", CStr(shijia))
                        comm.Parameters.AddWithValue("@xiaoshoushu", shuliang.Text)
                        comm.Parameters.AddWithValue("@yushuliang", CStr(yushuliang))
                        comm.Parameters.AddWithValue("@money", CStr(jinjiakucun))
                        comm.Parameters.AddWithValue("@yumoney", CStr(shoujiakucun))
                        comm.Parameters.AddWithValue("@leibie", spleibie & "")
                        comm.Parameters.AddWithValue("@cangku", fangshi)
                        comm.Parameters.AddWithValue("@yanse", yanse & "")
                        comm.Parameters.AddWithValue("@jinjiacaigou", zhujia)
                        comm.Parameters.AddWithValue("@jinjiaxiaoshou", CStr(jinzong))
                        comm.ExecuteNonQuery()
                        Dim ds As DataSet
                        ds = New DataSet

                        dahuan.SelectCommand.Parameters.Add("@zt", OleDbType.WChar).Value = "未打印"
                        dahuan.SelectCommand.Parameters.Add("@qiantai", OleDbType.VarChar).Value = qtai
                        dahuan.SelectCommand.Parameters.Add("@cang", OleDbType.WChar).Value = Trim(Label1.Text)

                        ' The grid shows every xiaoshou row still 未打印, not just this scan, so it
                        ' lists the whole unprinted basket under Chinese column headings.
                        dahuan.SelectCommand.CommandText = "select haoma as 条码,xiangmu as 项目,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 单价,yingshou as 金额,huohao as 货号 from xiaoshou where zhuangtai='" & zhuangtai & "'"

                        dahuan.Fill(ds, "xiaoshou")

                        DataGridView1.DataSource = ds.Tables("xiaoshou")

                        ' Label19 adds this scan's unrounded discount, (dj − shijia) × quantity,
                        ' to its running value; 36 on top of 0 gives 36. PrintPage resets it to
                        ' "0".
                        Label19.Text = CDbl(dj * CDec(shuliang.Text) - shijia * CDec(shuliang.Text)) + CDbl(Label19.Text)
                        conn.Close()
                        conn.Dispose()

                        Dim sjkucun As Integer
                        sjkucun = CInt(cx.baojing)

                        bianhao.Text = ""


                        bianhao.Focus()

                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                        sptiaoma = ""
                        bianhao.Text = ""
                        bianhao.Focus()
                        Exit Sub


                    End Try
                    ' Reached only after a successful sale. It clears the percentage and the typed
                    ' price so neither carries into the next scan, and sets the quantity back to
                    ' 1.
                    Label29.Text = ""
                    danjia.Text = ""
                    shuliang.Text = "1"
                    bianhao.Text = ""
                    bianhao.Focus()

                Catch ex As Exception
                    ' Any failure while reading stock or pricing lands here. The cached item
                    ' values and labels are cleared without a message, and the handler leaves.
                    dj = 0
                    kushu = 0
                    xmm = ""

                    Label12.Text = ""
                    danjia.Text = ""
                    leibie.Text = ""

                    kumoney = 0
                    kudan = 0

                    bianhao.Text = ""

                    bianhao.Focus()

                    Exit Sub
                End Try
                dr.Close()
                conn.Close()
                sptiaoma = ""
                bianhao.Text = ""
                bianhao.Focus()
            Catch ex As Exception
                ' Covers opening the connection and the count and ziliao queries, and shows the
                ' full exception text.
                MessageBox.Show(ex.ToString)

            End Try

            sptiaoma = ""
            bianhao.Focus()
        Else
            bianhao.Focus()

        End If

        ' Runs on every activation, so the barcode box is empty and focused whenever the form
        ' comes forward.
        bianhao.Text = ""
        bianhao.Focus()
    End Sub
    ''' <summary>
    ''' Wired to MenuItem12; closes and disposes this form.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Me.Dispose()

        Me.Close()

        Me.Dispose()


    End Sub
    ''' <summary>
    ''' Draws one receipt page from every xiaoshou row still 未打印, then marks those rows 已打印 and
    ''' resets the running totals and inputs, so the next scan starts a new basket. The update runs
    ''' inside this handler, so rows count as printed once the page is drawn.
    ''' </summary>
    Private Sub PrintDocument2_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage
        Dim conn As OleDbConnection

        Dim comm As OleDbCommand
        Dim customerFont As New Font("宋体", 12)
        Dim customerFont1 As New Font("宋体", 10)
        ' y starts at the header row, and each item line is drawn 20 below the current y.
        Dim y As Integer = 105
        Dim cx As New zhucebiao
        qtai = cx.tai
        conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        conn.Open()

        comm = New OleDbCommand
        comm.Connection = conn
        Dim zhuangtai As String

        zhuangtai = "未打印"

        comm.Parameters.Add("@qiant", OleDbType.VarChar).Value = qtai
        comm.Parameters.Add("@cang", OleDbType.VarWChar).Value = Label1.Text
        ' Uses the same 未打印 filter as the grid in Activated, so the receipt lists exactly the rows
        ' shown there.
        comm.CommandText = "select xiangmu,shuliang,yingshou from xiaoshou where zhuangtai='" & zhuangtai & "'"

        Dim dr As OleDbDataReader
        dr = comm.ExecuteReader
        Dim x As Integer = 5
        ' The header holds the pdanming title, the danjuh number, the current time and a rule, all
        ' at fixed heights.
        e.Graphics.DrawString(pdanming & "销售单", customerFont, Brushes.Black, 25, 10)
        e.Graphics.DrawString("单号： " & danjuh, customerFont, Brushes.Black, 10, 33)
        e.Graphics.DrawString(Now.ToString, customerFont, Brushes.Black, 5, 55)
        e.Graphics.DrawString("==========================================", customerFont, Brushes.Black, x, 75)

        e.Graphics.DrawString("名称", customerFont1, Brushes.Black, 5, 105)
        e.Graphics.DrawString("数量", customerFont1, Brushes.Black, 90, 105)
        e.Graphics.DrawString("金额", customerFont1, Brushes.Black, 135, 105)
        Do While dr.Read
            pxm = dr.Item(0)
            ' Quantity and amount get two decimals, so 2 prints as 2.00.
            pshul = FormatNumber(dr.Item(1), 2)
            pjine = FormatNumber(dr.Item(2), 2)
            ' The first line is at 125 and each item moves down by 25.
            e.Graphics.DrawString(pxm, customerFont1, Brushes.Black, 5, y + 20)

            e.Graphics.DrawString(pshul, customerFont1, Brushes.Black, 90, y + 20)
            e.Graphics.DrawString(pjine, customerFont1, Brushes.Black, 135, y + 20)
            y = y + 25
        Loop
        dr.Close()


        ' The printed total is Label7's running total, not a sum of the rows just read.
        pzongheji = Label7.Text
        pkehu = guakehu

        e.Graphics.DrawString("-----------------------------------------------------------", customerFont, Brushes.Black, 10, y + 20)

        e.Graphics.DrawString("总计：" & pzongheji, customerFont1, Brushes.Black, x, y + 40)
        ' With three items, y ends at 180 and the total sits at 220. When TextBox1 has text, the
        ' points line follows at y+60 and the pdiming and pdianhming lines at y+80 and y+100.
        ' Otherwise those two lines drop to y+120 and y+140.
        If TextBox1.Text <> "" Then
            e.Graphics.DrawString("本次积分：" & pjifen & " 总积分：" & pzongjifen, customerFont1, Brushes.Black, x, y + 60)

            e.Graphics.DrawString(pdiming, customerFont1, Brushes.Black, x, y + 80)
            e.Graphics.DrawString(pdianhming, customerFont1, Brushes.Black, x, y + 100)
        Else
            e.Graphics.DrawString(pdiming, customerFont1, Brushes.Black, x, y + 120)
            e.Graphics.DrawString(pdianhming, customerFont1, Brushes.Black, x, y + 140)

        End If
        pgonghao = cx.name
        dayinkong = "."

        ' The cashier name from cx.name goes at y+160, and the "." from dayinkong goes 50 lower.
        e.Graphics.DrawString("前台收银：" & pgonghao, customerFont1, Brushes.Black, x, y + 160)
        e.Graphics.DrawString(dayinkong, customerFont1, Brushes.Black, x, y + 210)

        Dim rukutp As String = cx.ruku
        Dim my_rk As Integer = rukutp.Length
        Dim yidayin As String
        yidayin = "已打印"
        ' Every unprinted row becomes 已打印, which empties the basket that both handlers read.
        comm.CommandText = "update xiaoshou set zhuangtai='" & yidayin & "' where zhuangtai='" & zhuangtai & "'"
        comm.ExecuteNonQuery()

        qtai = cx.tai
        ' Resets the screen for the next basket: the grid is unbound and quantity returns to 1.
        ' Label7 and Label19 go back to "0" so Activated's additions start over. The member box is
        ' emptied, its two labels hidden and the points text cleared.
        DataGridView1.DataSource = Nothing
        shuliang.Text = "1"
        bianhao.Text = ""
        cshishou = 0
        count = 0
        Label12.Text = ""
        Label3.Text = ""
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
    ''' Enter moves focus to the barcode box; other keys are left as typed.
    ''' </summary>
    Private Sub cangku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)


        If e.KeyChar = ChrW(Keys.Enter) Then
            bianhao.Focus()

        End If

    End Sub
End Class
