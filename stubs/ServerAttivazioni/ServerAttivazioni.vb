' Stand-in for the licence activation server, which is not to be had: a small SOAP 1.1 server on
' the address given on the command line (http://127.0.0.1:PORT/). It reads the parameters of
' VerificaLicenza and always refuses with "N": no key, setting or date makes it accept.
Module ServerAttivazioni
    Sub Main(ByVal Argomenti() As String)
        Dim Ascoltatore As New Net.HttpListener
        Ascoltatore.Prefixes.Add(Argomenti(0))
        Ascoltatore.Start()
        Console.WriteLine("Server delle attivazioni in ascolto su " & Argomenti(0))
        Do
            Dim Contesto As Net.HttpListenerContext = Ascoltatore.GetContext()
            Try
                Dim T As XNamespace = "http://tempuri.org/"
                Dim Chiamata As XElement = XDocument.Load(Contesto.Request.InputStream).Descendants(T + "VerificaLicenza").Single()
                Console.WriteLine("VerificaLicenza: chiave " & Chiamata.Element(T + "I_Chiave")?.Value & ", cliente " & Chiamata.Element(T + "I_DatiClienteOEM")?.Value & ", data " & Chiamata.Element(T + "I_DataOra")?.Value & ": rifiutata")
                Dim Risposta As XDocument =
                    <?xml version="1.0" encoding="utf-8"?>
                    <soap:Envelope xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">
                        <soap:Body>
                            <VerificaLicenzaResponse xmlns="http://tempuri.org/">
                                <VerificaLicenzaResult>N</VerificaLicenzaResult>
                            </VerificaLicenzaResponse>
                        </soap:Body>
                    </soap:Envelope>
                Contesto.Response.ContentType = "text/xml; charset=utf-8"
                Risposta.Save(Contesto.Response.OutputStream)
            Catch ex As Exception
                ' A request that is not a VerificaLicenza, or that the client dropped, gets no answer.
                Console.WriteLine("Richiesta non valida: " & ex.Message)
                Contesto.Response.StatusCode = 400
            End Try
            Contesto.Response.Close()
        Loop
    End Sub
End Module
