Module basDatabase
    ''' <summary>
    ''' The connection that IniziaStampa reads from. ApriDataBase opens it, IniziaStampa closes it.
    ''' </summary>
    Public Base As ADODB.Connection
    ''' <summary>
    ''' Test mode: placeholder values instead of database data.
    ''' </summary>
    Public Prova As Boolean

    Public Sub ApriDataBase(ByVal Connessione As String)
        Base = New ADODB.Connection
        Base.Open(Connessione)
    End Sub

    ''' <summary>
    ''' The amount with the given decimals, right-aligned in Larghezza characters, so that amounts
    ''' printed in a fixed-width font line up.
    ''' </summary>
    Public Function FormattaADestra(ByVal Testo As String, ByVal Larghezza As Integer, ByVal Decimali As Integer) As String
        Return FormatNumber(CDbl(Testo), Decimali).PadLeft(Larghezza)
    End Function
End Module
