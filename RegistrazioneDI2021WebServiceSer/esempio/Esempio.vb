' Example: checks a licence key with the activation service whose address is on the command line,
' first with VerificaLicenza, then with VerificaLicenzaAsync.
Module Esempio
    Sub Main(ByVal Argomenti() As String)
        Dim Servizio As New ServizioAttivazioni With {.Url = Argomenti(0)}
        Dim DataOra As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        Console.WriteLine("VerificaLicenza: " & Servizio.VerificaLicenza("CHIAVE-DI-PROVA", "Cliente OEM", DataOra))

        Dim Fine As New Threading.ManualResetEvent(False)
        AddHandler Servizio.VerificaLicenzaCompleted, Sub(sender, e)
                                                          Console.WriteLine("VerificaLicenzaAsync: " & e.Result)
                                                          Fine.Set()
                                                      End Sub
        Servizio.VerificaLicenzaAsync("CHIAVE-DI-PROVA", "Cliente OEM", DataOra)
        Fine.WaitOne()
    End Sub
End Module
