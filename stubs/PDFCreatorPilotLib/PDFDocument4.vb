' Stand-in for the commercial COM PDF library (PDFCreatorPilotLib), which is not to be had here:
' the members of PDFDocument4 that DllStampaModello calls, handing on to PDFsharp. It has no
' licensing of its own: SetLicenseData only keeps the values.
Public Enum fontCharset
    DEFAULT_CHARSET = 1
End Enum

Public Class PDFDocument4
    Private Documento As PdfDocument
    Private Grafica As XGraphics
    Private Caratteri As New List(Of XFont)
    Private Carattere As XFont
    Private NomeLicenza As String
    Private ChiaveLicenza As String

    Shared Sub New()
        GlobalFontSettings.UseWindowsFontsUnderWindows = True
        GlobalFontSettings.FallbackFontResolver = New RisolutoreCaratteri
    End Sub

    Public Sub SetLicenseData(ByVal Nome As String, ByVal Chiave As String)
        NomeLicenza = Nome
        ChiaveLicenza = Chiave
    End Sub

    Public Sub Open(ByVal NomeFile As String, ByVal Password As String)
        Documento = PdfReader.Open(NomeFile, Password, PdfDocumentOpenMode.Modify)
    End Sub

    ''' <summary>
    ''' Adds the pages of another file after the pages already here.
    ''' </summary>
    Public Sub Append(ByVal NomeFile As String, ByVal Password As String)
        For Each Pagina As PdfPage In PdfReader.Open(NomeFile, Password, PdfDocumentOpenMode.Import).Pages
            Documento.AddPage(Pagina)
        Next
    End Sub

    ''' <summary>
    ''' The document can't be changed once saved. The flag is not used: the callers pass False.
    ''' </summary>
    Public Sub SaveToFile(ByVal NomeFile As String, ByVal Opzione As Boolean)
        If Grafica IsNot Nothing Then Grafica.Dispose()
        Documento.Save(NomeFile)
    End Sub

    ''' <summary>
    ''' Returns the id that UseFont takes.
    ''' </summary>
    Public Function AddFont(ByVal Nome As String, ByVal Grassetto As Boolean, ByVal Corsivo As Boolean, ByVal Sottolineato As Boolean, ByVal Barrato As Boolean, ByVal Charset As fontCharset) As Integer
        Dim Stile As XFontStyleEx = XFontStyleEx.Regular
        If Grassetto Then Stile = Stile Or XFontStyleEx.Bold
        If Corsivo Then Stile = Stile Or XFontStyleEx.Italic
        If Sottolineato Then Stile = Stile Or XFontStyleEx.Underline
        If Barrato Then Stile = Stile Or XFontStyleEx.Strikeout
        Caratteri.Add(New XFont(Nome, 10, Stile))
        Return Caratteri.Count - 1
    End Function

    Public Sub UseFont(ByVal IdCarattere As Integer, ByVal Dimensione As Double)
        Carattere = New XFont(Caratteri(IdCarattere).FontFamily.Name, Dimensione, Caratteri(IdCarattere).Style)
    End Sub

    ''' <summary>
    ''' X and Y are points from the first page's top-left corner; the text stands on Y.
    ''' </summary>
    Public Sub ShowTextAt(ByVal X As Double, ByVal Y As Double, ByVal Testo As String)
        If Grafica Is Nothing Then Grafica = XGraphics.FromPdfPage(Documento.Pages(0))
        Grafica.DrawString(Testo, Carattere, XBrushes.Black, X, Y)
    End Sub
End Class

''' <summary>
''' Lucida Console is not found off Windows: every font then falls back to DejaVu Sans Mono,
''' fixed-width as well.
''' </summary>
Friend Class RisolutoreCaratteri
    Implements IFontResolver

    Public Function ResolveTypeface(ByVal Famiglia As String, ByVal Grassetto As Boolean, ByVal Corsivo As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo("DejaVuSansMono", Grassetto, Corsivo)
    End Function

    Public Function GetFont(ByVal NomeFaccia As String) As Byte() Implements IFontResolver.GetFont
        Return System.IO.File.ReadAllBytes("/usr/share/fonts/truetype/dejavu/DejaVuSansMono.ttf")
    End Function
End Class
