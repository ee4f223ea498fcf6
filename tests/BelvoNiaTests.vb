Imports BelvoNia

Public Class BelvoNiaTests

    Private Function NewPay(Optional ByVal sBase As String = Nothing) As BelvoNia_Class
        Dim oPay As New BelvoNia_Class
        sBase = If(sBase, Gateway) & "/AccessGateway/transIn/"
        oPay._Pay_Url_ = sBase & "yummyOrderPay.json"
        oPay._Seek_Url_ = sBase & "yummyOrderQuery.json"
        oPay._Refund_Url_ = sBase & "yummyOrderRefund.json"
        With oPay.oPay_Para
            .mid = "MID0001"
            .aid = "AID0001"
            .merNo = "3088"
            .strNo = "01"
            .skj = "3"
            .privateKeyPem = PrivateKey
        End With
        Return oPay
    End Function

    ''' <summary>Types sText into the id dialog and presses OK.</summary>
    Private Function Type_In(ByVal sText As String) As IDisposable
        ' The box is filled only when it is editable. The same helper therefore also answers a
        ' dialog that already shows a read-only order number; see the recheck test.
        Return Answer(Of frm_Get_Dynamic_Id)(Sub(f)
                                                 If Not f.text_DId.ReadOnly Then f.text_DId.Text = sText
                                                 f.OK_Button.PerformClick()
                                             End Sub)
    End Function

    Private Function Close_Messages(ByVal oSeen As List(Of String)) As IDisposable
        ' Records each message's text before pressing OK, so a test can assert which messages were
        ' shown and in what order.
        Return Answer(Of frm_Message)(Sub(f)
                                          oSeen.Add(f.message)
                                          f.OK_Button.PerformClick()
                                      End Sub)
    End Function

    ''' <summary>A charge the buyer confirms: the wait window sees status 2.</summary>
    Private Function PaidOrder(ByVal sAmount As String) As BelvoNia_Class
        Dim oPay As BelvoNia_Class = NewPay()
        oPay.oPay_Para.amount = sAmount
        Dim oGoods As New goods
        ' The name holds Chinese text and an ampersand, so the goods pass through the post's
        ' encoding.
        oGoods.detail.Add(New goods_item With {.productId = "G1", .productName = "茶 & 水", .productAmt = sAmount, .quantity = "1"})
        Using oCode = Type_In("2899001122"), oWait = Answer(Of frm_wait_Pay)(Sub(f) HttpGet(Gateway & "/confirm?merOrderNo=" & Web.HttpUtility.UrlEncode(oPay.oPay_Para.merOrderNo)))
            oPay.BelvoNia(oGoods)
        End Using
        Return oPay
    End Function

    ''' <summary>A charge never confirmed: the cashier leaves the wait window.</summary>
    Private Function WaitingOrder(ByVal sAmount As String) As BelvoNia_Class
        ' The wait window is closed at once and nothing is confirmed, so the order stays unpaid at
        ' the gateway.
        Dim oPay As BelvoNia_Class = NewPay()
        oPay.oPay_Para.amount = sAmount
        ' The pay code comes from the caller: no dialog, and the gateway must receive it.
        Using Answer(Of frm_wait_Pay)(Sub(f) f.Close())
            ' The pay code is passed as an argument, so no Type_In answer is needed.
            oPay.BelvoNia(New goods, "2899005566")
        End Using
        Return oPay
    End Function

    <Fact>
    Public Sub Charge_confirmed_by_the_buyer_is_paid()
        ' Traced for 1250: the pay answer is 1000, and the query that follows has status 2 with
        ' totalAmt echoing 1250.
        Dim oPay As BelvoNia_Class = PaidOrder("1250")
        Assert.Equal("1000 支付成功", oPay.p_Pay_Return.respCode & " " & oPay.p_Pay_Return.respMsg)
        Assert.Equal("2", oPay.p_Seek_Return.body.orderStatus)
        Assert.Equal("1250", oPay.p_Seek_Return.body.totalAmt)
    End Sub

    <Fact>
    Public Sub Charge_never_confirmed_ends_xxxx_when_the_wait_is_left()
        Dim oPay As BelvoNia_Class = WaitingOrder("800")
        ' Leaving the wait turns the result into xxxx. The message carries the status last polled,
        ' 1, which is the unpaid status also seen in the refund test.
        Assert.Equal("xxxx", oPay.p_Pay_Return.respCode)
        Assert.Equal("支付失败(轮训失败代码):1", oPay.p_Pay_Return.respMsg)
    End Sub

    <Fact>
    Public Sub Charge_cancelled_at_the_pay_code_or_with_a_bad_sign_is_refused()
        Dim oPay As BelvoNia_Class = NewPay()
        ' Cancelling the pay-code prompt ends the charge with ****.
        Using Answer(Of frm_Get_Dynamic_Id)(Sub(f) f.Cancel_Button.PerformClick())
            oPay.BelvoNia(New goods)
        End Using
        Assert.Equal("****", oPay.p_Pay_Return.respCode)

        oPay = NewPay()
        oPay.oPay_Para.amount = "100"
        oPay.oPay_Para.mid = "MID0002"
        ' A fresh 1024-bit RSA key, Base64 of its PKCS#8 encoding. Signatures made with it don't
        ' match merchant_public.pem, and the gateway answers 2001.
        Dim oOther As New Org.BouncyCastle.Crypto.Generators.RsaKeyPairGenerator
        oOther.Init(New Org.BouncyCastle.Crypto.KeyGenerationParameters(New Org.BouncyCastle.Security.SecureRandom, 1024))
        oPay.oPay_Para.privateKeyPem = Convert.ToBase64String(Org.BouncyCastle.Pkcs.PrivateKeyInfoFactory.CreatePrivateKeyInfo(oOther.GenerateKeyPair.Private).GetEncoded)
        oPay.BelvoNia(New goods, "2899001122")
        Assert.Equal("2001", oPay.p_Pay_Return.respCode)
    End Sub

    <Fact>
    Public Sub Query_finds_the_order_and_its_status()
        Dim oPaid As BelvoNia_Class = PaidOrder("300")
        Dim oPay As BelvoNia_Class = NewPay()
        ' init_Base is called here because the query is started directly rather than through
        ' BelvoNia.
        oPay.oPay_Para.merOrderNo = oPaid.oPay_Para.merOrderNo
        oPay.oPay_Para.init_Base()
        oPay.BELBERIA_Seek()
        Assert.True(oPay.p_Seek_Return.is_Success)
        Assert.Equal(oPaid.p_Pay_Return.body.belberiaOrderNo, oPay.p_Seek_Return.body.belberiaOrderNo)

        ' For an unknown order, WaitWeiXin_Pay returns something other than OK and keeps the
        ' gateway's 3001 in p_Seek_Return.
        oPay.oPay_Para.merOrderNo = "60-unknown"
        Assert.NotEqual("OK", oPay.WaitWeiXin_Pay())
        Assert.Equal("3001", oPay.p_Seek_Return.respCode)
    End Sub

    <Fact>
    Public Sub Refund_of_a_paid_order_with_its_dashed_number()
        Dim oPaid As BelvoNia_Class = PaidOrder("990")
        Dim oPay As BelvoNia_Class = NewPay()
        ' The refund takes its order number from the dialog, dashes included. Its own number
        ' starts 64_013-, where 013 is strNo 01 followed by skj 3.
        oPay.oPay_Para.refundAmt = "990"
        Using Type_In(oPaid.oPay_Para.merOrderNo)
            oPay.BELBERIA_Refund()
        End Using
        Assert.Equal("1000", oPay.pRefund_Return.respCode)
        Assert.Equal(oPaid.oPay_Para.merOrderNo, oPay.pRefund_Return.body.merOrderNo)
        Assert.Matches("^64_013-", oPay.pRefund_Return.body.merRefundOrderNo)
        ' The query runs on the order number the refund took in, and now reports status 7.
        oPay.WaitWeiXin_Pay()
        Assert.Equal("7:订单已经退款.", oPay.p_Seek_Return.get_Stratus)
    End Sub

    <Fact>
    Public Sub Refund_refused_for_an_unpaid_order_or_too_much()
        ' Refunding an unpaid order stops before any refund post. Both answers get Txxx, and
        ' exactly one message, the status text, is shown.
        Dim oWaiting As BelvoNia_Class = WaitingOrder("500")
        Dim oSeen As New List(Of String)
        Dim oPay As BelvoNia_Class = NewPay()
        oPay.oPay_Para.refundAmt = "500"
        Using oOrder = Type_In(oWaiting.oPay_Para.merOrderNo), oMessages = Close_Messages(oSeen)
            oPay.BELBERIA_Refund()
        End Using
        Assert.Equal("Txxx", oPay.p_Pay_Return.respCode)
        Assert.Equal("Txxx", oPay.p_Seek_Return.respCode)
        Assert.Equal({"1:等待支付."}, oSeen)

        Dim oPaid As BelvoNia_Class = PaidOrder("200")
        oPay = NewPay()
        ' 201 against 200 paid: the gateway refuses with 3005, and the message is prefixed 退款失败:.
        oPay.oPay_Para.refundAmt = "201"
        Using Type_In(oPaid.oPay_Para.merOrderNo)
            oPay.BELBERIA_Refund()
        End Using
        Assert.Equal("3005", oPay.p_Pay_Return.respCode)
        Assert.StartsWith("退款失败:", oPay.p_Pay_Return.respMsg)
    End Sub

    <Fact>
    Public Sub Recheck_after_a_failed_charge_finds_it_paid()
        Dim oPaid As BelvoNia_Class = PaidOrder("450")
        Dim oPay As BelvoNia_Class = NewPay()
        oPay.oPay_Para.merOrderNo = oPaid.oPay_Para.merOrderNo
        ' Seek_Pay_Err shows the known order number read-only, so the typed text is ignored. A
        ' paid order gives OK.
        Using Type_In("ignored: the box is read-only")
            Assert.Equal("OK", oPay.Seek_Pay_Err())
        End Using

        oPay.oPay_Para.merOrderNo = "60-unknown"
        ' With an unknown order, cancelling the dialog gives ERR.
        Using Answer(Of frm_Get_Dynamic_Id)(Sub(f) f.Cancel_Button.PerformClick())
            Assert.Equal("ERR", oPay.Seek_Pay_Err())
        End Using
    End Sub

    <Fact>
    Public Sub Order_number_prompt_takes_dashes_but_a_pay_code_must_be_numeric()
        Dim oPay As BelvoNia_Class = NewPay()
        ' The order-number prompt keeps dashes as typed.
        Using Type_In("60-013-261215-101010-1234")
            Assert.Equal("60-013-261215-101010-1234", oPay.Get_Od())
        End Using

        Dim oSeen As New List(Of String)
        Dim oForm As New frm_Get_Dynamic_Id
        oForm.ShowMode = BELBERIA_Tools.E_Get_Id_Mode.得到支付条码
        ' Both clicks run in one tick. OK with 28-99 opens the error message modally, and
        ' Close_Messages closes it inside that loop. When PerformClick returns, the dialog is
        ' still open and Cancel closes it. So exactly one message is seen, and the result is
        ' Cancel.
        Using oMessages = Close_Messages(oSeen), oCode = Answer(Of frm_Get_Dynamic_Id)(Sub(f)
                                                                                     f.text_DId.Text = "28-99"
                                                                                     f.OK_Button.PerformClick()
                                                                                     f.Cancel_Button.PerformClick()
                                                                                 End Sub)
            oForm.ShowDialog()
        End Using
        Assert.Equal(DialogResult.Cancel, oForm.DialogResult)
        Assert.Equal({"扫描的支付码不正确!!!"}, oSeen)
    End Sub

    <Fact>
    Public Sub Unreachable_gateway_is_recorded_not_thrown()
        ' Every URL points where nothing listens. Failures end up in the return objects; nothing
        ' is thrown.
        Dim oPay As BelvoNia_Class = NewPay(Unreachable)
        oPay.oPay_Para.merOrderNo = "60-013-x"
        Assert.StartsWith("xxxx 初始化值", oPay.WaitWeiXin_Pay())
        Assert.StartsWith("ERR:ERR:", oPay.p_Seek_Return.body.orderStatus)

        oPay.oPay_Para.amount = "100"
        oPay.BelvoNia(New goods, "2899001122")
        Assert.Equal("----", oPay.p_Pay_Return.respCode)
        Assert.StartsWith("ERR:", oPay.p_Pay_Return.respMsg)

        ' Here the order query ahead of the refund fails, giving TXxx. This is asserted apart from
        ' the Txxx of an unpaid order.
        Using oOrder = Type_In("60-013-x"), oMessages = Close_Messages(New List(Of String))
            oPay.BELBERIA_Refund()
        End Using
        Assert.Equal("TXxx", oPay.p_Pay_Return.respCode)

        ' The order is found, but the refund post does not get through.
        Dim oPaid As BelvoNia_Class = PaidOrder("100")
        oPay = NewPay()
        ' Only the refund post is unreachable. The order is found, and the failure then shows as
        ' ---- in p_Seek_Return.
        oPay._Refund_Url_ = Unreachable
        oPay.oPay_Para.refundAmt = "100"
        Using Type_In(oPaid.oPay_Para.merOrderNo)
            oPay.BELBERIA_Refund()
        End Using
        Assert.Equal("----", oPay.p_Seek_Return.respCode)
    End Sub

    <Fact>
    Public Sub Wait_window_gives_up_at_its_query_limit_when_queries_fail()
        Dim oPay As BelvoNia_Class = NewPay()
        ' The order is unknown, so every poll fails. A 1 ms interval lets the query limit of 20
        ' arrive quickly.
        oPay.oPay_Para.merOrderNo = "60-unknown"
        Dim oWait As New frm_wait_Pay With {.WOP = oPay}
        oWait.Timer1.Interval = 1
        ' Should the polling stop or never end, the test closes the window.
        Using oLate As New Timer With {.Interval = 20000}
            AddHandler oLate.Tick, Sub() oWait.Close()
            oLate.Start()
            oWait.ShowDialog()
        End Using
        Assert.Equal("用户放弃等待...,请查看顾客手机支付成功的信息", oWait.sReturn)
        ' nTime is private and read by reflection, so renaming it breaks this test.
        Assert.Equal(20, GetType(frm_wait_Pay).GetField("nTime", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oWait))
    End Sub

    <Fact>
    Public Sub Signed_string_is_sorted_and_raw_while_the_post_is_encoded_in_order()
        Dim oList As New List(Of BELBERIA_Para_KeyValue) From {
            BELBERIA_Tools.MPara("merNo", "3088"), BELBERIA_Tools.MPara("Amount", "1"),
            BELBERIA_Tools.MPara("aid", "a b"), BELBERIA_Tools.MPara("product", "{""n"":""茶&水=""}")}
        ' Keys are sorted ordinally: Amount comes before aid because A (65) is below a (97).
        ' Values stay raw, so the ampersand and equals sign inside product go through unchanged.
        Assert.Equal("Amount=1&aid=a b&merNo=3088&product={""n"":""茶&水=""}", BELBERIA_Tools.GSingString_V2(oList))
        ' The post keeps insertion order and form-encodes each value: a space becomes +, 茶 becomes
        ' its UTF-8 bytes in lowercase hex, and the ampersand becomes %26.
        Assert.Equal("merNo=3088&Amount=1&aid=a+b&product=%7b%22n%22%3a%22%e8%8c%b6%26%e6%b0%b4%3d%22%7d", BELBERIA_Tools.Gpara_V2(oList))
        Assert.Equal("", BELBERIA_Tools.GSingString_V2(New List(Of BELBERIA_Para_KeyValue)))
    End Sub

    <Fact>
    Public Sub Order_and_refund_numbers_keep_their_forms()
        Dim oPara As New BelvoNia_Para_Class With {.strNo = "01", .skj = "3"}
        oPara.Make_out_trade_no()
        ' 013 joins strNo 01 and skj 3, then come two 6-digit groups and a 4-digit group.
        Assert.Matches("^60-013-\d{6}-\d{6}-\d{4}$", oPara.merOrderNo)
        oPara.Make_Refund_no()
        Assert.Matches("^64_013-\d{6}-\d{6}-\d{4}$", oPara.merRefundOrderNo)
        ' The refund description ends with .01.3, which is strNo and skj again.
        Assert.Matches("^【退款】\d{6}-\d{6}-\.01\.3$", oPara.refundDesc)
        oPara.init_Base()
        Assert.Equal(32, oPara.random.Length)
    End Sub

    <Fact>
    Public Sub Status_text_and_success_rules()
        Dim oSeek As New BELBERIA_Seek_Return
        ' With no body, the status text is the network-integrity message.
        Assert.False(oSeek.is_Success)
        Assert.Equal("网络错误导致数据无完整性", oSeek.get_Stratus)
        oSeek.body = New BELBERIA_Seek_Return_body With {.orderStatus = "2"}
        ' Status 2 alone isn't success; respCode must also be 1000.
        Assert.False(oSeek.is_Success)
        oSeek.respCode = "1000"
        Assert.True(oSeek.is_Success)
        Assert.Equal("2:支付成功.", oSeek.get_Stratus)
        oSeek.body.orderStatus = "9"
        Assert.Equal("9:不支持部分退款", oSeek.get_Stratus)
        oSeek.body.orderStatus = "5"
        ' Status 5 has no text, so the bare code is returned, and it isn't success even with 1000.
        Assert.Equal("5", oSeek.get_Stratus)
        Assert.False(oSeek.is_Success)
    End Sub

    <Fact>
    Public Sub Wait_time_text_leaves_out_zero_parts()
        Using oForm As New frm_wait_Pay
            Assert.Equal("2秒500毫秒", oForm.GetPlayTime(2500))
            Assert.Equal("1分钟", oForm.GetPlayTime(60000))
            ' 90000000 ms is 25 hours, shown as 1天1小时. Zero parts are left out, as 60000 giving
            ' 1分钟 shows, and 0 gives an empty string.
            Assert.Equal("1天1小时", oForm.GetPlayTime(90000000))
            Assert.Equal("", oForm.GetPlayTime(0))
        End Using
    End Sub
End Class
