' Handles checkout and printing for the qtxiaoshou sales form. dayin takes a payment code and
' reads the shop details from ziliao. It advances the receipt counter in danju and stamps customer
' and payment method onto every xiaoshou row whose zhuangtai is "未打印". It then prints through
' PrintDocument2 or PrintDocument3, or marks the rows "已打印" itself, depending on the ziliao dayin
' setting. Form-level fields such as danjuh, pdaxie, pzhidan and pkehu carry values from dayin
' into PrintDocument3_PrintPage, so dayin must set them before calling Print. bianhao_TextChanged
' separately searches stock as a barcode is typed.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Partial Public Class qtxiaoshou
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Printed by dayin when the ziliao dayin setting is "小票打印机"; its page handler is not in this
    ''' file.
    ''' </summary>
    Friend WithEvents PrintDocument2 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Printed by dayin when the ziliao dayin setting is "发票"; PrintDocument3_PrintPage below draws
    ''' its single page.
    ''' </summary>
    Friend WithEvents PrintDocument3 As System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Running receivable; dayin copies it into xianjinrj and then resets it to 0.
    ''' </summary>
    Dim cyingshou As Decimal
    ''' <summary>
    ''' Amount text handed to chinesenum as input; for a negative total it holds the absolute value
    ''' formatted to two decimals.
    ''' </summary>
    Dim daxie As String
    ''' <summary>
    ''' Amount in words produced by chinesenum, or empty when the total is zero or the conversion is
    ''' not Valid.
    ''' </summary>
    Dim pdaxie As String
    ''' <summary>
    ''' Year, month and day are filled when the page is drawn, so the slip shows the print date.
    ''' </summary>
    Dim prnian As String
    Dim pryue As String
    Dim pri As String

    ''' <summary>
    ''' Snapshot of cyingshou taken at the start of dayin, before cyingshou is zeroed.
    ''' </summary>
    Dim xianjinrj As Decimal
    ''' <summary>
    ''' Operator name taken from mzhucebiao.name and printed after "制单人".
    ''' </summary>
    Dim pzhidan As String
    Dim pyouhui As String
    ''' <summary>
    ''' Set only in the "小票打印机" branch and only for codes 1 to 4; code 5 leaves the previous value
    ''' in place.
    ''' </summary>
    Dim prfangshi As String
    ''' <summary>
    ''' pdan, pdanwei, ppbianhao and ppguige hold the current row while the print loop runs.
    ''' </summary>
    Dim pdan As String
    Dim pdanwei As String
    Dim ppbianhao As String
    Dim ppguige As String

    ''' <summary>
    ''' Draws the whole sale slip on one page, because HasMorePages is never set. The handler pulls
    ''' every pending xiaoshou row, draws it, marks the rows printed, runs the delete, and resets
    ''' the entry controls for the next sale.
    ''' </summary>
    Private Sub PrintDocument3_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument3.PrintPage
        prnian = Now.Year
        pryue = Now.Month
        pri = Now.Day
        '创建实体字体
        Dim Printfont As System.Drawing.Font
        Dim Printfont1 As System.Drawing.Font
        ' 9-point font for the body and 13-point font for the title, both in the 宋体 face.
        Printfont = New System.Drawing.Font("宋体", 9)
        Printfont1 = New System.Drawing.Font("宋体", 13)

        '开始打印
        '打印主标题

        e.Graphics.DrawString(pdanming & "销售单", Printfont1, System.Drawing.Brushes.Black, 230, 30)

        '打印表头
        e.Graphics.DrawString(prnian & " 年", Printfont, System.Drawing.Brushes.Black, 30, 70)
        e.Graphics.DrawString(pryue & " 月", Printfont, System.Drawing.Brushes.Black, 80, 70)
        e.Graphics.DrawString(pri & " 日", Printfont, System.Drawing.Brushes.Black, 110, 70)
        e.Graphics.DrawString("客户名称: " & pkehu, Printfont, System.Drawing.Brushes.Black, 230, 70)
        ' danjuh is built by dayin as "NO." plus year, month, day, "0" and the counter.
        e.Graphics.DrawString(danjuh, Printfont, System.Drawing.Brushes.Black, 510, 70)
        '打印明细
        'DrawString 函数我们需要知道由坐标(x,y)指出的位置
        '我们打印一个合理的表明细和头灵活性对坐标系统有所限制
        '
        'Xpos1    Xpos2    Xpos3    Xpos4    Xpos5    Xpos6	    Xpos7    Xpos8     <---- Xpos
        'Head1    Head2    Head3    Head4    Head5    Head6      Head7    Head8
        '
        'item1                                                                                  <---- Ypos1
        'item2                                                                                  <---- Ypos2
        'item3                                                                                  <---- Ypos3
        'item4                                                                                  <---- Ypos4
        '
        '为了创建这一份报告，我们确定从x,y到坐标的位置
        '
        '
        'Xpos 和 Ypos 表明 X坐标 and Y坐标的位置点
        '
        '我们需要映射X坐标，Y坐标到页边上

        Dim Xpos1, Xpos2, Xpos3, Xpos4, Xpos5, Xpos6, Xpos7, Xpos8 As Integer
        Dim Ypos As Integer
        ' Header row sits at y = 115. Xpos2 = 690 is the rightmost column (remarks) despite its
        ' number, and column x runs 30, 160, 330, 415, 470, 530, 600, 690.
        Xpos1 = 30 : Ypos = 115
        Xpos3 = 160 : Ypos = 115
        Xpos4 = 330 : Ypos = 115
        Xpos5 = 415 : Ypos = 115
        Xpos6 = 470 : Ypos = 115
        Xpos7 = 530 : Ypos = 115
        Xpos8 = 600 : Ypos = 115
        Xpos2 = 690 : Ypos = 115
        '
        e.Graphics.DrawString("条码号", Printfont, System.Drawing.Brushes.Black, Xpos1, Ypos)
        e.Graphics.DrawString("商品名称", Printfont, System.Drawing.Brushes.Black, Xpos3, Ypos)
        e.Graphics.DrawString("规格型号", Printfont, System.Drawing.Brushes.Black, Xpos4, Ypos)
        e.Graphics.DrawString("单位", Printfont, System.Drawing.Brushes.Black, Xpos5, Ypos)
        e.Graphics.DrawString("数量", Printfont, System.Drawing.Brushes.Black, Xpos6, Ypos)
        e.Graphics.DrawString("单价", Printfont, System.Drawing.Brushes.Black, Xpos7, Ypos)
        e.Graphics.DrawString("金额", Printfont, System.Drawing.Brushes.Black, Xpos8, Ypos)
        e.Graphics.DrawString("备注", Printfont, System.Drawing.Brushes.Black, Xpos2, Ypos)
        ' Separator is drawn 15 units below the header text.
        e.Graphics.DrawString("------------------------------------------------------------------------------------------------------------------------------------------------------------------------", Printfont, System.Drawing.Brushes.Black, 10, Ypos + 15)
        Dim mzhucebiao As New zhucebiao

        '逐行打印每个订单项
        '遍历集合和打印每个合计
        qtai = mzhucebiao.tai()
        ' Opens its own connection, independent of the one dayin is using when Print is called.
        Dim sqlconston As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        '打开数据库
        sqlconston.Open()
        Dim zh As String

        '执行查询

        zh = "未打印"
        Dim mycomd As New OleDbCommand

        mycomd.Connection = sqlconston
        mycomd.Parameters.Add("@zh", OleDbType.VarWChar).Value = "未打印"
        mycomd.Parameters.Add("@qiant", OleDbType.VarChar).Value = qtai
        mycomd.Parameters.Add("@cang", OleDbType.VarWChar).Value = Label1.Text
        ' Selects every row still marked "未打印" with no ordering clause, so lines print in whatever
        ' order the database returns them.
        mycomd.CommandText = "select xiangmu,haoma,guige,danwei,shuliang,danjia,yingshou from xiaoshou where zhuangtai='" & zh & "'"
        Dim sdr As OleDbDataReader
        sdr = mycomd.ExecuteReader()
        ' Each row is drawn at Ypos + 30, and then Ypos advances by 20. The first item lands at y
        ' = 145 and the second at 165.
        While sdr.Read
            pxm = sdr(0)
            ppbianhao = sdr(1)
            ppguige = sdr(2)
            pdanwei = sdr(3)
            ' Quantity, unit price and amount are rounded to two decimals before drawing.
            pshul = Math.Round(sdr(4), 2)
            pdan = Math.Round(sdr(5), 2)
            pjine = Math.Round(sdr(6), 2)

            '打印订单项。 
            ' 主要， 我们使用 ypos和 xpos 坐标给 DrawString并提升ypos
            '通过 LineSpacing of Printfont.
            e.Graphics.DrawString(ppbianhao, Printfont, System.Drawing.Brushes.Black, Xpos1, Ypos + 30)
            e.Graphics.DrawString(pxm, Printfont, System.Drawing.Brushes.Black, Xpos3, Ypos + 30)
            e.Graphics.DrawString(ppguige, Printfont, System.Drawing.Brushes.Black, Xpos4, Ypos + 30)
            e.Graphics.DrawString(pdanwei, Printfont, System.Drawing.Brushes.Black, Xpos5, Ypos + 30)
            e.Graphics.DrawString(pshul, Printfont, System.Drawing.Brushes.Black, Xpos6, Ypos + 30)
            e.Graphics.DrawString(pdan, Printfont, System.Drawing.Brushes.Black, Xpos7, Ypos + 30)
            e.Graphics.DrawString(pjine, Printfont, System.Drawing.Brushes.Black, Xpos8, Ypos + 30)
            '确定单位价格和
            '单位和合计
            Ypos = Ypos + 20
        End While

        sdr.Close()
        '打印合计
        pzongheji = Label7.Text
        pkehu = guakehu
        ' Footer positions follow Ypos after the loop. With 3 rows, Ypos = 115 + 3 × 20 = 175, so
        ' the total is at 235, the separator at 255 and the signature line at 275.
        e.Graphics.DrawString("合计:" & pzongheji, Me.Font, System.Drawing.Brushes.Black, Xpos1, Ypos + 60)
        ' The amount in words is shown only for a positive total. dayin also fills pdaxie for
        ' negative totals, but that value is not drawn here.
        If CDec(Label7.Text) > 0 Then
            e.Graphics.DrawString("大写:" & pdaxie, Me.Font, System.Drawing.Brushes.Black, 200, Ypos + 60)
        End If
        e.Graphics.DrawString("------------------------------------------------------------------------------------------------------------------------------------------------------------------------", Printfont, System.Drawing.Brushes.Black, 10, Ypos + 80)
        e.Graphics.DrawString("制单人： " & pzhidan, Me.Font, System.Drawing.Brushes.Black, Xpos1, Ypos + 100)
        e.Graphics.DrawString("业务员", Me.Font, System.Drawing.Brushes.Black, 130, Ypos + 100)
        e.Graphics.DrawString("收款人", Me.Font, System.Drawing.Brushes.Black, 230, Ypos + 100)
        e.Graphics.DrawString("保管员", Me.Font, System.Drawing.Brushes.Black, 330, Ypos + 100)
        e.Graphics.DrawString("收货人", Me.Font, System.Drawing.Brushes.Black, 430, Ypos + 100)
        e.Graphics.DrawString("电话： " & pdianhming, Me.Font, System.Drawing.Brushes.Black, 530, Ypos + 100)
        e.Graphics.DrawString(pdiming, Me.Font, System.Drawing.Brushes.Black, 660, Ypos + 100)
        Dim yij As String
        yij = "已打印"
        '+++++++++++++++++++++++++++++++++++++++++++++++++++
        mycomd.CommandText = "update xiaoshou set zhuangtai='" & yij & "' where zhuangtai='" & zh & "'"
        mycomd.ExecuteNonQuery()
        '
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++=
        '查询流水号

        qtai = mzhucebiao.tai()
        Dim sdcomd As New OleDbCommand
        sdcomd.Connection = sqlconston
        ' Filters on the same "未打印" value, so after the update above it removes only rows that
        ' still carry that status.
        sdcomd.CommandText = "delete from xiaoshou where zhuangtai='" & zh & "'"
        sdcomd.ExecuteNonQuery()

        ' Clears the grid and entry fields so the next sale starts from an empty order with
        ' quantity 1.
        DataGridView1.DataSource = Nothing
        Label7.Text = "0"
        yingshou.Text = "0"
        shuliang.Text = "1"
        bianhao.Text = ""
        cshishou = 0
        count = 0

        Label12.Text = ""
        leibie.Text = ""
        TextBox1.Text = ""
        bianhao.Focus()

        '关闭并释放SQLCONSTON
        sqlconston.Close()
        sqlconston.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on every change to the barcode box. It does a substring search of kucun.tiaoma and
    ''' binds the matches to DataGridView2. Empty text returns at once and leaves the previous
    ''' results in the grid.
    ''' </summary>
    Private Sub bianhao_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bianhao.TextChanged
        If bianhao.Text = "" Then
            Exit Sub
        End If
        Dim mzhucebiao As New zhucebiao
        Dim SqlConst As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb") '打开数据库
        SqlConst.Open() '打开数据库

        Dim SqlCmd As New OleDbDataAdapter
        SqlCmd.SelectCommand = New OleDbCommand '实例化(OleDbCommand)对象。
        SqlCmd.SelectCommand.Connection = SqlConst '为上面创建的Command对象设置Connection对象 
        Dim mcx As String
        ' Wraps the trimmed input in % wildcards, so typing 12 matches any tiaoma containing 12.
        mcx = "%" & Trim(bianhao.Text) & "%"

        ' OleDb binds parameters by position, so the single ? takes the value added next; the name
        ' "@mcx" is not matched.
        SqlCmd.SelectCommand.CommandText = "select tiaoma as 款号,yanse as 颜色,guige as 尺码,shoujia as 单价 from kucun where tiaoma like ?" '设置Command对象的CommandText属性值。
        SqlCmd.SelectCommand.Parameters.AddWithValue("@mcx", mcx)
        Dim MyDs As New DataSet '定义DataSet对象
        SqlCmd.Fill(MyDs, "kucun") '通过DataAdapter的Fill方法利用Command对象把所有的数据读到DataSet数据集里面。
        DataGridView2.DataSource = MyDs.Tables("kucun") ' //把获取的数据绑定到DataGrid上去。
        ' Widths are set by index and rely on the four aliased columns of the select being present
        ' after binding.
        DataGridView2.Columns(0).Width = 90
        DataGridView2.Columns(1).Width = 90
        DataGridView2.Columns(2).Width = 70
        DataGridView2.Columns(3).Width = 70

        SqlConst.Close() '关闭数据库

    End Sub
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Enter sends focus back to the barcode box.
        If e.KeyChar = Chr(Keys.Enter) Then
            bianhao.Focus()
        End If
    End Sub


    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' Opens youkajiayou modally, blocking this form until it closes.
        Dim myyouhuijia As New youkajiayou()
        myyouhuijia.ShowDialog()
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        ' The quantity box is set to -1 and focus returns to the barcode box, so the next entry
        ' starts from a negative quantity.
        shuliang.Text = "-1"
        bianhao.Focus()
    End Sub

    ''' <summary>
    ''' fangshi is the payment code: 1 cash, 2 bank card, 3 cash card, 4 on account, 5 cash plus
    ''' bank card. 0 returns at once, before any database work.
    ''' </summary>
    Private Sub dayin(ByVal fangshi As Integer)
        If fangshi = 0 Then
            Exit Sub
        End If

        ' qtai is refreshed from mzhucebiao.tai() at several points in this method and in the
        ' print handler.
        Dim mzhucebiao As New zhucebiao
        qtai = mzhucebiao.tai()
        ' Created outside the Try so that the Catch can close it.
        Dim sqlconston As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=d:\Data\zhyof.mdb")
        Try
            xianjinrj = cyingshou
            ' CDec on Label19's text throws for non-numeric text, which lands in the Catch before
            ' the connection is opened.
            pyouhui = FormatNumber(CDec(Label19.Text), 2)
            Dim zhiban As String

            '取接班人
            zhiban = mzhucebiao.name
            pzhidan = zhiban
            qtai = mzhucebiao.tai()
            '打开数据库
            sqlconston.Open()

            Dim mycomd As New OleDbCommand
            mycomd.Connection = sqlconston
            Dim mydx As New DataSet
            '执行查询
            Dim myzhiban As String
            myzhiban = mzhucebiao.name
            mycomd.Parameters.Add("@zhiban", OleDbType.WChar).Value = myzhiban
            mycomd.Parameters.Add("@zh", OleDbType.VarWChar).Value = "未打印"
            mycomd.Parameters.Add("@cang", OleDbType.VarWChar).Value = Label1.Text
            mycomd.Parameters.Add("@yij", OleDbType.VarWChar).Value = "已打印"
            mycomd.Parameters.Add("@cbshi", OleDbType.Date).Value = Now
            mycomd.Parameters.Add("@shuiwu", OleDbType.Integer).Value = 1
            mycomd.Parameters.Add("@qiant", OleDbType.VarChar).Value = qtai

            ' Reads the shop name, address, phone and print-mode setting. The loop keeps the last
            ' row's values. With no rows, dayinf stays Nothing, Trim returns "", and the Else
            ' branch runs.
            mycomd.CommandText = "select danwei,dizhi,dianhua,dayin from ziliao"
            Dim sdr As OleDbDataReader
            sdr = mycomd.ExecuteReader()
            Dim dayinf As String
            Do While sdr.Read
                ' CStr on a null column throws, which aborts checkout through the Catch.
                pdanming = CStr(sdr(0))

                pdiming = CStr(sdr(1))
                pdianhming = CStr(sdr(2))
                dayinf = CStr(sdr(3))

            Loop
            sdr.Close()
            '+++++++++++++++++++++++++++++++++++++++++++++++++
            mycomd.Parameters.Add("@shuliang", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@cbm", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@kubian", OleDbType.VarChar).Value = ""
            mycomd.Parameters.Add("@cbxm", OleDbType.VarWChar).Value = ""

            mycomd.Parameters.Add("@kum", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@cbjia", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@chenbenshu", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@kujinj", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@leibie", OleDbType.VarWChar).Value = ""
            mycomd.Parameters.Add("@huohao", OleDbType.VarChar).Value = ""
            mycomd.Parameters.Add("@yanse", OleDbType.VarWChar).Value = ""
            mycomd.Parameters.Add("@xmdw", OleDbType.WChar).Value = ""
            mycomd.Parameters.Add("@xsdj", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@cshu", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@cmon", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@xshu", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@xmon", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@gui", OleDbType.VarChar).Value = ""


            mycomd.Parameters.Add("@kkh", OleDbType.VarWChar).Value = guakehu
            mycomd.Parameters.Add("@xian", OleDbType.WChar).Value = "现金"
            mycomd.Parameters.Add("@yin", OleDbType.WChar).Value = "银行卡"
            mycomd.Parameters.Add("@chu", OleDbType.WChar).Value = "现金卡"
            mycomd.Parameters.Add("@gua", OleDbType.WChar).Value = "挂账"

            Dim yumonth, yuyear As Integer
            '年月代码
            If Now.Month = 1 Then
                yuyear = Now.Year - 1
                yumonth = 12
            Else
                yuyear = Now.Year
                yumonth = Now.Month - 1
            End If
            '结算载入======
            mycomd.Parameters.Add("@yumy", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@yusl", OleDbType.Currency).Value = 0
            mycomd.Parameters.Add("@hky", OleDbType.Integer).Value = yumonth
            mycomd.Parameters.Add("@hyn", OleDbType.Integer).Value = yuyear
            mycomd.Parameters.Add("@hkh", OleDbType.Integer).Value = Now.Month
            mycomd.Parameters.Add("@hyear", OleDbType.Integer).Value = Now.Year
            Dim hao As Integer
            ' danju holds the last used receipt number. If it has no row, hao stays 0 and the new
            ' receipt is number 1.
            mycomd.CommandText = "select hao from danju"
            Dim sdr1 As OleDbDataReader
            sdr1 = mycomd.ExecuteReader()
            '判断是否存在
            If sdr1.Read Then
                hao = sdr1(0)
                sdr1.Close()

            Else
                sdr1.Close()
            End If
            '
            danjuh = hao + 1
            Dim yuestr, ristr As String
            ' Pads month and day to two digits by prefixing "0", so month 3 becomes "03" and day 7
            ' becomes "07".
            If (Now.Month > 9) Then
                yuestr = Now.Month
            Else
                yuestr = 0 & Now.Month
            End If
            If (Now.Day > 9) Then
                '判断日超过10日

                ristr = Now.Day
            Else
                ristr = 0 & Now.Day
            End If
            ' & binds looser than +, so hao + 1 is added first. For month 3, day 7 and hao 41 this
            ' gives "NO." & year & "0307" & "042". The counter is not padded to a fixed width, so
            ' hao 999 yields "01000".
            danjuh = "NO." & Now.Year & yuestr & ristr & "0" & hao + 1
            mycomd.Parameters.Add("@newd", OleDbType.BigInt).Value = hao + 1
            Dim xinhao As Integer
            xinhao = hao + 1
            ' The new number is saved before any printing, so a later failure still consumes it.
            mycomd.CommandText = "update danju set hao='" & xinhao & "'"
            mycomd.ExecuteNonQuery()
            ' Entry controls are cleared here, but Label7 is kept because the amount-in-words step
            ' and the print handler still read it.
            count = 0
            shuliang.Text = "1"
            danjia.Text = ""
            yingshou.Text = "0"

            bianhao.Text = ""
            Label12.Text = ""

            bianhao.Text = ""
            bianhao.Focus()
            cyingshou = 0
            cshishou = 0

            leibie.Text = ""

            Dim lsshi As Decimal

            mycomd.Parameters.Add("@zt", OleDbType.VarWChar).Value = "未打印"
            qtai = mzhucebiao.tai()
            mycomd.Parameters.Add("@yijj", OleDbType.VarWChar).Value = "已打印"
            '更新大写结算RECEIPT
            If CDec(Label7.Text) < 0 Then
                lsshi = 0 - CDec(Label7.Text)
                daxie = FormatNumber(lsshi, 2)
                Dim mychinese As chinesenum
                mychinese = New chinesenum
                mychinese.InputString = daxie
                If mychinese.Valid = True Then
                    pdaxie = mychinese.OutString
                Else
                    pdaxie = String.Empty
                End If
            ElseIf CDec(Label7.Text) = 0 Then
                pdaxie = ""
            ElseIf CDec(Label7.Text) > 0 Then
                daxie = Label7.Text
                Dim mychinese As chinesenum
                mychinese = New chinesenum
                mychinese.InputString = daxie
                If mychinese.Valid = True Then
                    pdaxie = mychinese.OutString

                Else
                    pdaxie = String.Empty

                End If
            End If

            pkehu = guakehu
            '判断单据打印方式
            If Trim(dayinf) = "小票打印机" Then
                If fangshi = 1 Then
                    prfangshi = "付款方式： 现金"

                ElseIf fangshi = 2 Then
                    prfangshi = "付款结账方式： 银行卡"
                ElseIf fangshi = 3 Then
                    prfangshi = "付款方式： 现金卡"

                ElseIf fangshi = 4 Then
                    prfangshi = "付款方式： 挂账"


                End If
                Dim fsxianjin, fsyinhang, fsxianjinka, fsguazhang, fsxianjinyinhang, yidayin, weidayin As String
                fsxianjin = "现金"
                fsyinhang = "银行卡"
                fsxianjinka = "现金卡"
                fsguazhang = "挂账"
                fsxianjinyinhang = "现金+银行卡"
                yidayin = "已打印"
                weidayin = "未打印"

                '在未打印的中加入客户
                Dim kehucomd As New OleDbCommand("update xiaoshou set kehu=? where zhuangtai='" & weidayin & "'", sqlconston)
                kehucomd.Parameters.AddWithValue("@kehu", If(guakehu, ""))
                kehucomd.ExecuteNonQuery()

                ' Stores the payment method as text on every pending row. A code outside 1 to 5
                ' leaves fangshi untouched.
                If fangshi = 1 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjin & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 2 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsyinhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 3 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjinka & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 4 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsguazhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 5 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjinyinhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                End If
                ' Focus returns to the barcode box after printing.
                PrintDocument2.Print()
                bianhao.Focus()
            ElseIf Trim(dayinf) = "发票" Then
                Dim fsxianjin, fsyinhang, fsxianjinka, fsguazhang, fsxianjinyinhang, yidayin, weidayin As String
                fsxianjin = "现金"
                fsyinhang = "银行卡"
                fsxianjinka = "现金卡"
                fsguazhang = "挂账"
                fsxianjinyinhang = "现金+银行卡"
                yidayin = "已打印"
                weidayin = "未打印"
                Dim kehucomd As New OleDbCommand("update xiaoshou set kehu=? where zhuangtai='" & weidayin & "'", sqlconston)
                kehucomd.Parameters.AddWithValue("@kehu", If(guakehu, ""))
                kehucomd.ExecuteNonQuery()
                If fangshi = 1 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjin & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 2 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsyinhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 3 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjinka & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 4 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsguazhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 5 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjinyinhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                End If
                ' The PrintDocument3 page handler reads the pending rows and marks them printed,
                ' so that work happens inside this call.
                PrintDocument3.Print()
            Else
                Dim fsxianjin, fsyinhang, fsxianjinka, fsguazhang, yidayin, weidayin, fsxianjinyinhang As String
                fsxianjin = "现金"
                fsyinhang = "银行卡"
                fsxianjinka = "现金卡"
                fsguazhang = "挂账"
                yidayin = "已打印"
                weidayin = "未打印"
                fsxianjinyinhang = "现金+银行卡"
                ' Unlike the two printing branches, this one limits the customer update to rows
                ' whose zhiban matches the current operator name.
                Dim kehucomd As New OleDbCommand("update xiaoshou set kehu=? where zhuangtai='" & weidayin & "' and zhiban=?", sqlconston)
                kehucomd.Parameters.AddWithValue("@kehu", If(guakehu, ""))
                kehucomd.Parameters.AddWithValue("@zhiban", myzhiban)
                kehucomd.ExecuteNonQuery()
                If fangshi = 1 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjin & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 2 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsyinhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 3 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjinka & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 4 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsguazhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()
                ElseIf fangshi = 5 Then
                    mycomd.CommandText = "update xiaoshou set fangshi='" & fsxianjinyinhang & "' where zhuangtai='" & weidayin & "'"
                    mycomd.ExecuteNonQuery()

                End If

                ' No print handler runs in this branch, so the rows are marked "已打印" here.
                mycomd.CommandText = "update xiaoshou set zhuangtai='" & yidayin & "'where zhuangtai='" & weidayin & "'"
                mycomd.ExecuteNonQuery()
                qtai = mzhucebiao.tai()
                qtai = mzhucebiao.tai()
                ' Clears the grid and entry fields the same way the print handler does after a
                ' printed sale.
                DataGridView1.DataSource = Nothing
                DataGridView1.Refresh()
                sqlconston.Close()
                sqlconston.Dispose()
                shuliang.Text = "1"
                Label7.Text = "0"
                Label19.Text = "0"
                bianhao.Text = ""
                cshishou = 0
                count = 0
                Label12.Text = ""

                leibie.Text = ""
                TextBox1.Text = ""
                bianhao.Focus()
            End If
            ' The Integer 0 is converted to the text "0".
            Label19.Text = 0
            sqlconston.Close()
            sqlconston.Dispose()

            bianhao.Text = ""
            ' Clears the customer so that the next sale does not inherit it.
            guakehu = ""
            bianhao.Focus()
            ' Payment code 3 opens youkajiayou non-modally after checkout.
            If fangshi = 3 Then
                Dim dky As New youkajiayou
                dky.Show()
            End If
        Catch ex As Exception
            ' Shows the full exception text and closes the connection. Statements already executed
            ' stay applied, because no transaction wraps them.
            MessageBox.Show(ex.ToString())
            sqlconston.Close()
        End Try
    End Sub

End Class
