''' <summary>
''' Central error handler that reports an error number, description and source to an external
''' handler and returns "Y" or "N" from its reply.
''' </summary>
Module basGestioneErrore
    Public Function GestioneERRORE(Numero As Integer, Descrizione As String, Dadove As String, Optional SenzaMessaggio As Boolean = False) As String
        GestioneERRORE = "N"
        Dim vLogPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\ZallaFen\DI2021\"
        Try

            ' For this one number, the user only sees a warning naming the source and description,
            ' and "N" is returned without reporting.
            If Numero = -2147467259 Then
                MsgBox("Attenzione il server dati non è più in linea. Il programma verrà chiuso. (" & Dadove & " " & Descrizione & ").", MsgBoxStyle.Exclamation, "Errore di rete o disco")
                GestioneERRORE = "N"
                Exit Function
            End If

            Dim pRis As String

            Dim oGE As New ZallaFenGestioneErrore.clsZallaFenGestioneErrore

            ' The release comes from the DI2021/Costanti/Rel setting, defaulting to 1.0.0.
            pRis = oGE.GestioneErroreRest_Y_N("Programma: DI2021 " & vbCr & "Rel.: " & GetSetting("DI2021", "Costanti", "Rel", "1.0.0") & vbCr & "GestioneErrore: " & Dadove & vbCr & "Errore: " & Numero & ", " & Descrizione)

            Select Case pRis
                ' An "N" reply ends the whole process at End, so callers never get this result.
                Case "N"
                    GestioneERRORE = "N"
                    End
                    Exit Function
                ' Any other reply, empty included, gives "Y".
                Case Else
                    GestioneERRORE = "Y"
            End Select
            Exit Function
        Catch ex As Exception
            ' A failure while reporting keeps the "N" set at the start.
            MsgBox("Errore imprevisto.", MsgBoxStyle.Critical, "Controllo:")
        End Try

    End Function
End Module
