Module basAvvio
    ''' <summary>
    ''' Prints one declaration. Arguments: templates folder, declaration ID, connection string,
    ''' company code, then optionally the file name (without ".pdf") and its folder.
    ''' </summary>
    Public Sub Main(ByVal Argomenti() As String)
        ' The DLL references this program, so its class is created late-bound from the assembly
        ' beside the executable.
        Dim oStampa As Object = CreateObject("DllStampaModello.clsStampaModello")
        oStampa.ApriFormAttesa()
        oStampa.IniziaStampa(Argomenti(0), Argomenti(1), Argomenti(2), Argomenti(3))
        oStampa.StampaDefinitivamente(If(Argomenti.Length > 4, Argomenti(4), ""), If(Argomenti.Length > 5, Argomenti(5), ""), True)
        oStampa.ChiudiFormAttesa()
    End Sub
End Module
