' Fills a three-page PDF form and merges it into one file. IniziaStampa reads a company record and
' one of its model records from the database into two string arrays. CreaFoglio1, CreaFoglio2 and
' CreaFoglio3 then stamp those arrays onto copies of the templates 1.pdf, 2.pdf and 3.pdf.
' SalvaFile saves each page as a timestamped file in TEMP and records its path in FrmL's list
' view, which is the state that links the steps. StampaDefinitivamente must run afterwards,
' merging the listed files in list order into one PDF. When a marker .sln file sits beside the
' executable, Prova turns on a test fill with placeholder values instead of database data.
Imports System.Threading
Imports System.IO
Public Class clsStampaModello
    ''' <summary>
    ''' The merged output document, built only in StampaDefinitivamente; IniziaStampa sets it to
    ''' Nothing at the start of each run.
    ''' </summary>
    Private PDFPrincipale As New PDFCreatorPilotLib.PDFDocument4
    ''' <summary>
    ''' Folder where SalvaFile writes each page, read once when the instance is created.
    ''' </summary>
    Private StrTmp As String = Environment.GetEnvironmentVariable("TEMP")
    ''' <summary>
    ''' Template folder, set only by IniziaStampa and read by the three CreaFoglio methods, so they
    ''' need IniziaStampa to have run first.
    ''' </summary>
    Private PathModelli As String = ""
    ''' <summary>
    ''' Its lstvLista holds the full path of every saved page; IniziaStampa clears it and
    ''' StampaDefinitivamente reads it, then closes and disposes the form.
    ''' </summary>
    Private FrmL As New frmLista
    ''' <summary>
    ''' Refreshed after each page save and each append, so the waiting window repaints during the
    ''' one-second pauses.
    ''' </summary>
    Private frmProg As New frmProgresso


    ''' <summary>
    ''' Returns True only when 1.pdf, 2.pdf and 3.pdf all exist; the checks stop at the first
    ''' missing file.
    ''' </summary>
    Private Function ControllaEsistenzaModelli(ByVal Pathm As String) As Boolean


        ControllaEsistenzaModelli = File.Exists(Pathm & "\1.pdf")
        If ControllaEsistenzaModelli = False Then
            Exit Function
        End If
        ControllaEsistenzaModelli = File.Exists(Pathm & "\2.pdf")
        If ControllaEsistenzaModelli = False Then
            Exit Function
        End If
        ControllaEsistenzaModelli = File.Exists(Pathm & "\3.pdf")
        If ControllaEsistenzaModelli = False Then
            Exit Function
        End If

    End Function
    Public Sub ApriFormAttesa()
        frmProg.Show()
    End Sub
    ''' <summary>
    ''' Closes and disposes the instance that ApriFormAttesa showed; the field still refers to that
    ''' disposed instance afterwards.
    ''' </summary>
    Public Sub ChiudiFormAttesa()
        frmProg.Close()
        frmProg.Dispose()
    End Sub

    ''' <summary>
    ''' Returns False only when a template is missing, in which case no page is created and the list
    ''' stays empty. The connection that ApriDataBase leaves in Base is closed on both the normal
    ''' and the error exit.
    ''' </summary>
    Public Function IniziaStampa(ByVal Path As String,
                                 ByVal Idc As String,
                                 ByVal ConnnessioneVista As String,
                                 ByVal CodiceAzienda As String) As Boolean
        Dim esito As Boolean = True
        On Error GoTo Errore

        ' CampiSQL slots 0 to 71 feed page 2 and CampiSQL2 slots 0 to 13 feed page 3; each index
        ' is the field position CreaFoglio2 or CreaFoglio3 draws.
        Dim CampiSQL(0 To 71) As String
        Dim CampiSQL2(0 To 13) As String


        Dim REc As New ADODB.Recordset

        PDFPrincipale = Nothing

        PathModelli = Path
        ApriDataBase(ConnnessioneVista)
        ' Cleared so that pages from an earlier run are not merged again.
        FrmL.lstvLista.Items.Clear()

        ' Prova is only ever set to True here, never back to False.
        If File.Exists(Application.StartupPath & "\DichiarazioniIntento2021.sln") = True Then
            Prova = True
        End If

        esito = ControllaEsistenzaModelli(PathModelli)
        If esito = True Then
            ' Every slot starts blank (or "X" in test mode), so a database field that is not read
            ' prints as nothing.
            SvuotaCampi(CampiSQL, 0, 71)
            SvuotaCampi(CampiSQL2, 0, 13)
            Dim I As Int16
            If Prova = True Then
                ' Test fill: each slot shows its own index, tick and character boxes get "X" and
                ' the two amounts get sample values.
                For N As Integer = 0 To 71
                    CampiSQL(N) = N.ToString
                Next

                CampiSQL(9) = "X"
                CampiSQL(20) = "X"
                CampiSQL(28) = "X"
                For N As Integer = 29 To 52
                    CampiSQL(N) = "X"
                Next
                CampiSQL(53) = "X" : CampiSQL(54) = "X"
                CampiSQL(57) = "100,11"
                CampiSQL(58) = "100,12"

                CampiSQL(70) = "X"

                For N As Integer = 0 To 13
                    CampiSQL2(N) = "X"
                Next
                CreaFoglio1()
                CreaFoglio2(CampiSQL)
                CreaFoglio3(CampiSQL2)

            Else

                REc = New ADODB.Recordset
                ' Single quotes are doubled so a code containing ' stays inside the SQL literal.
                ' If no row matches, slots 5 to 27 stay blank.
                REc.Open("SELECT * FROM AB_AZIENDE WHERE CodiceAz='" & Replace(CodiceAzienda, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If REc.EOF = False Then
                    CampiSQL(5) = REc.Fields("CF").Value
                    CampiSQL(6) = REc.Fields("PIVA").Value
                    CampiSQL(7) = REc.Fields("COGNOME").Value
                    ' An empty COGNOME falls back to DENOMINAZIONE in the same slot.
                    If Len(CampiSQL(7)) = 0 Then CampiSQL(7) = REc.Fields("DENOMINAZIONE").Value
                    CampiSQL(8) = REc.Fields("NOME").Value
                    CampiSQL(9) = REc.Fields("SESSO").Value
                    ' The date is split across three slots: day and month are padded to two digits
                    ' (7 gives "07"), while the "00" format keeps every digit of a four-digit
                    ' year.
                    If Len(REc.Fields("DATANASCITA").Value) > 0 Then
                        CampiSQL(10) = Format(CDate(REc.Fields("DATANASCITA").Value).Day, "00")
                        CampiSQL(11) = Format(CDate(REc.Fields("DATANASCITA").Value).Month, "00")
                        CampiSQL(12) = Format(CDate(REc.Fields("DATANASCITA").Value).Year, "00")
                    End If
                    CampiSQL(13) = REc.Fields("COMUNENASCITA").Value
                    CampiSQL(14) = REc.Fields("PRNASCITA").Value
                    CampiSQL(15) = REc.Fields("RCF").Value
                    CampiSQL(16) = REc.Fields("RCODICECARICA").Value
                    CampiSQL(17) = REc.Fields("RCFSOC").Value
                    CampiSQL(18) = REc.Fields("RCOGNOME").Value
                    CampiSQL(19) = REc.Fields("RNOME").Value
                    CampiSQL(20) = REc.Fields("RSESSO").Value
                    If Len(REc.Fields("RDATANASCITA").Value) > 0 Then
                        CampiSQL(21) = Format(CDate(REc.Fields("RDATANASCITA").Value).Day, "00")
                        CampiSQL(22) = Format(CDate(REc.Fields("RDATANASCITA").Value).Month, "00")
                        CampiSQL(23) = Format(CDate(REc.Fields("RDATANASCITA").Value).Year, "00")
                    End If
                    CampiSQL(24) = REc.Fields("RCOMUNENASCITA").Value
                    CampiSQL(25) = REc.Fields("RPRNASCITA").Value
                    CampiSQL(26) = REc.Fields("TEL").Value
                    CampiSQL(27) = REc.Fields("EMAIL").Value
                    CampiSQL2(9) = REc.Fields("INTCF").Value
                End If

                REc.Close()
                REc = Nothing

                REc = New ADODB.Recordset
                ' Val turns Idc into a number: "12x" gives 12, and text with no leading digits
                ' gives 0.
                REc.Open("SELECT * FROM AB_MODELLO WHERE ID=" & Val(Idc) & " AND CODICEAZ='" & Replace(CodiceAzienda, "'", "''") & "'", Base, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
                If REc.EOF = False Then
                    CampiSQL(1) = REc.Fields("numero").Value
                    CampiSQL(2) = REc.Fields("anno").Value
                    If REc.Fields("INTEGRATIVA").Value = True Then CampiSQL(28) = "X"

                    ' The protocol is split one character per slot. Only the first 17 characters
                    ' are used, filling slots 29 to 45, and the rest are dropped. For example,
                    ' "AB12" gives 29="A", 30="B", 31="1", 32="2".
                    If Len(REc.Fields("PROTOCOLLO1").Value) > 0 Then
                        I = 29
                        For II = 1 To Len(REc.Fields("PROTOCOLLO1").Value)
                            If II > 17 Then Exit For
                            CampiSQL(I) = Mid(REc.Fields("PROTOCOLLO1").Value, II, 1)
                            I = I + 1
                        Next
                    End If

                    ' Only the first 6 characters of the second protocol are used, filling slots
                    ' 47 to 52.
                    If Len(REc.Fields("PROTOCOLLO2").Value) > 0 Then
                        I = 47
                        For II = 1 To Len(REc.Fields("PROTOCOLLO2").Value)
                            If II > 6 Then Exit For
                            CampiSQL(I) = Mid(REc.Fields("PROTOCOLLO2").Value, II, 1)
                            I = I + 1
                        Next
                    End If
                    If REc.Fields("ACQUISTI").Value = True Then CampiSQL(53) = "X"
                    If REc.Fields("IMPORTAZIONI").Value = True Then CampiSQL(54) = "X"

                    CampiSQL(55) = REc.Fields("ANNODICHIARAZIONE").Value
                    CampiSQL(56) = REc.Fields("DESCRIZIONEMERCE").Value
                    CampiSQL(57) = REc.Fields("IMPOPERAZIONE").Value
                    CampiSQL(58) = REc.Fields("IMPFINOACONCORRENZA").Value

                    If Len(REc.Fields("PERIODODA").Value) > 0 Then
                        CampiSQL(59) = Format(CDate(REc.Fields("PERIODODA").Value).Day, "00")
                        CampiSQL(60) = Format(CDate(REc.Fields("PERIODODA").Value).Month, "00")
                        CampiSQL(61) = Format(CDate(REc.Fields("PERIODODA").Value).Year, "00")
                    End If
                    If Len(REc.Fields("PERIODOA").Value) > 0 Then
                        CampiSQL(62) = Format(CDate(REc.Fields("PERIODOA").Value).Day, "00")
                        CampiSQL(63) = Format(CDate(REc.Fields("PERIODOA").Value).Month, "00")
                        CampiSQL(64) = Format(CDate(REc.Fields("PERIODOA").Value).Year, "00")
                    End If
                    If REc.Fields("DOGANA").Value = True Then CampiSQL(65) = "X"
                    CampiSQL(66) = REc.Fields("DESTCF").Value
                    CampiSQL(67) = REc.Fields("DESTPIVA").Value
                    CampiSQL(68) = REc.Fields("DESTCOGNOME").Value
                    If Len(CampiSQL(68)) = 0 Then CampiSQL(68) = REc.Fields("DESTDENOMINAZIONE").Value
                    CampiSQL(69) = REc.Fields("DESTNOME").Value
                    CampiSQL(70) = REc.Fields("DESTSESSO").Value
                    CampiSQL(71) = REc.Fields("FIRMAST").Value

                    ' A value of "1" ticks slot 1 and "2" ticks slot 2; any other value leaves
                    ' both blank.
                    Select Case REc.Fields("TIPOPLAFON").Value
                        Case "1"
                            CampiSQL2(1) = "X"
                        Case "2"
                            CampiSQL2(2) = "X"
                    End Select
                    If REc.Fields("DICIVAPRESENTATA").Value = True Then CampiSQL2(3) = "X"
                    If REc.Fields("ESPORTAZIONI").Value = True Then CampiSQL2(4) = "X"
                    If REc.Fields("CESSIONIINTRA").Value = True Then CampiSQL2(5) = "X"
                    If REc.Fields("CESSIONISANMARINO").Value = True Then CampiSQL2(6) = "X"
                    If REc.Fields("OPASSIMILATE").Value = True Then CampiSQL2(7) = "X"
                    If REc.Fields("OPSTRAORDINARIE").Value = True Then CampiSQL2(8) = "X"

                    If Len(REc.Fields("DATAIMPEGNO").Value) > 0 Then
                        CampiSQL2(10) = Format(CDate(REc.Fields("DATAIMPEGNO").Value).Day, "00")
                        CampiSQL2(11) = Format(CDate(REc.Fields("DATAIMPEGNO").Value).Month, "00")
                        CampiSQL2(12) = Format(CDate(REc.Fields("DATAIMPEGNO").Value).Year, "00")
                    End If
                    CampiSQL2(13) = REc.Fields("FIRMASTINT").Value
                End If

                REc.Close()
                REc = Nothing


                ' The call order fixes the page order of the merged file, because SalvaFile adds
                ' each page to the list as it is created.
                CreaFoglio1()
                CreaFoglio2(CampiSQL)
                CreaFoglio3(CampiSQL2)
            End If
        End If
        ' Reached both after a successful fill and when a template is missing.
        Base.Close()
        Base = Nothing
        Cursor.Current = Cursors.Default
        Return esito
Errore:
        ' Any answer from GestioneERRORE other than "N" resumes at the statement after the failing
        ' one, so a bad field leaves its slot unchanged and filling goes on. With "N" the cursor
        ' is reset, Base is closed if still open, and esito is returned; esito is still True
        ' unless the template check failed.
        If basGestioneErrore.GestioneERRORE(Err.Number, Err.Description, "InizioStampa", False) <> "N" Then
            Resume Next
        End If
        Cursor.Current = Cursors.Default
        If Not Base Is Nothing AndAlso Base.State = ADODB.ObjectStateEnum.adStateOpen Then Base.Close()
        Base = Nothing


        Return esito
    End Function
    Public Sub StampaDefinitivamente(Optional ByVal NomeFile As String = "",
                                     Optional ByVal CartellaDestinazioneSingoliFile As String = "",
                                     Optional ByVal StampaSingola As Boolean = False)
        On Error GoTo Errore

        Dim PPS As New Process
        Dim DirectorySorgente As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Dim I As Integer = 1

        Dim nomePdf As String = ""
        Dim NomePdf_Path As String
        Dim NomeFileOriginale As String = NomeFile
        ' With no name, the output is Modello_DI_2021.pdf on the desktop. A name without a folder
        ' goes to the desktop, and a name with a folder goes there; ".pdf" is appended in both
        ' cases.
        If Len(NomeFile) = 0 Then
            NomeFile = DirectorySorgente & "\Modello_DI_2021.pdf"
        Else
            If CartellaDestinazioneSingoliFile = "" Then
                NomeFile = DirectorySorgente & "\" & NomeFile & ".pdf"
            Else
                NomeFile = CartellaDestinazioneSingoliFile & "\" & NomeFile & ".pdf"
            End If
        End If
        NomeFileOriginale = NomeFile
        ' An existing file is never overwritten; numbered copies are tried until one is free. For
        ' example, if Modello_DI_2021.pdf and "Modello_DI_2021- Copia(1).pdf" both exist, the
        ' result is "Modello_DI_2021- Copia(2).pdf". Replace strips every ".pdf" in the file name,
        ' not only the extension.
        Do Until File.Exists(NomeFile) = False
            nomePdf = Path.GetFileName(NomeFileOriginale)
            nomePdf = Replace(nomePdf, ".pdf", "")
            NomePdf_Path = Path.GetDirectoryName(NomeFileOriginale) & "\"
            NomeFile = NomePdf_Path & nomePdf & "- Copia(" & I & ").pdf"
            I = I + 1
        Loop


        ' Checked only after the name is chosen; an empty list, as after missing templates, shows
        ' a message and writes no file.
        If FrmL.lstvLista.Items.Count = 0 Then
            MsgBox("Nessuna stampa creata", MsgBoxStyle.Information, "Controllo:")
            Exit Sub
        End If
        PDFPrincipale = New PDFCreatorPilotLib.PDFDocument4
        PDFPrincipale.SetLicenseData("YOUR_LICENSE_NAME", "YOUR_LICENSE_KEY")
        PDFPrincipale.Open(FrmL.lstvLista.Items(0).Text, "")
        For I = 1 To (FrmL.lstvLista.Items.Count - 1)
            PDFPrincipale.Append(FrmL.lstvLista.Items(I).Text, "")
            Thread.Sleep(1000)
            frmProg.Refresh()
        Next
        PDFPrincipale.SaveToFile(NomeFile, False)

        ' After this, the list is gone, so this instance cannot merge again.
        FrmL.Close() : FrmL.Dispose()

        If StampaSingola = True Then
            ' Only for single prints: the default button is No, and Yes opens the file through the
            ' shell's associated application.
            If MsgBox("Il file PDF è stato salvato nella cartella " & NomeFile & ". Vuoi aprile il file?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Creazione file ultimata") = MsgBoxResult.Yes Then
                PPS.StartInfo.FileName = NomeFile
                PPS.StartInfo.Arguments = ""
                PPS.StartInfo.UseShellExecute = True
                PPS.Start()
            End If
        End If
        Exit Sub

Errore:
        ' Same policy as in IniziaStampa: any answer other than "N" resumes at the next statement.
        If basGestioneErrore.GestioneERRORE(Err.Number, Err.Description, "StampaDefinitivamente", False) <> "N" Then
            Resume Next
        End If
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub SalvaFile(ByVal FileP As PDFCreatorPilotLib.PDFDocument4)
        On Error GoTo Errore

        Dim NomeFile As String = ""

        Dim LstItem As New ListViewItem
        Dim LstSubItem As New ListViewItem.ListViewSubItem

        ' Now is converted to text and its separators are stripped, so the name is the current
        ' time to the second plus "PDF00.pdf". Any file with the same name is deleted first.
        NomeFile = Now
        NomeFile = Replace(NomeFile, "/", "")
        NomeFile = Replace(NomeFile, "\", "")
        NomeFile = Replace(NomeFile, ":", "")
        NomeFile = Replace(NomeFile, ".", "")
        NomeFile = Replace(NomeFile, " ", "")
        NomeFile = Trim(NomeFile) & "PDF00.pdf"

        NomeFile = StrTmp & "\" & NomeFile
        If File.Exists(NomeFile) = True Then
            Kill(NomeFile)
        End If
        FileP.SaveToFile(NomeFile, False)
        ' A page that could not be saved is not listed, so nothing waits for it.
        If File.Exists(NomeFile) = False Then Exit Sub

        LstItem.Text = NomeFile

        ' The subitem numbers entries "000", "001" and so on, using the count before the item is
        ' added.
        LstSubItem.Text = Format(FrmL.lstvLista.Items.Count, "000")
        LstItem.SubItems.Add(LstSubItem)
        FrmL.lstvLista.Items.Add(LstItem)

        Do Until File.Exists(NomeFile) = True
        Loop
        ' File names only change once per second, so this pause gives the next page a different
        ' name; without it, two pages saved in the same second would share a name and the second
        ' Kill would delete the first.
        Thread.Sleep(1000)
        frmProg.Refresh()
        Exit Sub
Errore:
        If basGestioneErrore.GestioneERRORE(Err.Number, Err.Description, "SalvaFile", False) <> "N" Then
            Resume Next
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes reach the caller's array even though it is passed ByVal, since arrays are references.
    ''' The range Da to L includes both ends, and test mode fills the slots with "X" instead of
    ''' blanks.
    ''' </summary>
    Private Sub SvuotaCampi(ByVal DatoS() As String, ByVal Da As Int16, ByVal L As Int16)
        Dim I As Int16
        If Prova = True Then
            For I = Da To L
                DatoS(I) = "X"
            Next
            Exit Sub
        End If

        For I = Da To L
            DatoS(I) = ""
        Next
    End Sub
    ''' <summary>
    ''' Page 1 is copied unchanged from the template and listed.
    ''' </summary>
    Public Sub CreaFoglio1()
        Dim pdfDoc As New PDFCreatorPilotLib.PDFDocument4
        pdfDoc.SetLicenseData("YOUR_LICENSE_NAME", "YOUR_LICENSE_KEY")
        pdfDoc.Open(PathModelli & "\1.pdf", "")

        SalvaFile(pdfDoc)
    End Sub

    Public Sub CreaFoglio2(ByVal Dato() As String)
        Dim Idfont As Integer
        Dim pdfDoc As New PDFCreatorPilotLib.PDFDocument4
        pdfDoc.SetLicenseData("YOUR_LICENSE_NAME", "YOUR_LICENSE_KEY")
        pdfDoc.Open(PathModelli & "\2.pdf", "")

        ' Lucida Console is monospaced, so the single characters placed 14 units apart line up
        ' with the form's boxes.
        Idfont = pdfDoc.AddFont("Lucida Console", False, False, False, False, PDFCreatorPilotLib.fontCharset.DEFAULT_CHARSET)
        pdfDoc.UseFont(Idfont, 8)


        pdfDoc.ShowTextAt(120, 183, Dato(5))
        pdfDoc.ShowTextAt(360, 183, Dato(6))
        pdfDoc.ShowTextAt(120, 219, Dato(7))
        pdfDoc.ShowTextAt(360, 219, Dato(8))
        pdfDoc.ShowTextAt(552, 220, Dato(9))
        pdfDoc.ShowTextAt(129, 255, Dato(10))
        pdfDoc.ShowTextAt(158, 255, Dato(11))
        pdfDoc.ShowTextAt(194, 255, Dato(12))
        pdfDoc.ShowTextAt(242, 255, Dato(13))
        pdfDoc.ShowTextAt(532, 255, Dato(14))

        pdfDoc.ShowTextAt(120, 291, Dato(15))
        pdfDoc.ShowTextAt(360, 291, Dato(16))
        pdfDoc.ShowTextAt(409, 291, Dato(17))
        pdfDoc.ShowTextAt(120, 326, Dato(18))
        pdfDoc.ShowTextAt(360, 326, Dato(19))
        pdfDoc.ShowTextAt(552, 327, Dato(20))

        pdfDoc.ShowTextAt(129, 362, Dato(21))
        pdfDoc.ShowTextAt(158, 362, Dato(22))
        pdfDoc.ShowTextAt(194, 362, Dato(23))
        pdfDoc.ShowTextAt(242, 362, Dato(24))
        pdfDoc.ShowTextAt(532, 362, Dato(25))
        pdfDoc.ShowTextAt(157, 399, Dato(26))
        pdfDoc.ShowTextAt(277, 399, Dato(27))


        pdfDoc.ShowTextAt(157, 434, Dato(28))
        pdfDoc.ShowTextAt(222, 434, Dato(29))

        ' Protocol characters go in a row at y=434: slot 29 at x=222, then slots 30 to 45 at x=236
        ' to 446 in steps of 14. The second protocol starts with slot 47 at x=482, then slots 48
        ' to 52 at x=496 to 552. Slot 46 is not drawn.
        Dim Dx As Int16 = 222
        Dim XI As Int16 = 29
        For II = 2 To 17
            Dx = Dx + 14
            XI = XI + 1
            pdfDoc.ShowTextAt(Dx, 434, Dato(XI))
        Next
        pdfDoc.ShowTextAt(482, 434, Dato(47))

        Dx = 482 : XI = 47
        For II = 1 To 5
            Dx = Dx + 14
            XI = XI + 1
            pdfDoc.ShowTextAt(Dx, 434, Dato(XI))
        Next


        pdfDoc.ShowTextAt(545, 459, Dato(53))
        pdfDoc.ShowTextAt(167, 476, Dato(54))

        pdfDoc.ShowTextAt(306, 476, Dato(55))
        pdfDoc.ShowTextAt(225, 505, Dato(56))

        ' A non-numeric amount, including an empty one, becomes "0" so that CDbl does not raise;
        ' the change also lands in the caller's array.
        If Not IsNumeric(Dato(57)) Then Dato(57) = "0"
        pdfDoc.ShowTextAt(290, 543, FormattaADestra(FormatNumber(CDbl(Dato(57)), 2), 15, 2))

        If Not IsNumeric(Dato(58)) Then Dato(58) = "0"
        pdfDoc.ShowTextAt(290, 568, FormattaADestra(FormatNumber(CDbl(Dato(58)), 2), 15, 2))


        pdfDoc.ShowTextAt(120, 590, Dato(65))

        pdfDoc.ShowTextAt(122, 637, Dato(66))
        pdfDoc.ShowTextAt(360, 637, Dato(67))
        pdfDoc.ShowTextAt(122, 672, Dato(68))
        pdfDoc.ShowTextAt(360, 672, Dato(69))
        pdfDoc.ShowTextAt(550, 674, Dato(70))
        pdfDoc.ShowTextAt(388, 703, Dato(71))

        SalvaFile(pdfDoc)

    End Sub
    ''' <summary>
    ''' Draws CampiSQL2 slots 1 to 13 onto page 3; slot 0 is never drawn.
    ''' </summary>
    Public Sub CreaFoglio3(ByVal Dato() As String)

        Dim pdfDoc As New PDFCreatorPilotLib.PDFDocument4
        Dim Idfont As Integer
        pdfDoc.SetLicenseData("YOUR_LICENSE_NAME", "YOUR_LICENSE_KEY")
        pdfDoc.Open(PathModelli & "\3.pdf", "")
        Idfont = pdfDoc.AddFont("Lucida Console", False, False, False, False, PDFCreatorPilotLib.fontCharset.DEFAULT_CHARSET)
        pdfDoc.UseFont(Idfont, 8)

        pdfDoc.ShowTextAt(156, 111, Dato(1))
        pdfDoc.ShowTextAt(250, 111, Dato(2))

        pdfDoc.ShowTextAt(250, 146, Dato(3))

        pdfDoc.ShowTextAt(146, 180, Dato(4))
        pdfDoc.ShowTextAt(241, 180, Dato(5))
        pdfDoc.ShowTextAt(336, 180, Dato(6))
        pdfDoc.ShowTextAt(429, 180, Dato(7))
        pdfDoc.ShowTextAt(523, 180, Dato(8))

        pdfDoc.ShowTextAt(121, 217, Dato(9))
        ' The three date parts fill separate boxes, matching the day, month and year slots built
        ' in IniziaStampa.
        pdfDoc.ShowTextAt(126, 256, Dato(10))
        pdfDoc.ShowTextAt(156, 256, Dato(11))
        pdfDoc.ShowTextAt(195, 256, Dato(12))

        pdfDoc.ShowTextAt(364, 252, Dato(13))

        SalvaFile(pdfDoc)

    End Sub


End Class
