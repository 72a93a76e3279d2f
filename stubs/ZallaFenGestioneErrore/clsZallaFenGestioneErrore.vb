' Stand-in for the maker's error-reporting library (ZallaFenGestioneErrore), which is not to be
' had: it shows the report and asks whether to go on.
Public Class clsZallaFenGestioneErrore
    ''' <summary>
    ''' Returns "Y" when the user chooses to go on, "N" otherwise.
    ''' </summary>
    Public Function GestioneErroreRest_Y_N(ByVal Testo As String) As String
        If MsgBox(Testo & vbCr & vbCr & "Continuare?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Gestione errore") = MsgBoxResult.Yes Then
            Return "Y"
        End If
        Return "N"
    End Function
End Class
