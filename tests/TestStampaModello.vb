''' <summary>
''' Exercises clsStampaModello against the PostgreSQL test database: the shared constructor seeds
''' one company and declaration 901, each test prints through IniziaStampa and StampaDefinitivamente
''' or basAvvio.Main, then reads the PDF back with Pagine. Message boxes are answered by Rispondi
''' and recognised by their titles in Titoli.
''' </summary>
Public Class TestStampaModello
    ' The quote in the company code must stay inside the SQL string literal.
    Private Const Azienda As String = "T'01"

    ''' <summary>
    ''' Deleting first lets the suite run again on the same database, the declaration before its
    ''' company; Esegui binds the values to $1, $2 and so on in order.
    ''' </summary>
    Shared Sub New()
        Esegui("DELETE FROM AB_MODELLO WHERE CODICEAZ = $1", Azienda)
        Esegui("DELETE FROM AB_AZIENDE WHERE CodiceAz = $1", Azienda)
        Esegui("INSERT INTO AB_AZIENDE (CodiceAz, CF, DENOMINAZIONE, RDATANASCITA, INTCF) VALUES ($1, $2, $3, $4, $5)", Azienda, "CFAZIENDA01", "ACME SRL", "1975-06-05", "CFINTERMEDIARIO")
        ' These are the values the tests look for: 1234.5 printed as 1.234,50 and the dates split
        ' as 07 03 2026 and 05 06 1975.
        Esegui("INSERT INTO AB_MODELLO (ID, CODICEAZ, INTEGRATIVA, IMPOPERAZIONE, DATAIMPEGNO) VALUES ($1, $2, $3, $4, $5)", 901, Azienda, True, 1234.5D, "2026-03-07")
    End Sub

    <Fact>
    Public Sub ErroreDellaStampaSegnalatoEProsegue()
        Dim Stampa As New clsStampaModello
        Using Rispondi(DialogResult.Yes)
            ' Port 1 has no server, so opening the connection fails; answering Yes to the error
            ' box lets IniziaStampa go on and return True.
            Assert.True(Stampa.IniziaStampa(Modelli, "901", "Host=127.0.0.1;Port=1;Username=postgres", Azienda))
        End Using
        Assert.Contains("Gestione errore", Titoli)

        ' With TEMP missing no page can be saved: the print still ends.
        Dim Temp As String = Environment.GetEnvironmentVariable("TEMP")
        ' TEMP points to a folder never created only while the object is built, and is restored at
        ' once.
        Environment.SetEnvironmentVariable("TEMP", Path.Combine(CartellaNuova(), "manca"))
        Stampa = New clsStampaModello
        Environment.SetEnvironmentVariable("TEMP", Temp)
        ' The print runs on another task with its own Rispondi, so a print that never ends fails
        ' after 60 seconds instead of hanging the test.
        Dim Lavoro As Task = Task.Run(Sub()
                                          Using Rispondi(DialogResult.Yes)
                                              Stampa.IniziaStampa(Modelli, "901", Connessione, Azienda)
                                          End Using
                                      End Sub)
        Assert.True(Lavoro.Wait(60000))
        Assert.Contains("Gestione errore", Titoli)
    End Sub

    <Fact>
    Public Sub AvvioStampaLaDichiarazione()
        Dim Cartella As String = CartellaNuova()
        Using Rispondi(DialogResult.No)
            ' The only box expected is "Creazione file ultimata", answered No; afterwards no
            ' waiting form may remain open.
            basAvvio.Main({Modelli, "901", Connessione, Azienda, "Avvio", Cartella})
        End Using
        Assert.Equal({"Creazione file ultimata"}, Titoli)
        Assert.Equal(3, Pagine(Path.Combine(Cartella, "Avvio.pdf")).Length)
        Assert.Empty(Application.OpenForms.OfType(Of frmProgresso))
    End Sub

    <Fact>
    Public Sub FormAttesaApertaPoiChiusa()
        Dim Stampa As New clsStampaModello
        Stampa.ApriFormAttesa()
        Assert.True(Application.OpenForms.OfType(Of frmProgresso).Single().Visible)
        Stampa.ChiudiFormAttesa()
        Assert.Empty(Application.OpenForms.OfType(Of frmProgresso))
    End Sub

    <Fact>
    Public Sub PagineDalDatabase()
        Dim Cartella As String = CartellaNuova()
        Dim Stampa As New clsStampaModello
        Assert.True(Stampa.IniziaStampa(Modelli, "901", Connessione, Azienda))
        Stampa.StampaDefinitivamente("Dichiarazione", Cartella)

        ' One element per page: index 1 is the second page, index 2 the third.
        Dim Pagina() As String = Pagine(Path.Combine(Cartella, "Dichiarazione.pdf"))
        Assert.Equal(3, Pagina.Length)
        Assert.Contains("CFAZIENDA01", Pagina(1))
        Assert.Contains("ACME SRL", Pagina(1))
        Assert.Matches("05\s+06\s+1975", Pagina(1))
        Assert.Contains("X", Pagina(1))
        ' The amounts line up on the right.
        Dim Righe() As String = Pagina(1).Split(ChrW(10)).Select(Function(R) R.TrimEnd()).ToArray()
        ' Lines are trimmed at the end, so equal lengths mean both amounts end in the same column;
        ' the separators follow the current culture, which FormatNumber uses.
        Assert.Equal(Righe.Single(Function(R) R.EndsWith(" 1.234,50")).Length, Righe.Single(Function(R) R.EndsWith(" 0,00")).Length)
        Assert.Contains("CFINTERMEDIARIO", Pagina(2))
        Assert.Matches("07\s+03\s+2026", Pagina(2))
    End Sub

    <Fact>
    Public Sub ModelloMancanteNessunaPagina()
        Dim Incompleta As String = CartellaNuova()
        ' The third template is left out: IniziaStampa returns False and StampaDefinitivamente
        ' only shows a "Controllo:" box, writing no file.
        File.Copy(Path.Combine(Modelli, "1.pdf"), Path.Combine(Incompleta, "1.pdf"))
        File.Copy(Path.Combine(Modelli, "2.pdf"), Path.Combine(Incompleta, "2.pdf"))
        Dim Stampa As New clsStampaModello
        Assert.False(Stampa.IniziaStampa(Incompleta, "901", Connessione, Azienda))
        Using Rispondi(DialogResult.OK)
            Stampa.StampaDefinitivamente("Mancante", Incompleta)
        End Using
        Assert.Equal({"Controllo:"}, Titoli)
        Assert.False(File.Exists(Path.Combine(Incompleta, "Mancante.pdf")))
    End Sub

    <Fact>
    Public Sub ModalitaProva()
        Dim Soluzione As String = Path.Combine(Application.StartupPath, "DichiarazioniIntento2021.sln")
        Dim Cartella As String = CartellaNuova()
        ' An empty solution file beside the executable switches on test mode; Finally removes it
        ' and resets the shared Prova flag.
        File.WriteAllText(Soluzione, "")
        Try
            Dim Stampa As New clsStampaModello
            Stampa.IniziaStampa(Modelli, "901", Connessione, Azienda)
            Stampa.StampaDefinitivamente("Prova", Cartella)
        Finally
            File.Delete(Soluzione)
            Prova = False
        End Try
        Dim Pagina() As String = Pagine(Path.Combine(Cartella, "Prova.pdf"))
        Assert.Contains("100,11", Pagina(1))
        Assert.Contains("71", Pagina(1))
        Assert.DoesNotContain("CFAZIENDA01", Pagina(1))
        Assert.Contains("X", Pagina(2))
    End Sub

    <Fact>
    Public Sub FileEsistenteDiventaCopia()
        Dim Cartella As String = CartellaNuova()
        ' With the name and its first copy taken, the new file must be "Doppio- Copia(2).pdf".
        File.WriteAllText(Path.Combine(Cartella, "Doppio.pdf"), "")
        File.WriteAllText(Path.Combine(Cartella, "Doppio- Copia(1).pdf"), "")
        Dim Stampa As New clsStampaModello
        Stampa.IniziaStampa(Modelli, "901", Connessione, Azienda)
        Stampa.StampaDefinitivamente("Doppio", Cartella)
        Assert.Equal(3, Pagine(Path.Combine(Cartella, "Doppio- Copia(2).pdf")).Length)
    End Sub
End Class
