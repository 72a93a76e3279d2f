' Stand-in for ADODB (COM, which is not to be had here): the members of Connection and Recordset
' that DllStampaModello calls, handing on to Npgsql and PostgreSQL.
Public Enum CursorTypeEnum
    adOpenKeyset = 1
End Enum

Public Enum LockTypeEnum
    adLockReadOnly = 1
End Enum

Public Enum ObjectStateEnum
    adStateClosed = 0
    adStateOpen = 1
End Enum

Public Class Connection
    Friend Connessione As Npgsql.NpgsqlConnection

    Public Sub Open(ByVal ConnectionString As String)
        Connessione = New Npgsql.NpgsqlConnection(ConnectionString)
        Connessione.Open()
    End Sub

    Public Sub Close()
        Connessione.Close()
    End Sub

    Public ReadOnly Property State As ObjectStateEnum
        Get
            If Connessione IsNot Nothing AndAlso Connessione.State = System.Data.ConnectionState.Open Then Return ObjectStateEnum.adStateOpen
            Return ObjectStateEnum.adStateClosed
        End Get
    End Property
End Class

''' <summary>
''' Reads the whole result when opened, as a keyset cursor does. Only the first row is read.
''' </summary>
Public Class Recordset
    Private Tabella As New System.Data.DataTable

    Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, ByVal CursorType As CursorTypeEnum, ByVal LockType As LockTypeEnum)
        Using Adattatore As New Npgsql.NpgsqlDataAdapter(Source, ActiveConnection.Connessione)
            Adattatore.Fill(Tabella)
        End Using
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return Tabella.Rows.Count = 0
        End Get
    End Property

    ''' <summary>
    ''' Column names are matched ignoring case, as PostgreSQL returns them in lower case.
    ''' </summary>
    Public ReadOnly Property Fields(ByVal Nome As String) As Field
        Get
            Return New Field With {.Value = Tabella.Rows(0)(Nome)}
        End Get
    End Property

    Public Sub Close()
        Tabella.Clear()
    End Sub
End Class

Public Class Field
    Public Value As Object
End Class
