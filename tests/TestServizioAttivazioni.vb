''' <summary>
''' The licence server's stand-in, run in this process for the tests of one class.
''' </summary>
Public Class ServerAttivazioniAvviato
    ''' <summary>
    ''' DI2021_LICPORT overrides the default 55433; the tests build the service URL from this same
    ''' field, so server and client agree.
    ''' </summary>
    Friend ReadOnly Porta As Integer = CInt(If(Environment.GetEnvironmentVariable("DI2021_LICPORT"), "55433"))

    Public Sub New()
        ' ExecuteAssembly runs the server's Main on this thread inside the test process; as a
        ' background thread, its endless accept loop does not keep the process alive. HttpListener
        ' needs the trailing slash in the prefix.
        Dim Server As New Threading.Thread(Sub() AppDomain.CurrentDomain.ExecuteAssembly(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServerAttivazioni.exe"), {"http://127.0.0.1:" & Porta & "/"})) With {.IsBackground = True}
        Server.Start()
        ' Waits until the listener accepts a TCP connection, up to 50 tries 100 ms apart, about
        ' five seconds; if it never does, the constructor still returns and the calls fail.
        For Tentativo As Integer = 1 To 50
            Try
                Using New Net.Sockets.TcpClient("127.0.0.1", Porta)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub
End Class

Public Class TestServizioAttivazioni
    Implements IClassFixture(Of ServerAttivazioniAvviato)
    Private ReadOnly Servizio As New ServizioAttivazioni

    ''' <summary>
    ''' xUnit builds one fixture for the class but a new test object, with its own Servizio, for
    ''' each test.
    ''' </summary>
    Public Sub New(ByVal Server As ServerAttivazioniAvviato)
        Servizio.Url = "http://127.0.0.1:" & Server.Porta & "/"
    End Sub

    ''' <summary>
    ''' The handler is added before Avvia starts the call, so an early completion is not missed;
    ''' Esito is read only after the event is set, within 30 seconds.
    ''' </summary>
    Private Function Completata(ByVal Avvia As Action) As VerificaLicenzaCompletedEventArgs
        Dim Esito As VerificaLicenzaCompletedEventArgs = Nothing
        Dim Fine As New Threading.ManualResetEvent(False)
        AddHandler Servizio.VerificaLicenzaCompleted, Sub(sender, e)
                                                          Esito = e
                                                          Fine.Set()
                                                      End Sub
        Avvia()
        Assert.True(Fine.WaitOne(30000))
        Return Esito
    End Function

    <Fact>
    Public Sub VerificaLicenzaRifiutata()
        Assert.Equal("N", Servizio.VerificaLicenza("CHIAVE-DI-PROVA", "Cliente OEM", "2026-12-15 10:00:00"))
    End Sub

    <Fact>
    Public Sub VerificaLicenzaAsyncRifiutata()
        Assert.Equal("N", Completata(Sub() Servizio.VerificaLicenzaAsync("CHIAVE-DI-PROVA", "Cliente OEM", "2026-12-15 10:00:00")).Result)
    End Sub

    <Fact>
    Public Sub AnnullataRiportaCancelled()
        Dim Stato As New Object
        Dim e As VerificaLicenzaCompletedEventArgs = Completata(Sub()
                                                                    Servizio.VerificaLicenzaAsync("CHIAVE-DI-PROVA", "Cliente OEM", "2026-12-15 10:00:00", Stato)
                                                                    ' The same object is the call's user state, so
                                                                    ' CancelAsync targets this call; a cancelled
                                                                    ' AsyncCompletedEventArgs throws
                                                                    ' InvalidOperationException from Result.
                                                                    Servizio.CancelAsync(Stato)
                                                                End Sub)
        Assert.True(e.Cancelled)
        Assert.Throws(Of InvalidOperationException)(Function() e.Result)
    End Sub

    <Fact>
    Public Sub SenzaServerErrore()
        ' Nothing listens on port 1: the synchronous call throws the WebException itself, while
        ' the asynchronous one puts it in Error and Result wraps it in TargetInvocationException.
        Servizio.Url = "http://127.0.0.1:1/"
        Assert.Throws(Of Net.WebException)(Function() Servizio.VerificaLicenza("CHIAVE-DI-PROVA", "Cliente OEM", "2026-12-15 10:00:00"))
        Dim e As VerificaLicenzaCompletedEventArgs = Completata(Sub() Servizio.VerificaLicenzaAsync("CHIAVE-DI-PROVA", "Cliente OEM", "2026-12-15 10:00:00"))
        Assert.IsType(Of Net.WebException)(e.Error)
        Assert.Throws(Of Reflection.TargetInvocationException)(Function() e.Result)
    End Sub
End Class
