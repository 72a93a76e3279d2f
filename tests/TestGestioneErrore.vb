''' <summary>
''' Calls GestioneERRORE with two error codes and answers its boxes: code 5 shows "Gestione errore"
''' and Yes gives "Y"; the second code shows "Errore di rete o disco" and gives "N".
''' </summary>
Public Class TestGestioneErrore
    <Fact>
    Public Sub ErroreSegnalatoEProsegue()
        Using Rispondi(DialogResult.Yes)
            Assert.Equal("Y", GestioneERRORE(5, "Argomento non valido", "Test"))
        End Using
        Assert.Equal({"Gestione errore"}, Titoli)
    End Sub

    <Fact>
    Public Sub ServerDatiNonInLineaNonSegnalato()
        Using Rispondi(DialogResult.OK)
            Assert.Equal("N", GestioneERRORE(-2147467259, "Connessione persa", "Test"))
        End Using
        Assert.Equal({"Errore di rete o disco"}, Titoli)
    End Sub
End Class
