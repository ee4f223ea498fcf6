<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the gateway stand-in started once on a free loopback port, and a way to
''' answer the dialogs a job opens, as a cashier would.
''' </summary>
Module Helpers
    Public ReadOnly Gateway As String = StartGateway()
    Public ReadOnly PrivateKey As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "merchant_private.pem"))

    Public Function FreePort() As Integer
        Dim oListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oListener.Start()
        Dim nPort As Integer = CType(oListener.LocalEndpoint, Net.IPEndPoint).Port
        oListener.Stop()
        Return nPort
    End Function

    Private Function StartGateway() As String
        Dim nPort As Integer = FreePort()
        Dim sKey As String = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "merchant_public.pem"))
        Dim oServer As New Global.Gateway.GatewayServer(nPort, sKey, "TEST_APP_ID", "TEST_APP_KEY")
        oServer.Start()
        Return "http://127.0.0.1:" & nPort
    End Function

    ''' <summary>An address where nothing listens.</summary>
    Public ReadOnly Property Unreachable As String
        Get
            Return "http://127.0.0.1:" & FreePort()
        End Get
    End Property

    Public Function HttpGet(ByVal sUrl As String) As String
        Using oClient As New Net.WebClient
            Return oClient.DownloadString(sUrl)
        End Using
    End Function

    ''' <summary>
    ''' Runs oAnswer on each form of type T that shows while the returned timer lives; the timer
    ''' ticks in the modal loop of whatever dialog the job has open.
    ''' </summary>
    Public Function Answer(Of T As Form)(ByVal oAnswer As Action(Of T)) As IDisposable
        Dim oDone As New HashSet(Of Form)
        Dim oTimer As New Timer With {.Interval = 150}
        AddHandler oTimer.Tick, Sub()
                                    Dim oForm As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso Not oDone.Contains(f))
                                    If oForm Is Nothing Then Exit Sub
                                    oDone.Add(oForm)
                                    oAnswer(oForm)
                                End Sub
        oTimer.Start()
        Return oTimer
    End Function
End Module
