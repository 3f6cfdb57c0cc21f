Imports 至赢服装销售管理系统

''' <summary>前台销售 (qtxiaoshou) on zhyof.mdb: selling, checkout, receipts, the cash card and the drawer.</summary>
Public Class QtxiaoshouTests
    Inherits Changjing

    ''' <summary>
    ''' Backing field for f. It stays Nothing until a test first touches f.
    ''' </summary>
    Private chuang As qtxiaoshou

    ''' <summary>The window, opened on the test's own thread at first use.</summary>
    Private ReadOnly Property f As qtxiaoshou
        Get
            ' Because the window is created only here, the constructor's stock and any database
            ' change a test makes before its first use of f are already in place when the window
            ' loads.
            If chuang Is Nothing Then chuang = Dakai(Of qtxiaoshou)()
            Return chuang
        End Get
    End Property

    Public Sub New()
        ' 6901 sells at 100 in these tests and 6902 at 80. Stock is 10 and 5.
        Kucun("zhyof", "6901", "衬衫", 10)
        Kucun("zhyof", "6902", "裤子", 5, 80, "裤装")
    End Sub

    Private Sub Huiyuan(ByVal ka As String, ByVal jifen As Integer, ByVal jibie As String)
        ' The phone number is "1390000" plus the card key, which the phone lookup test relies on.
        ' The points go into two columns, and the last column, the balance, is 0.
        Sql("zhyof", "insert into huiyuanka values (?,?,?,?,?,0)", ka, "1390000" & ka, jibie, jifen, jifen)
    End Sub

    Private Function Piaohang() As List(Of String)
        ' Skips the grid's new-row placeholder. Cells 1, 4 and 6 give name, quantity and amount,
        ' for example "衬衫,1,100".
        Return DirectCast(Kongjian(f, "DataGridView1"), DataGridView).Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(1).Value & "," & r.Cells(4).Value & "," & r.Cells(6).Value)).ToList()
    End Function

    <Fact>
    Public Sub TypingABarcodeListsMatchingStock()
        ' A partial code is enough: "690" lists both 6901 and 6902.
        Kongjian(f, "bianhao").Text = "690"
        Dim grid As DataGridView = Kongjian(f, "DataGridView2")
        Assert.Equal("款号,颜色,尺码,单价", String.Join(",", grid.Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText)))
        Assert.Equal({"6901", "6902"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value))
    End Sub

    <Fact>
    Public Sub DoubleClickSellsTheLineAndLowersStock()
        Maichu(f, "6901")
        Maichu(f, "6901")
        Assert.Equal({"衬衫,1,100", "衬衫,1,100"}, Piaohang())
        Assert.Equal("200", Kongjian(f, "Label7").Text)
        Assert.Equal("", Kongjian(f, "bianhao").Text)
        ' After two sales, 8 are left. money is 8 × 50 = 400, since 50 is the cost recorded on
        ' each sale line. shoujiamoney is 8 × 100 = 800.
        Assert.Equal("8,400,800", String.Join(",", Sql("zhyof", "select shuliang,money,shoujiamoney from kucun where tiaoma='6901'").Rows(0).ItemArray))
        Assert.Equal("衬衫,6901,1,100,100,50,001,未打印,上衣,01,品牌甲", String.Join(",", Sql("zhyof", "select xiangmu,haoma,shuliang,danjia,yingshou,chengben,zhiban,zhuangtai,leibie,cangku,pinpai from xiaoshou").Rows(1).ItemArray))
        ' Row 1 is the second summary row. It shows the state after the second sale: 8 left, 1
        ' sold, for 100.
        Assert.Equal("8,1,100", String.Join(",", Sql("zhyof", "select yushuliang,xiaoshoushu,xiaoshoujin from huizong").Rows(1).ItemArray))
        Assert.Empty(Duihua)
    End Sub

    <Fact>
    Public Sub AScanThatFailsIsShownAndNotSoldAgain()
        Kongjian(f, "bianhao").Text = "6901"
        ' The stock row is removed after the code is listed and before the double-click, so the
        ' sale finds no stock.
        Sql("zhyof", "delete from kucun where tiaoma='6901'")
        Shuangji(Kongjian(f, "DataGridView2"), 0)
        Assert.Equal("|当前条码没有库存，请选择正确条码", Duihua.Single())
        ' A NULL sale value makes the sale of 6902 fail with a cast error, which is shown as a
        ' message.
        Sql("zhyof", "update kucun set shoujiamoney=NULL where tiaoma='6902'")
        Maichu(f, "6902")
        Assert.Contains("InvalidCastException", Duihua.Last())
        ' Activating the window again must not replay the failed scan, so xiaoshou still holds a
        ' single row.
        Shijian(f, "OnActivated", EventArgs.Empty)
        Assert.Equal(1L, Zhi("zhyof", "select count(*) from xiaoshou"))
    End Sub

    <Fact>
    Public Sub FindSellsTheChosenItemWhenTheWindowIsActiveAgain()
        Chazhao(f, "裤")
        Assert.Equal({"裤子,1,80"}, Piaohang())
        Assert.Equal(4D, Zhi("zhyof", "select shuliang from kucun where tiaoma='6902'"))
        ' The pending barcode is cleared after the find-and-sell, so a later activation sells
        ' nothing more.
        Assert.Equal("", sptiaoma)
    End Sub

    <Fact>
    Public Sub PriceFollowsSaleTypeCardLevelAndDiscount()
        ' Wholesale prices 衬衫 at 90 instead of 100.
        DirectCast(Kongjian(f, "ComboBox2"), ComboBox).Text = "批发"
        Maichu(f, "6901")
        DirectCast(Kongjian(f, "ComboBox2"), ComboBox).Text = "零售"
        ' A gold-card level on retail prices 衬衫 at 85.
        Kongjian(f, "Label17").Text = "金卡"
        Maichu(f, "6901")
        Huida("80")
        ' Menu item 2 applies a discount, here 80 percent: 裤子 sells at 80 × 0.8 = 64.
        f.Menu.MenuItems(2).PerformClick()
        Maichu(f, "6902")
        Assert.Equal({"衬衫,1,90", "衬衫,1,85", "裤子,1,64"}, Piaohang())
        ' The total is 90 + 85 + 64 = 239.
        Assert.Equal("239", Kongjian(f, "Label7").Text)
        ' 31 = 15 + 16, the gold-card and discount reductions. The wholesale drop of 10 is not
        ' counted here.
        Assert.Equal("31", Kongjian(f, "Label19").Text)
        ' Stock value uses the list price: 4 left × 80 = 320, not the discounted 64.
        Assert.Equal("320", CStr(Zhi("zhyof", "select shoujiamoney from kucun where tiaoma='6902'")))
        Sheding("jibie", "否")
        ' With level pricing switched off, 衬衫 sells at 100 even though Label17 still shows 金卡.
        Maichu(f, "6901")
        Assert.Equal("衬衫,1,100", Piaohang().Last())
        Sql("zhyof", "update kucun set shoujia=59.9 where tiaoma='6902'")
        Maichu(f, "6902")
        ' A fractional price comes through unrounded.
        Assert.Equal("裤子,1,59.9", Piaohang().Last())
    End Sub

    <Fact>
    Public Sub ReturnAndQuantityKeys()
        ' Both prompts are answered with blanks, which leave the quantity at 1 and set no
        ' discount.
        Huida("", "")
        Anjian(f, Keys.F8)
        f.Menu.MenuItems(2).PerformClick()
        Assert.Equal({"1", ""}, {Kongjian(f, "shuliang").Text, Kongjian(f, "Label29").Text})
        ' Menu item 1 turns the next line into a return with quantity -1.
        f.Menu.MenuItems(1).PerformClick()
        Assert.Equal("-1", Kongjian(f, "shuliang").Text)
        Maichu(f, "6901")
        ' A return puts stock back: 10 + 1 = 11, and the total becomes -100.
        Assert.Equal(11D, Zhi("zhyof", "select shuliang from kucun where tiaoma='6901'"))
        Assert.Equal("-100", Kongjian(f, "Label7").Text)
        ' The quantity falls back to 1 after the return line.
        Assert.Equal("1", Kongjian(f, "shuliang").Text)
        Huida("3")
        ' F8 sets the next quantity, here 3, so 裤子 is 3 × 80 = 240.
        Anjian(f, Keys.F8)
        Maichu(f, "6902")
        Assert.Equal({"衬衫,-1,-100", "裤子,3,240"}, Piaohang())
    End Sub

    <Fact>
    Public Sub CardNumberOrPhoneShowsPointsAndLevel()
        Huiyuan("K1", 1200, "银卡")
        Kongjian(f, "TextBox1").Text = "K1"
        Huiche(Kongjian(f, "TextBox1"))
        Assert.Equal({"1200", "银卡"}, {Kongjian(f, "Label24").Text, Kongjian(f, "Label17").Text})
        ' RadioButton2 looks the card up by phone number instead of card key.
        DirectCast(Kongjian(f, "RadioButton2"), RadioButton).Checked = True
        Kongjian(f, "TextBox1").Text = "1390000K1"
        ' Label17 is blanked first, so the level shown afterwards must come from the phone lookup.
        Kongjian(f, "Label17").Text = ""
        Huiche(Kongjian(f, "TextBox1"))
        Assert.Equal("银卡", Kongjian(f, "Label17").Text)
        Assert.Empty(Duihua)
    End Sub

    <Fact>
    Public Sub TheNextCustomerSeesTheCardPointsToo()
        Huiyuan("K1", 900, "普通卡")
        Huiyuan("K2", 1200, "银卡")
        Kongjian(f, "TextBox1").Text = "K1"
        Maichu(f, "6901")
        Huida("1")
        Dian(f, "Button1")
        ' Consumes the first receipt so it doesn't mix into the next customer's checkout.
        Dayin()
        Sql("zhyof", "update ziliao set dayin='不打印'")
        Kongjian(f, "TextBox1").Text = "K2"
        Huiche(Kongjian(f, "TextBox1"))
        Assert.True(Kongjian(f, "Label24").Visible)
        Maichu(f, "6901")
        Huida("1")
        Dian(f, "Button1")
        Assert.True(Kongjian(f, "Label23").Visible)
        ' The second customer's silver card prices 衬衫 at 90, so the total points are 1200 + 90 =
        ' 1290.
        Assert.Equal("总积分：" & FormatNumber(1290, 2), Kongjian(f, "Label23").Text)
    End Sub

    <Fact>
    Public Sub CheckoutByCashPrintsTheReceiptAndRaisesTheCard()
        Huiyuan("K1", 900, "普通卡")
        Kongjian(f, "TextBox1").Text = "K1"
        ' Pressing Enter loads the ordinary card, which prices lines at 95 percent: 95 and 76.
        Huiche(Kongjian(f, "TextBox1"))
        Maichu(f, "6901")
        Maichu(f, "6902")
        Huida("1")
        Dian(f, "Button1")
        Dim piao As String = Dayin()
        Assert.Matches("衬衫\s+1.00\s+95.00", piao)
        Assert.Matches("裤子\s+1.00\s+76.00", piao)
        Assert.Contains("总计：171", piao)
        ' The points earned equal the total, 95 + 76 = 171, so 900 + 171 = 1071.
        Assert.Contains("本次积分：171 总积分：" & FormatNumber(1071, 2), piao)
        ' The receipt number is NO., today's date, then the two-digit sequence 01.
        Assert.Contains("NO." & Today.ToString("yyyyMMdd") & "01", piao)
        Assert.Equal({"已打印,现金", "已打印,现金"}, Sql("zhyof", "select zhuangtai,fangshi from xiaoshou").Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "," & r(1)))
        ' Reaching 1071 points moves the card from 普通卡 to 银卡.
        Assert.Equal("1071,银卡", String.Join(",", Sql("zhyof", "select jifen,yhfangshi from huiyuanka").Rows(0).ItemArray))
        Assert.Equal("K1,171,001", String.Join(",", Sql("zhyof", "select cardkey,money,zhiban from xiaofei").Rows(0).ItemArray))
        ' The danju counter stands at 1 after the first settled checkout.
        Assert.Equal(1D, Zhi("zhyof", "select hao from danju"))
        Assert.Equal({"0", "0"}, {Kongjian(f, "Label7").Text, Kongjian(f, "Label19").Text})
        Assert.Empty(Piaohang())
    End Sub

    <Fact>
    Public Sub CardLevelFollowsTheNewPoints()
        ' Printing is off, so no receipt is left waiting between rounds.
        Sql("zhyof", "update ziliao set dayin='不打印'")
        Dim jibie As New List(Of String)
        For Each jifen As Integer In {850, 950, 2950, 4950}
            Huiyuan("K" & jifen, jifen, "")
            Maichu(f, "6901")
            ' The card is entered after the sale and without Enter, so each line sells at the list
            ' price of 100 and each card earns exactly 100 points.
            Kongjian(f, "TextBox1").Text = "K" & jifen
            Huida("1")
            Dian(f, "Button1")
            jibie.Add(Zhi("zhyof", "select yhfangshi from huiyuanka where cardkey=?", "K" & jifen))
        Next
        ' The resulting point totals are 950, 1050, 3050 and 5050, which land on the four levels
        ' in order.
        Assert.Equal({"普通卡", "银卡", "金卡", "白金卡"}, jibie)
    End Sub

    <Fact>
    Public Sub PaymentCodesSettleByTheirMethod()
        Dian(f, "Button1")
        ' Checkout with no unsettled lines only shows this message.
        Assert.Equal("|没有未结账的销售单", Duihua.Last())
        Sql("zhyof", "update ziliao set dayin='不打印'")
        Huiyuan("K1", 900, "普通卡")
        Kongjian(f, "TextBox1").Text = "K1"
        Maichu(f, "6901")
        ' Code 0 and a blank answer both cancel: the line stays 未打印 and no card spend is recorded.
        Huida("0", "")
        Dian(f, "Button1")
        Dian(f, "Button1")
        Assert.Equal("未打印", Zhi("zhyof", "select zhuangtai from xiaoshou"))
        Assert.Equal(0L, Zhi("zhyof", "select count(*) from xiaofei"))
        ' Code 4 settles on credit to the customer in ComboBox1. Code 2 settles by bank card.
        Huida("4")
        Kongjian(f, "ComboBox1").Text = "客户甲"
        Dian(f, "Button1")
        Maichu(f, "6902")
        Huida("2")
        Dian(f, "Button1")
        ' With the payment prompt switched off, checkout settles by cash without asking.
        Sheding("fangshi", "否")
        Maichu(f, "6902")
        Dian(f, "Button1")
        Assert.Equal({"已打印,挂账,客户甲", "已打印,银行卡,", "已打印,现金,"}, Sql("zhyof", "select zhuangtai,fangshi,kehu from xiaoshou").Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "," & r(1) & "," & r(2)))
        ' Only the three completed checkouts advance the counter. The two cancelled ones don't.
        Assert.Equal(3D, Zhi("zhyof", "select hao from danju"))
    End Sub

    <Fact>
    Public Sub InvoicePrintsTheAmountInCapitals()
        Sql("zhyof", "update ziliao set dayin='发票'")
        Maichu(f, "6901")
        Maichu(f, "6902")
        Kongjian(f, "TextBox1").Text = "K1"
        Kongjian(f, "ComboBox1").Text = "客户甲"
        Huida("4")
        Dian(f, "Button1")
        ' After the first checkout, TextBox1 is empty.
        Assert.Equal("", Kongjian(f, "TextBox1").Text)
        Maichu(f, "6902")
        ' Code 5 records the payment as 现金+银行卡.
        Huida("5")
        Dian(f, "Button1")
        Dim piao As String = Dayin(2)
        ' The captured invoice is the first checkout's, 100 + 80 = 180, written out in capital
        ' numerals.
        Assert.Contains("大写:壹佰捌拾元整", piao)
        Assert.Matches("6902\s+裤子\s+L\s+件\s+1\s+80", piao)
        Assert.Contains("合计:180", piao)
        Assert.Equal({"已打印,挂账,客户甲", "已打印,现金+银行卡,"}, Sql("zhyof", "select distinct zhuangtai,fangshi,kehu from xiaoshou").Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "," & r(1) & "," & r(2)))
    End Sub

    <Fact>
    Public Sub WithoutAPrintModeTheLinesAreSettledUnprinted()
        Sql("zhyof", "update ziliao set dayin='不打印'")
        Maichu(f, "6901")
        Huida("1")
        Dian(f, "Button1")
        ' Nothing is printed, yet the line is still marked 已打印 and the sale is cleared.
        Assert.Equal("", Dayin(0))
        Assert.Equal("已打印,现金", String.Join(",", Sql("zhyof", "select zhuangtai,fangshi from xiaoshou").Rows(0).ItemArray))
        Assert.Empty(Piaohang())
        Assert.Equal("0", Kongjian(f, "Label7").Text)
    End Sub

    <Fact>
    Public Sub QuickCheckoutSettlesByCash()
        Huiyuan("K1", 3500, "金卡")
        Kongjian(f, "TextBox1").Text = "K1"
        Huiche(Kongjian(f, "TextBox1"))
        Maichu(f, "6901")
        ' Menu item 9 settles at once by cash, with no payment prompt.
        f.Menu.MenuItems(9).PerformClick()
        Assert.Contains("总计：85", Dayin())
        Assert.Equal("已打印,现金", String.Join(",", Sql("zhyof", "select zhuangtai,fangshi from xiaoshou").Rows(0).ItemArray))
        Maichu(f, "6901")
        ' The card is gone after checkout, so the next line is back to the list price.
        Assert.Equal({"衬衫,1,100"}, Piaohang())
    End Sub

    <Fact>
    Public Sub ShiftSummaryPrintsTodaysTotalsByPayment()
        For Each r As Object() In {({Now, "现金", 100, "001"}), ({Now, "现金", 60, "001"}), ({Now, "银行卡", 80, "001"}), ({Now, "现金", 500, "002"}), ({Now.AddDays(-1), "现金", 900, "001"})}
            ' The time is stored as text in yyyy-MM-dd HH:mm:ss form.
            r(0) = CDate(r(0)).ToString("yyyy-MM-dd HH:mm:ss")
            ' The four array items fill the four placeholders. Every row's youhui is 5.
            Sql("zhyof", "insert into xiaoshou(shijian,fangshi,money,zhiban,youhui) values (?,?,?,?,5)", r)
        Next
        Anjian(f, Keys.F6)
        Dim piao As String = Dayin()
        ' Only today's rows for cashier 001 count: cash is 100 + 60 = 160. The 500 belongs to 002
        ' and the 900 is from yesterday.
        Assert.Contains("现金：" & FormatNumber(160, 2), piao)
        Assert.Contains("银行卡：80", piao)
        Assert.Contains("挂账：" & FormatNumber(0, 2), piao)
        ' Three of today's rows belong to 001, so the discount is 3 × 5 = 15.
        Assert.Contains("优惠：" & FormatNumber(15, 2), piao)
        Assert.Contains("收银员：001", piao)
    End Sub

    <Fact>
    Public Sub CashDrawerWithoutAPortSaysSo()
        f.Menu.MenuItems(6).PerformClick()
        ' Each entry is cut at "|", so only the text is compared and the caption is ignored.
        Assert.Equal({"|没有连接打印机或者打印机端口不是LPT1"}, Duihua.Select(Function(d) d.Substring(d.IndexOf("|"))))
    End Sub

    <Fact>
    Public Sub CashCardWindowShowsTheBalance()
        Sql("zhyof", "insert into huiyuanka values ('C1','','',0,0,350.5)")
        Dim yue As String = ""
        ' The prompt is handled by driving the window it opens: the card key is entered and the
        ' balance label is read before closing.
        Huida(New Action(Of Form)(Sub(w)
                                      Kongjian(w, "TextBox1").Text = "C1"
                                      Huiche(Kongjian(w, "TextBox1"))
                                      yue = Kongjian(w, "Label2").Text
                                      w.Close()
                                  End Sub))
        f.Menu.MenuItems(0).PerformClick()
        ' The balance comes from the last huiyuanka column, 350.5.
        Assert.Equal("卡内余额：" & FormatNumber(350.5, 2), yue)
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindow()
        f.Menu.MenuItems(7).PerformClick()
        Assert.True(f.IsDisposed)
    End Sub
End Class
