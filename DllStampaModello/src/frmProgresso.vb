''' <summary>
''' The waiting form, shown while the pages are made and merged.
''' </summary>
Public Class frmProgresso
    Inherits Form

    Public Sub New()
        Text = "DI2021"
        Size = New Drawing.Size(320, 100)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(New Label With {.Text = "Creazione del modello in corso, attendere prego...", .Dock = DockStyle.Fill, .TextAlign = Drawing.ContentAlignment.MiddleCenter})
    End Sub
End Class
