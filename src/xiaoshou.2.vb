Imports System.Data.OleDb

Partial Public Class xiaoshou
    Inherits System.Windows.Forms.Form

    '为会员定义局部变量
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
    Dim pdanming As String
    Dim pdiming As String
    Dim pdianhming As String
    Dim jilushu As Integer
    Dim pkehu As String

    Dim linshidj As Decimal

    Dim pzongheji As String

    Dim qtai As String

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
        ' Runs each time the form regains focus and records a sale only when sptiaoma holds a
        ' scanned barcode. sptiaoma is cleared after the sale so that reactivating the form does
        ' not book the same scan twice.
        If sptiaoma <> "" Then
            Try
                bianhao.Text = sptiaoma
                Dim cx As New zhucebiao

                qtai = cx.tai
                Dim qq As Integer
                Dim db As String

                Dim mstr1 As String
                Dim mstr2 As String
                Dim mstr3 As String
                Dim mstr4 As String
                Dim mstr5 As String
                Dim mstr6 As String

                Dim mstr11 As String
                Dim mstr12 As String

                Dim mstr13 As String
                Dim mstr14 As String
                Dim mstr15 As String

                Dim mstr16 As String
                Dim mstr17 As String

                Dim tmp_cn As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
                tmp_cn.Open()

                Dim tmp_cmd As New OleDbCommand

                tmp_cmd.Connection = tmp_cn

                tmp_cmd.CommandText = "select count(bianhao) from kucun where tiaoma=?"
                tmp_cmd.Parameters.AddWithValue("@tiaoma", sptiaoma)
                Dim tmp_rd As OleDbDataReader = tmp_cmd.ExecuteReader

                tmp_rd.Read()
                qq = CInt(tmp_rd.Item(0))
                tmp_rd.Close()
                If qq = 0 Then
                    MessageBox.Show("当前条码没有库存，请选择正确条码")
                    tmp_cn.Close()
                    sptiaoma = ""
                    bianhao.Text = ""
                    Exit Sub
                End If

                Dim my_da_8 As New OleDbDataAdapter
                my_da_8.SelectCommand = New OleDbCommand
                my_da_8.SelectCommand.Connection = tmp_cn

                ' Clearing is needed because leftover parameters would otherwise be bound to the
                ' next command's markers.
                tmp_cmd.Parameters.Clear()
                tmp_cmd.CommandText = "select dayin from ziliao"

                Dim dr_6_4 As OleDbDataReader
                dr_6_4 = tmp_cmd.ExecuteReader
                If dr_6_4.Read = True Then
                    db = CType((dr_6_4.Item(0)), String)

                End If
                dr_6_4.Close()
                count = count + 1
                Dim y1 As Integer
                For y1 = 0 To 1000
                    y1 = y1 + 1
                Next y1
                ' Wholesale reads pifa and any other mode reads shoujia. Either way the price is
                ' column 0, so dj below always takes the chosen price.
                If Trim(ComboBox2.Text) = "批发" Then
                    tmp_cmd.CommandText = "select pifa,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai from kucun where tiaoma=?"
                Else
                    tmp_cmd.CommandText = "select shoujia,shuliang,xiangmu,[money],danwei,danjia,leibie,guige,yanse,bianhao,pinpai from kucun where tiaoma=?"
                End If
                ' The list was emptied above, so this is the only value and it fills the single ?
                ' of the query.
                tmp_cmd.Parameters.AddWithValue("@tiaoma", sptiaoma)
                Dim dr As OleDbDataReader
                Try

                    dr = tmp_cmd.ExecuteReader
                    ' With several rows for one barcode, the last row's values win.
                    Do While dr.Read
                        ' A DBNull value makes this conversion throw, which lands in the catch
                        ' that clears the lookup fields.
                        dj = dr.Item(0)
                        kushu = dr.Item(1)
                        mstr1 = CStr(dr.Item(2))
                        kumoney = dr.Item(3)
                        mstr11 = CStr(dr.Item(4))
                        kudan = dr.Item(5)
                        mstr13 = CStr(dr.Item(6))
                        mstr14 = CStr(dr.Item(7))
                        mstr16 = CStr(dr.Item(8))
                        mstr17 = CStr(dr.Item(9))
                        mstr15 = CStr(dr.Item(10))
                    Loop
                    dr.Close()

                    Label12.Text = mstr1
                    leibie.Text = mstr13
                    linshidj = dj
                    Label4.Text = mstr17
                    Label3.Text = mstr11


                    Dim t As Decimal

                    ' A price typed by the operator is kept; otherwise the looked-up price fills
                    ' the box.
                    If danjia.Text = "" Then
                        danjia.Text = System.Math.Round(dj, 1)
                        t = Math.Round(dj, 1)
                    Else
                        t = Math.Round(CDec(danjia.Text), 1)
                    End If

                    Dim tquan As String

                    tquan = cx.jibie

                    ' Card discounts apply only when cx.jibie is 是: 白金卡 80%, 金卡 85%, 银卡 90%, 普通卡
                    ' 95%. For example, dj 200 with 金卡 gives 170.
                    If Trim(tquan) = "是" Then
                        If Trim(Label17.Text) = "白金卡" Then
                            danjia.Text = Math.Round(dj * 80 / 100, 1)
                            t = Math.Round(dj * 80 / 100, 1)

                        ElseIf Trim(Label17.Text) = "金卡" Then
                            danjia.Text = Math.Round(dj * 85 / 100, 1)
                            t = Math.Round(dj * 85 / 100, 1)
                        ElseIf Trim(Label17.Text) = "银卡" Then
                            danjia.Text = Math.Round(dj * 90 / 100, 1)
                            t = Math.Round(dj * 90 / 100, 1)
                        ElseIf Trim(Label17.Text) = "普通卡" Then
                            danjia.Text = Math.Round(dj * 95 / 100, 1)
                            t = Math.Round(dj * 95 / 100, 1)
                        End If
                    End If
                    ' Label29 holds a manual discount percentage. For example, dj 150 with 88
                    ' gives 132.00. Text that is not a number makes CInt throw, which ends the
                    ' scan in the catch below.
                    If Trim(Label29.Text) <> "" Then
                        danjia.Text = Math.Round(dj * CInt(Label29.Text) / 100, 2)
                        t = Math.Round(dj * CInt(Label29.Text) / 100, 2)
                    End If

                    Dim jj As String
                    ' Amount due is the unit price times quantity, to one decimal. For example,
                    ' 132 × 2 gives 264.
                    jj = System.Math.Round(t * CDec(shuliang.Text), 1)
                    jilushu = jilushu + 1
                    Dim tiaoma, dt, shengao As String
                    tiaoma = bianhao.Text
                    dt = Now.ToString
                    Try
                        yingshou.Text = System.Math.Round(t * CDec(shuliang.Text), 1)
                        mstr3 = CStr(System.Math.Round(t * CDec(shuliang.Text), 1))
                        ' Label7 accumulates the open ticket's total across scans and must hold a
                        ' number. Printing resets it to 0.
                        Label7.Text = System.Math.Round(t * CDec(shuliang.Text) + CDec(Label7.Text), 1)
                        Dim zhiban As String
                        zhiban = cx.name
                        qtai = cx.tai

                        jilushu = jilushu + 1
                        Dim r_shouhuo As String
                        r_shouhuo = cx.shouhuo
                        Dim c_ku As String

                        ' c_ku stays Nothing unless shouhuo is yes. The & "" on the parameter
                        ' turns Nothing into an empty string.
                        If Trim(r_shouhuo) = "yes" Then
                            c_ku = ""

                        End If
                        mstr5 = CStr(t)
                        shengao = mstr16
                        mstr4 = mstr14
                        ' 未打印 marks the line as part of the open ticket. The grid and the receipt
                        ' select on this status, and printing changes it to 已打印.
                        mstr12 = "未打印"
                        mstr6 = "01"
                        Dim cj, cjze As Decimal
                        ' Discount given is (dj − t) × quantity. For example, (150 − 132) × 2
                        ' gives 36. Margin is (t − kudan) × quantity, so kudan 80 gives 104, and
                        ' cost is 80 × 2 = 160.
                        cj = dj * CDec(shuliang.Text) - t * CDec(shuliang.Text)
                        cj = Math.Round(cj, 1)
                        mstr2 = t * CDec(shuliang.Text) - kudan * CDec(shuliang.Text)
                        cjze = kudan * CDec(shuliang.Text)

                        ' OleDb binds ? markers by position, not by name, so the Add calls below
                        ' must follow the column list exactly: 24 columns, 24 values.
                        tmp_cmd.CommandText = "insert into xiaoshou(shijian,xiangmu,haoma,shuliang,danjia,yingshou,[money],chengben,zhiban,zhuangtai,guige,cangku,leibie,danwei,youhui,qiantai,jinjia,maoli,yingyeyuan,yanse,kehu,fangshi,huohao,pinpai)values(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        tmp_cmd.Parameters.Clear()
                        tmp_cmd.Parameters.Add("@shijian", OleDbType.Date).Value = Convert.ToDateTime(Now.ToString)
                        tmp_cmd.Parameters.AddWithValue("@xiangmu", mstr1 & "")
                        tmp_cmd.Parameters.AddWithValue("@haoma", sptiaoma)
                        tmp_cmd.Parameters.AddWithValue("@shuliang", shuliang.Text)
                        tmp_cmd.Parameters.AddWithValue("@danjia", mstr5)
                        tmp_cmd.Parameters.AddWithValue("@yingshou", jj)
                        tmp_cmd.Parameters.AddWithValue("@money", mstr3)
                        tmp_cmd.Parameters.AddWithValue("@chengben", CStr(cjze))
                        tmp_cmd.Parameters.AddWithValue("@zhiban", zhiban & "")
                        tmp_cmd.Parameters.AddWithValue("@zhuangtai", mstr12)
                        tmp_cmd.Parameters.AddWithValue("@guige", mstr4 & "")
                        tmp_cmd.Parameters.AddWithValue("@cangku", mstr6)
                        tmp_cmd.Parameters.AddWithValue("@leibie", mstr13 & "")
                        tmp_cmd.Parameters.AddWithValue("@danwei", mstr11 & "")
                        tmp_cmd.Parameters.AddWithValue("@youhui", CStr(cj))
                        tmp_cmd.Parameters.AddWithValue("@qiantai", qtai & "")
                        tmp_cmd.Parameters.AddWithValue("@jinjia", CStr(kudan))
                        tmp_cmd.Parameters.AddWithValue("@maoli", mstr2)
                        tmp_cmd.Parameters.AddWithValue("@yingyeyuan", c_ku & "")
                        tmp_cmd.Parameters.AddWithValue("@yanse", shengao & "")
                        tmp_cmd.Parameters.AddWithValue("@kehu", mstr6)
                        tmp_cmd.Parameters.AddWithValue("@fangshi", mstr6)
                        tmp_cmd.Parameters.AddWithValue("@huohao", mstr17 & "")
                        tmp_cmd.Parameters.AddWithValue("@pinpai", mstr15 & "")
                        tmp_cmd.ExecuteNonQuery()
                        ' Stock is read again just before the update, so the new level is based on
                        ' the stored count at that point.
                        tmp_cmd.CommandText = "select shuliang,[money],danjia,shoujiamoney,shoujia from kucun where tiaoma =?"
                        tmp_cmd.Parameters.Clear()
                        tmp_cmd.Parameters.AddWithValue("@tiaoma", sptiaoma)
                        Dim tmp_dr As OleDbDataReader = tmp_cmd.ExecuteReader
                        Dim r_v_5, r_v_10, r_v_11, r_v_13, shoujia_0 As Decimal
                        Do While tmp_dr.Read
                            r_v_5 = tmp_dr.Item(0)
                            r_v_10 = tmp_dr.Item(1)
                            r_v_11 = tmp_dr.Item(2)
                            r_v_13 = tmp_dr.Item(3)
                            shoujia_0 = tmp_dr.Item(4)

                        Loop
                        tmp_dr.Close()
                        Dim r As Integer


                        ' Remaining stock and its values. For example, 10 in stock with 2 sold
                        ' leaves 8, costing 8 × 80 = 640 at danjia and 8 × 150 = 1200 at the list
                        ' price shoujia.
                        r = System.Convert.ToInt32(r_v_5 - CDec(shuliang.Text))
                        Dim m_sj_1, m_kot_8 As Decimal
                        m_sj_1 = (r_v_5 - CDec(shuliang.Text)) * shoujia_0
                        m_kot_8 = (r_v_5 - CDec(shuliang.Text)) * r_v_11
                        ' The sale insert, this stock update and the movement log below run one
                        ' after another with no transaction. If a later step throws, the earlier
                        ' rows are already saved.
                        tmp_cmd.CommandText = "update kucun set shuliang=?,[money]=?,shoujiamoney=? where tiaoma =?"
                        tmp_cmd.Parameters.Clear()
                        tmp_cmd.Parameters.AddWithValue("@shuliang", CStr(r))
                        tmp_cmd.Parameters.AddWithValue("@money", CStr(m_kot_8))
                        tmp_cmd.Parameters.AddWithValue("@shoujiamoney", CStr(m_sj_1))
                        tmp_cmd.Parameters.AddWithValue("@tiaoma", sptiaoma)
                        tmp_cmd.ExecuteNonQuery()
                        Dim y0 As Integer
                        Dim tj As String
                        y0 = 0
                        tj = " 0"
                        ' Cost of the goods sold, to two decimals. For example, 2 × 80 gives
                        ' 160.00.
                        Dim kj As Decimal = CDec(FormatNumber(CDec(shuliang.Text) * r_v_11, 2))
                        ' Parameters are positional here too. The purchase fields get 0 because
                        ' this row logs an outgoing movement only.
                        tmp_cmd.CommandText = "insert into huizong(shijian,guige,xiangmu,bianhao,caigoushu,caigoujin,danwei,danjia,xiaoshoujin,shoujia,xiaoshoushu,yushuliang,[money],yumoney,leibie,cangku,yanse,jinjiacaigou,jinjiaxiaoshou) values (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                        tmp_cmd.Parameters.Clear()
                        tmp_cmd.Parameters.Add("@shijian", OleDbType.Date).Value = Convert.ToDateTime(Now.ToString)
                        tmp_cmd.Parameters.AddWithValue("@guige", mstr4 & "")
                        tmp_cmd.Parameters.AddWithValue("@xiangmu", mstr1 & "")
                        tmp_cmd.Parameters.AddWithValue("@bianhao", sptiaoma)
                        tmp_cmd.Parameters.AddWithValue("@caigoushu", CStr(y0))
                        tmp_cmd.Parameters.AddWithValue("@caigoujin", CStr(y0))
                        tmp_cmd.Parameters.AddWithValue("@danwei", mstr11 & "")
                        tmp_cmd.Parameters.AddWithValue("@danjia", CStr(y0))
                        tmp_cmd.Parameters.AddWithValue("@xiaoshoujin", jj)
                        tmp_cmd.Parameters.AddWithValue("@shoujia", mstr5)
                        tmp_cmd.Parameters.AddWithValue("@xiaoshoushu", shuliang.Text)
                        tmp_cmd.Parameters.AddWithValue("@yushuliang", CStr(r))
                        tmp_cmd.Parameters.AddWithValue("@money", CStr(m_kot_8))
                        tmp_cmd.Parameters.AddWithValue("@yumoney", CStr(m_sj_1))
                        tmp_cmd.Parameters.AddWithValue("@leibie", mstr13 & "")
                        tmp_cmd.Parameters.AddWithValue("@cangku", mstr6)
                        tmp_cmd.Parameters.AddWithValue("@yanse", shengao & "")
                        tmp_cmd.Parameters.AddWithValue("@jinjiacaigou", tj)
                        tmp_cmd.Parameters.AddWithValue("@jinjiaxiaoshou", CStr(kj))
                        tmp_cmd.ExecuteNonQuery()
                        Dim mstr11_2 As DataSet
                        mstr11_2 = New DataSet

                        my_da_8.SelectCommand.Parameters.Add("@zt", OleDbType.WChar).Value = "未打印"
                        my_da_8.SelectCommand.Parameters.Add("@qiantai", OleDbType.VarChar).Value = qtai
                        my_da_8.SelectCommand.Parameters.Add("@cang", OleDbType.WChar).Value = Trim(Label1.Text)

                        ' Every row still marked 未打印 is shown, so the grid is the whole open
                        ' ticket, not just this scan.
                        my_da_8.SelectCommand.CommandText = "select haoma as 条码,xiangmu as 项目,guige as 尺码,yanse as 颜色,shuliang as 数量,danjia as 单价,yingshou as 金额,huohao as 货号 from xiaoshou where zhuangtai='" & mstr12 & "'"

                        my_da_8.Fill(mstr11_2, "xiaoshou")

                        DataGridView1.DataSource = mstr11_2.Tables("xiaoshou")

                        ' Label19 accumulates the ticket's total discount and must hold a number.
                        ' Printing resets it to 0.
                        Label19.Text = CDbl(dj * CDec(shuliang.Text) - t * CDec(shuliang.Text)) + CDbl(Label19.Text)
                        tmp_cn.Close()
                        tmp_cn.Dispose()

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
                    ' Resets the form for the next scan. The cleared price box makes the next item
                    ' use its looked-up price, and quantity returns to 1.
                    Label29.Text = ""
                    danjia.Text = ""
                    shuliang.Text = "1"
                    bianhao.Text = ""
                    bianhao.Focus()

                Catch ex As Exception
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
                tmp_cn.Close()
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
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Me.Dispose()

        Me.Close()

        Me.Dispose()


    End Sub
    ''' <summary>
    ''' Draws the receipt from the unprinted lines, then marks them printed and resets the ticket.
    ''' The rows must be read before the update below, or the receipt would list nothing.
    ''' </summary>
    Private Sub PrintDocument2_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage
        Dim objCn As OleDbConnection

        Dim tmp_cmd As OleDbCommand
        Dim customerFont As New Font("宋体", 12)
        Dim customerFont1 As New Font("宋体", 10)
        Dim width As Integer = 105
        Dim cx As New zhucebiao
        qtai = cx.tai
        objCn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        objCn.Open()

        tmp_cmd = New OleDbCommand
        tmp_cmd.Connection = objCn
        Dim ztmp As String

        ztmp = "未打印"

        tmp_cmd.Parameters.Add("@qiant", OleDbType.VarChar).Value = qtai
        tmp_cmd.Parameters.Add("@cang", OleDbType.VarWChar).Value = Label1.Text
        tmp_cmd.CommandText = "select xiangmu,shuliang,yingshou from xiaoshou where zhuangtai='" & ztmp & "'"

        Dim dr As OleDbDataReader
        dr = tmp_cmd.ExecuteReader
        Dim y As Integer = 5
        e.Graphics.DrawString(pdanming & "销售单", customerFont, Brushes.Black, 25, 10)
        e.Graphics.DrawString("单号： " & danjuh, customerFont, Brushes.Black, 10, 33)
        e.Graphics.DrawString(Now.ToString, customerFont, Brushes.Black, 5, 55)
        e.Graphics.DrawString("==========================================", customerFont, Brushes.Black, y, 75)

        e.Graphics.DrawString("名称", customerFont1, Brushes.Black, 5, 105)
        e.Graphics.DrawString("数量", customerFont1, Brushes.Black, 90, 105)
        e.Graphics.DrawString("金额", customerFont1, Brushes.Black, 135, 105)
        Do While dr.Read
            pxm = dr.Item(0)
            pshul = FormatNumber(dr.Item(1), 2)
            pjine = FormatNumber(dr.Item(2), 2)
            ' width is used as the vertical position: the first line is at 125 and each item moves
            ' down by 25.
            e.Graphics.DrawString(pxm, customerFont1, Brushes.Black, 5, width + 20)

            e.Graphics.DrawString(pshul, customerFont1, Brushes.Black, 90, width + 20)
            e.Graphics.DrawString(pjine, customerFont1, Brushes.Black, 135, width + 20)
            width = width + 25
        Loop
        dr.Close()


        ' The printed total comes from the on-screen running total, not from the rows just drawn.
        pzongheji = Label7.Text
        pkehu = guakehu

        e.Graphics.DrawString("-----------------------------------------------------------", customerFont, Brushes.Black, 10, width + 20)

        e.Graphics.DrawString("总计：" & pzongheji, customerFont1, Brushes.Black, y, width + 40)
        ' With a member number entered, a points line is printed and the two following lines move
        ' up into its space.
        If TextBox1.Text <> "" Then
            e.Graphics.DrawString("本次积分：" & pjifen & " 总积分：" & pzongjifen, customerFont1, Brushes.Black, y, width + 60)

            e.Graphics.DrawString(pdiming, customerFont1, Brushes.Black, y, width + 80)
            e.Graphics.DrawString(pdianhming, customerFont1, Brushes.Black, y, width + 100)
        Else
            e.Graphics.DrawString(pdiming, customerFont1, Brushes.Black, y, width + 120)
            e.Graphics.DrawString(pdianhming, customerFont1, Brushes.Black, y, width + 140)

        End If
        pgonghao = cx.name
        dayinkong = "."

        e.Graphics.DrawString("前台收银：" & pgonghao, customerFont1, Brushes.Black, y, width + 160)
        e.Graphics.DrawString(dayinkong, customerFont1, Brushes.Black, y, width + 210)

        Dim rukutp As String = cx.ruku
        Dim my_rk As Integer = rukutp.Length
        Dim y_1 As String
        y_1 = "已打印"
        ' After this update, the printed lines no longer appear in the open-ticket queries.
        tmp_cmd.CommandText = "update xiaoshou set zhuangtai='" & y_1 & "' where zhuangtai='" & ztmp & "'"
        tmp_cmd.ExecuteNonQuery()

        qtai = cx.tai
        Dim mstr As DataSet

        mstr = New DataSet
        Dim da As OleDbCommand
        da = New OleDbCommand
        da.Connection = objCn
        da.Parameters.Add("@ztc", OleDbType.VarWChar).Value = "未打印"
        da.Parameters.Add("@cangc", OleDbType.VarWChar).Value = Label1.Text
        da.Parameters.Add("@qiantc", OleDbType.VarChar).Value = qtai
        mstr = Nothing
        DataGridView1.DataSource = mstr
        shuliang.Text = "1"
        bianhao.Text = ""
        cshishou = 0
        count = 0
        Label12.Text = ""
        Label3.Text = ""
        Label7.Text = "0"
        leibie.Text = ""
        Label19.Text = "0"
        objCn.Close()
        objCn.Dispose()

        TextBox1.Text = ""
        Label23.Visible = False
        Label24.Visible = False


        pjifen = ""
        pzongjifen = ""
        bianhao.Focus()
    End Sub
    ''' <summary>
    ''' Enter returns focus to the barcode box so scanning can continue.
    ''' </summary>
    Private Sub cangku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)


        If e.KeyChar = ChrW(Keys.Enter) Then
            bianhao.Focus()

        End If

    End Sub
End Class
