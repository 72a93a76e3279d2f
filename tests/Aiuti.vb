' WinForms tests in parallel crash Mono.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the database, the answer to the message boxes and the text of a PDF.
''' </summary>
Friend Module Aiuti
    Friend ReadOnly Connessione As String = "Host=127.0.0.1;Port=" & If(Environment.GetEnvironmentVariable("DI2021_PGPORT"), "55432") & ";Username=postgres;Database=postgres"
    Friend ReadOnly Modelli As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "modelli")
    ''' <summary>
    ''' The titles of the boxes answered since the last Rispondi.
    ''' </summary>
    Friend Titoli As New List(Of String)

    ''' <summary>
    ''' Answers each modal box shown on this thread with Risposta, until the timer is disposed.
    ''' </summary>
    Friend Function Rispondi(ByVal Risposta As DialogResult) As Timer
        Titoli.Clear()
        Dim Orologio As New Timer With {.Interval = 200}
        AddHandler Orologio.Tick, Sub()
                                      For Each Finestra In Application.OpenForms.Cast(Of Form).Where(Function(F) F.Modal AndAlso F.DialogResult = DialogResult.None).ToList()
                                          Titoli.Add(Finestra.Text)
                                          Finestra.DialogResult = Risposta
                                      Next
                                  End Sub
        Orologio.Start()
        Return Orologio
    End Function

    ''' <summary>
    ''' The text of each page of a PDF, as pdftotext lays it out.
    ''' </summary>
    Friend Function Pagine(ByVal NomeFile As String) As String()
        Dim Lettore As Process = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & NomeFile & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Testo() As String = Lettore.StandardOutput.ReadToEnd().Split(ChrW(12))
        ReDim Preserve Testo(Testo.Length - 2)
        Return Testo
    End Function

    Friend Function CartellaNuova() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Friend Sub Esegui(ByVal Sql As String, ByVal ParamArray Valori() As Object)
        Using Db As New Npgsql.NpgsqlConnection(Connessione), Comando As New Npgsql.NpgsqlCommand(Sql, Db)
            For Each Valore In Valori
                Comando.Parameters.Add(New Npgsql.NpgsqlParameter With {.Value = Valore})
            Next
            Db.Open()
            Comando.ExecuteNonQuery()
        End Using
    End Sub
End Module
