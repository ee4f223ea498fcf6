''' <summary>
''' Starts the gateway stand-in: Gateway [port] [appId] [appKey]; defaults 8650 and the app
''' settings YL_APP_ID / YL_APP_KEY of the environment, else TEST_APP_ID / TEST_APP_KEY.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Dim nPort As Integer = If(args.Length > 0, CInt(args(0)), 8650)
        Dim sAppId As String = If(args.Length > 1, args(1), If(Environment.GetEnvironmentVariable("YL_APP_ID"), "TEST_APP_ID"))
        Dim sAppKey As String = If(args.Length > 2, args(2), If(Environment.GetEnvironmentVariable("YL_APP_KEY"), "TEST_APP_KEY"))
        Dim sKey As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "merchant_public.pem"))
        Dim oServer As New GatewayServer(nPort, sKey, sAppId, sAppKey)
        oServer.Start()
        Console.WriteLine("gateway stand-in on http://127.0.0.1:" & nPort & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
