''' <summary>
''' Never shown: its list holds the temp page paths between page creation and merging.
''' </summary>
Public Class frmLista
    Inherits Form
    Friend lstvLista As New ListView

    Public Sub New()
        Controls.Add(lstvLista)
    End Sub
End Class
