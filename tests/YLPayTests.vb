Imports BelvoNia
Imports YLPay

Public Class YLPayTests

    ''' <summary>
    ''' All four endpoints are built from one base address, which defaults to Gateway. Store id "01"
    ''' reappears in the merchant order numbers.
    ''' </summary>
    Private Function NewPay(Optional ByVal sBase As String = Nothing, Optional ByVal sAppKey As String = "TEST_APP_KEY") As YL_Pay
        Dim oPay As New YL_Pay
        sBase = If(sBase, Gateway)
        oPay._Token_Url = sBase & "/v1/token/access"
        oPay._Pay_Url = sBase & "/v2/poslink/transaction/pay"
        oPay._Refund_Url = sBase & "/v2/poslink/transaction/refund"
        oPay._Seek_Url = sBase & "/v2/poslink/transaction/query"
        oPay.AppId = "TEST_APP_ID"
        oPay.AppKey = sAppKey
        oPay.Pay_Para.storeId = "01"
        Return oPay
    End Function

    ''' <summary>
    ''' YL_Pay keeps its saved token in this folder, found from a fresh instance's AppPath.
    ''' </summary>
    Private ReadOnly Property TokenFolder As String
        Get
            Return New YL_Pay().AppPath & "银联Token"
        End Get
    End Property

    Private Sub ForgetToken()
        If IO.Directory.Exists(TokenFolder) Then IO.Directory.Delete(TokenFolder, True)
    End Sub

    ''' <summary>
    ''' The goods price and the transaction amount are the same integer, so the order total matches
    ''' the single line.
    ''' </summary>
    Private Function Paid(ByVal nAmount As Integer) As YL_Return
        Dim oPay As YL_Pay = NewPay()
        oPay.Pay_Para.transactionAmount = nAmount
        oPay.Pay_Para.payCode = "6222001122334455"
        Return oPay.Pay(New List(Of YL_Pay_Goods) From {New YL_Pay_Goods With {.goodsId = "G1", .goodsName = "茶", .price = nAmount, .quantity = 1}})
    End Function

    <Fact>
    Public Sub Pay_succeeds()
        Dim oReturn As YL_Return = Paid(1250)
        Assert.True(oReturn.is_Success("PAY"), oReturn.Show_Info)
        ' The merchant order number is "26", the store id, and then three groups of six digits.
        Assert.Matches("^26-01-\d{6}-\d{6}-\d{6}$", oReturn.merchantOrderId)
        Assert.Equal("1250", oReturn.amount)
    End Sub

    <Fact>
    Public Sub Query_by_merchant_or_bank_order_number_finds_it_paid()
        Dim oPaid As YL_Return = Paid(300)
        Dim oPay As YL_Pay = NewPay()
        ' The first argument chooses which number is looked up. Both numbers lead to the same
        ' order, and an unknown number is not a success.
        Assert.True(oPay.Seek("商户订单号", oPaid.merchantOrderId).is_Success("SEEK"))
        Dim oByBank As YL_Return = oPay.Seek("银行订单号", oPaid.orderId)
        Assert.True(oByBank.is_Success("SEEK"))
        Assert.Equal(oPaid.merchantOrderId, oByBank.merchantOrderId)
        Assert.False(oPay.Seek("商户订单号", "26-none").is_Success("SEEK"))
    End Sub

    <Fact>
    Public Sub Refund_then_query_shows_it_refunded()
        Dim oPaid As YL_Return = Paid(990)
        Dim oPay As YL_Pay = NewPay()
        oPay.Refund_Para.originalOrderId = oPaid.orderId
        ' 991 is one more than the 990 paid, so this refund is refused. The exact amount then goes
        ' through.
        oPay.Refund_Para.transactionAmount = 991
        Assert.NotEqual("00", oPay.Refund().errCode)
        oPay.Refund_Para.transactionAmount = 990
        Assert.Equal("00", oPay.Refund().errCode)
        Assert.Matches("^29-null-", oPay.Refund_Para.refundRequestId)
        Dim oSeek As YL_Return = oPay.Seek("银行订单号", oPaid.orderId)
        ' After the refund, the query counts as a REFUND success and no longer as a SEEK success.
        Assert.True(oSeek.is_Success("REFUND"))
        Assert.False(oSeek.is_Success("SEEK"))
    End Sub

    <Fact>
    Public Sub Wrong_app_key_ends_minus_998_with_the_gateway_message()
        ForgetToken()
        ' The token request fails first, so the pay address is never reached and an empty goods
        ' list is enough. errInfo is the fixed prefix followed by the gateway's message.
        Dim oReturn As YL_Return = NewPay(sAppKey:="WRONG_KEY").Pay(New List(Of YL_Pay_Goods))
        Assert.Equal("-998", oReturn.errCode)
        Assert.Equal("获取Token授权失败:ERR:签名验证失败", oReturn.errInfo)
    End Sub

    <Fact>
    Public Sub Unreachable_gateway_ends_minus_998_or_minus_999()
        ForgetToken()
        Assert.Equal("-998", NewPay(Unreachable).Seek("商户订单号", "26-x").errCode)
        ' With a token already held, the failing call itself is reported.
        Dim oPay As YL_Pay = NewPay()
        oPay.get_AccessToken()
        oPay._Refund_Url = Unreachable & "/v2/poslink/transaction/refund"
        Dim oReturn As YL_Return = oPay.Refund()
        Assert.Equal("-999", oReturn.errCode)
        Assert.StartsWith("ERR:GetResponse->", oReturn.errInfo)
    End Sub

    <Fact>
    Public Sub Recheck_of_an_unknown_order_returns_its_info_text()
        Dim oPay As YL_Pay = NewPay()
        oPay.Pay_Para.merchantOrderId = "26-01-unknown"
        ' nAsked counts how often the dynamic id dialog appears. For an unknown order it appears
        ' three times, and the gateway's info text, with trailing spaces, is returned.
        Dim nAsked As Integer = 0
        Using Answer(Of frm_Get_Dynamic_Id)(Sub(f)
                                                nAsked += 1
                                                f.OK_Button.PerformClick()
                                            End Sub)
            Assert.Equal("03 订单不存在  ", oPay.Seek_Pay_Err())
        End Using
        Assert.Equal(3, nAsked)

        Dim oPaid As YL_Return = Paid(100)
        oPay.Pay_Para.merchantOrderId = oPaid.merchantOrderId
        ' A paid order answers "OK", both through Pay_Para's merchant number and through a bank
        ' order number passed in directly.
        Using Answer(Of frm_Get_Dynamic_Id)(Sub(f) f.OK_Button.PerformClick())
            Assert.Equal("OK", oPay.Seek_Pay_Err())
            ' By the bank order number the caller passes.
            Assert.Equal("OK", NewPay().Seek_Pay_Err(oPaid.orderId, False))
        End Using
    End Sub

    <Fact>
    Public Sub Token_is_saved_and_read_back_from_its_ini_file()
        ForgetToken()
        Dim oPay As YL_Pay = NewPay()
        Dim sToken As String = oPay.get_AccessToken()
        ' The ini file has the [YL_Token] section but not the token text as returned.
        Dim sIni As String = IO.File.ReadAllText(IO.Path.Combine(TokenFolder, "Setup.ini"))
        Assert.Contains("[YL_Token]", sIni)
        Assert.DoesNotContain(sToken, sIni)
        ' The saved token is used while it lasts, without asking the gateway again.
        Assert.Equal(sToken, NewPay(Unreachable).get_AccessToken())
    End Sub

    <Fact>
    Public Sub Signature_goods_text_and_numbers()
        Dim oPay As New YL_Pay
        Assert.Equal(oPay.GetSHA256hash("a1nk"), oPay.generateSignature("a", "1", "n", "k"))
        Assert.Equal("ca978112ca1bbdcafac231b39a23dc4da786eff8147c4e72b9807785afee48bb", oPay.GetSHA256hash("a"))
        Assert.Equal("没有明细信息.", oPay.get_Goods_Ms("01", New List(Of YL_Pay_Goods)))
        ' The text is the store id, the first goods name, and the count of goods in brackets. An
        ' empty list gives a fixed phrase instead.
        Assert.Equal("01:茶等共[2]种商品", oPay.get_Goods_Ms("01", New List(Of YL_Pay_Goods) From {New YL_Pay_Goods With {.goodsName = "茶"}, New YL_Pay_Goods}))
        ' An empty store id shows as "null". A given day appears as two-digit year, month and day,
        ' and refund numbers start with "29" instead of "26".
        Assert.Matches("^26-null-\d{6}-\d{6}-\d{6}$", YL_Tools.Make_out_trade_no(""))
        Assert.Matches("^26-01-261215-\d{6}-\d{6}$", YL_Tools.Make_out_trade_no("01", "2026-12-15"))
        Assert.Matches("^29-01-\d{6}-\d{6}-\d{6}$", YL_Tools.Make_Refund_trade_no("01"))
    End Sub

    <Fact>
    Public Sub Json_from_a_dictionary_and_success_rules()
        ' Strings are quoted and escaped for backslash and quote, while numbers stay bare. An
        ' empty dictionary gives "{}" and Nothing gives an empty string.
        Assert.Equal("{""a"":""x"",""n"":100}", YL_Tools.get_Json_By_Dict(New Dictionary(Of String, Object) From {{"a", "x"}, {"n", 100}}))
        Assert.Equal("{""a"":""C:\\x \""y\""""}", YL_Tools.get_Json_By_Dict(New Dictionary(Of String, Object) From {{"a", "C:\x ""y"""}}))
        Assert.Equal("{}", YL_Tools.get_Json_By_Dict(New Dictionary(Of String, Object)))
        Assert.Equal("", YL_Tools.get_Json_By_Dict(Nothing))
        ' The kind is matched without regard to case. With errCode "00" and queryResCode "0", PAY
        ' and SEEK succeed while REFUND and unknown kinds do not, and any other errCode fails PAY.
        Dim oReturn As New YL_Return With {.errCode = "00", .queryResCode = "0"}
        Assert.True(oReturn.is_Success("pay"))
        Assert.True(oReturn.is_Success("SEEK"))
        Assert.False(oReturn.is_Success("REFUND"))
        Assert.False(oReturn.is_Success("OTHER"))
        oReturn.errCode = "01"
        Assert.False(oReturn.is_Success("PAY"))
    End Sub
End Class
