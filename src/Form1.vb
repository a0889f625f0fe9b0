' Prepares the main window and reacts to its first commands: on load it picks each cursor from a
' file in the Curseurs folder beside the executable, falling back to a stock cursor one by one,
' then fills every caption and tooltip from resource keys and records runtime facts. It also
' adjusts which controls are visible. Both close events call Quitter, which runs ExporterRennodex
' and disposes the form, and then end the process. Button1 opens a bitmap, derives the path of its
' .ai digitisation, shows the image at factor 1 and refreshes the toolbar and layer buttons.
' Button2 shows the GroupBox2 entry panel and resets button state and the undo flag, fields shared
' with the rest of the class.
Imports System.Runtime.InteropServices
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports Microsoft.VisualBasic.FileIO
Imports SpreadsheetLight
Imports System.Drawing.Imaging

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The export sits inside its own Try, so an exception only shows its message and never stops
    ''' the close; Dispose runs afterwards whether the export succeeded or failed.
    ''' </summary>
    Private Sub Quitter()
        Try
            ExporterRennodex()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Runs in a fixed order: cursors first, then captions and tooltips, runtime detection and
    ''' visibility. Each cursor has its own Try, so one missing or unreadable file replaces only
    ''' that cursor. Everything from GroupBox5 to the bitness test shares one Try, and any failure
    ''' there ends the program.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim texte1, texte2 As String
        Dim FichierCurseur As String
        Try
            ' The path is built from Application.StartupPath, so the Curseurs folder must sit next
            ' to the executable. The handle from Operations.LoadCursorFromFile is wrapped in a
            ' Cursor, and any exception in either step selects the fallback below.
            FichierCurseur = Application.StartupPath() & "\Curseurs\Lasso.cur"
            CurseurLasso = New Cursor(Operations.LoadCursorFromFile(FichierCurseur))
        Catch ex As Exception
            CurseurLasso = Cursors.Arrow
        End Try
        Try
            FichierCurseur = Application.StartupPath() & "\Curseurs\ForClick.ani"
            CurseurClickSurPoint = New Cursor(Operations.LoadCursorFromFile(FichierCurseur))
        Catch ex As Exception
            CurseurClickSurPoint = Cursors.Hand
        End Try
        Try
            FichierCurseur = Application.StartupPath() & "\Curseurs\Montre.ani"
            CurseurMontre = New Cursor(Operations.LoadCursorFromFile(FichierCurseur))
        Catch ex As Exception
            ' Montre falls back to the stock wait cursor. Busy, below, falls back to Cross, so the
            ' two stay different when both files are absent.
            CurseurMontre = Cursors.WaitCursor
        End Try
        Try
            FichierCurseur = Application.StartupPath() & "\Curseurs\Busy.ani"
            CurseurBusy = New Cursor(Operations.LoadCursorFromFile(FichierCurseur))
        Catch ex As Exception
            CurseurBusy = Cursors.Cross
        End Try
        Try
            FichierCurseur = Application.StartupPath() & "\Curseurs\Croix.ani"
            CurseurCroix = New Cursor(Operations.LoadCursorFromFile(FichierCurseur))
        Catch ex As Exception
            CurseurCroix = Cursors.UpArrow
        End Try
        Try
            FichierCurseur = Application.StartupPath() & "\Curseurs\MainZeus.ani"
            CurseurMainZeus = New Cursor(Operations.LoadCursorFromFile(FichierCurseur))

        Catch ex As Exception
            CurseurMainZeus = Cursors.Hand
        End Try
        Try
            FichierCurseur = Application.StartupPath() & "\Curseurs\Rotring.cur"
            CurseurRotring = New Cursor(Operations.LoadCursorFromFile(FichierCurseur))
        Catch ex As Exception
            CurseurRotring = Cursors.Arrow
        End Try
        Try
            ' GroupBox5 is placed at a fixed 490 pixels from the top, whatever position the
            ' designer gave it.
            GroupBox5.Top = 490
            ColorDialog2.Color = Color.Silver
            CouleursCalquesDefinir()
            ' Every caption is looked up by key through RechercheResource, so text changes belong
            ' in the resource table. One key can feed several controls: T0014 serves Button6,
            ' Button44, Button60, Button61 and Button62.
            Button1.Text = RechercheResource("T0001")
            Button2.Text = RechercheResource("T0083")
            Button3.Text = RechercheResource("T0081")
            Button4.Text = RechercheResource("T0069")
            Button5.Text = RechercheResource("T0075")
            Button6.Text = RechercheResource("T0014")
            Button7.Text = RechercheResource("T0015")
            Button8.Text = RechercheResource("T0086")
            Button9.Text = RechercheResource("T0019")
            Button10.Text = RechercheResource("T0023")
            Button11.Text = RechercheResource("T0340")
            ' Buttons named after file formats (.ai, .shp, .mif, .txt, .gpkg) keep a literal
            ' extension instead of a resource text.
            Button12.Text = ".ai"
            Button13.Text = RechercheResource("T0090")
            Button14.Text = RechercheResource("T0095")
            Button15.Text = RechercheResource("T0017")
            Button16.Text = RechercheResource("T0018")
            Button17.Text = RechercheResource("T0101")
            Button18.Text = RechercheResource("T0085")
            Button19.Text = RechercheResource("T0030")
            Button20.Text = RechercheResource("T0102")
            Button21.Text = RechercheResource("T0035")
            Button22.Text = RechercheResource("T0082")
            Button23.Text = RechercheResource("T0080")
            Button24.Text = RechercheResource("T0066")
            Button25.Text = RechercheResource("T0067")
            Button26.Text = RechercheResource("T0039")
            Button27.Text = RechercheResource("T0441")
            Button28.Text = RechercheResource("T0037")
            Button29.Text = RechercheResource("T0042")
            Button30.Text = RechercheResource("T0043")
            Button31.Text = ".shp"
            Button32.Text = ".mif"
            Button33.Text = ".txt"
            Button34.Text = RechercheResource("T0078")
            Button35.Text = RechercheResource("T0064")
            Button36.Text = RechercheResource("T0077")
            Button37.Text = RechercheResource("T0058")
            Button38.Text = RechercheResource("T0076")
            Button39.Text = RechercheResource("T0054")
            Button40.Text = RechercheResource("T0056")
            Button41.Text = RechercheResource("T0394")
            Button42.Text = RechercheResource("T0248")
            ' Button43 reuses key T0058, the same text as Button37. Button44, Button47 and
            ' Button48 also repeat the keys of Button6, Button7 and Button39.
            Button43.Text = RechercheResource("T0058")
            Button44.Text = RechercheResource("T0014")
            Button47.Text = RechercheResource("T0015")
            Button48.Text = RechercheResource("T0054")
            Button49.Text = RechercheResource("T0277")
            Button50.Text = RechercheResource("T0370")
            Button51.Text = RechercheResource("T0315")
            Button52.Text = RechercheResource("T0371")
            Button53.Text = ".gpkg"
            Button54.Text = RechercheResource("T0460")
            Button60.Text = RechercheResource("T0014")
            Button61.Text = RechercheResource("T0014")
            Button62.Text = RechercheResource("T0014")
            Button65.Text = RechercheResource("T0064")
            Button70.Text = RechercheResource("T0064")
            Button71.Text = RechercheResource("T0054")
            CheckBox1.Text = RechercheResource("T0092")
            CheckBox2.Text = RechercheResource("T0089")
            CheckBox3.Text = RechercheResource("T0087")
            CheckBox4.Text = RechercheResource("T0091")
            CheckBox5.Text = RechercheResource("T0093")
            CheckBox6.Text = RechercheResource("T0244")
            CheckBox7.Text = RechercheResource("T0279")
            CheckBox8.Text = RechercheResource("T0295")
            CheckBox9.Text = RechercheResource("T0363")
            CheckBox10.Text = RechercheResource("T0424")
            CheckBox11.Text = RechercheResource("T0469")
            GroupBox1.Text = RechercheResource("T0002")
            GroupBox2.Text = RechercheResource("T0068")
            GroupBox3.Text = RechercheResource("T0013")
            GroupBox5.Text = RechercheResource("T0084")
            GroupBox6.Text = RechercheResource("T0094")
            GroupBox7.Text = RechercheResource("T0021")
            GroupBox8.Text = RechercheResource("T0016")
            GroupBox9.Text = RechercheResource("T0024")
            GroupBox10.Text = RechercheResource("T0096")
            GroupBox11.Text = RechercheResource("T0031")
            GroupBox12.Text = RechercheResource("T0065")
            GroupBox13.Text = RechercheResource("T0442")
            GroupBox14.Text = RechercheResource("T0059")
            GroupBox15.Text = RechercheResource("T0041")
            GroupBox18.Text = RechercheResource("T0057")
            GroupBox19.Text = RechercheResource("T0048")
            GroupBox24.Text = RechercheResource("T0255")
            GroupBox26.Text = RechercheResource("T0256")
            GroupBox30.Text = RechercheResource("T0459")
            Label1.Text = RechercheResource("T0050")
            Label2.Text = RechercheResource("T0070")
            Label3.Text = RechercheResource("T0074")
            Label4.Text = RechercheResource("T0079")
            Label5.Text = RechercheResource("T0049")
            Label6.Text = RechercheResource("T0088")
            Label8.Text = RechercheResource("T0020")
            Label9.Text = RechercheResource("T0055")
            Label10.Text = RechercheResource("T0029")
            Label11.Text = RechercheResource("T0028")
            Label16.Text = RechercheResource("T0103")
            Label17.Text = RechercheResource("T0038")
            Label18.Text = RechercheResource("T0045")
            Label22.Text = RechercheResource("T0044")
            Label23.Text = RechercheResource("T0046")
            ' Label23 spans two lines: the text of T0046, a vbCrLf, then the text of T0047.
            Label23.Text += vbCrLf
            Label23.Text += RechercheResource("T0047")
            Label27.Text = RechercheResource("T0340")
            Label28.Text = RechercheResource("T0323")
            Label31.Text = RechercheResource("T0344")
            Label35.Text = RechercheResource("T0380")
            Label36.Text = RechercheResource("T0260")
            Label37.Text = RechercheResource("T0261")
            Label38.Text = RechercheResource("T0381")
            Label39.Text = RechercheResource("T0265")
            Label40.Text = RechercheResource("T0385")
            Label41.Text = RechercheResource("T0022")
            Label42.Text = RechercheResource("T0386")
            Label43.Text = RechercheResource("T0444")
            RadioButton1.Text = RechercheResource("T0071")
            RadioButton2.Text = RechercheResource("T0072")
            RadioButton3.Text = RechercheResource("T0073")
            RadioButton4.Text = RechercheResource("T0027")
            RadioButton5.Text = RechercheResource("T0026")
            RadioButton6.Text = RechercheResource("T0025")
            RadioButton7.Text = RechercheResource("T0032")
            RadioButton8.Text = RechercheResource("T0033")
            RadioButton9.Text = RechercheResource("T0034")
            RadioButton10.Text = RechercheResource("T0100")
            RadioButton11.Text = RechercheResource("T0099")
            RadioButton12.Text = RechercheResource("T0097")
            RadioButton15.Text = RechercheResource("T0098")
            RadioButton17.Text = RechercheResource("T0061")
            RadioButton18.Text = RechercheResource("T0060")
            RadioButton21.Text = RechercheResource("T0468")
            RadioButton22.Text = RechercheResource("T0063")
            RadioButton23.Text = RechercheResource("T0062")
            RadioButton24.Text = RechercheResource("T0051")
            RadioButton25.Text = RechercheResource("T0052")
            RadioButton26.Text = RechercheResource("T0053")
            RadioButton29.Text = RechercheResource("T0342")
            RadioButton30.Text = RechercheResource("T0343")
            RadioButton35.Text = RechercheResource("T0364")

            'Initialisation des tooltips 
            TooltipTextBreak(RechercheResource("T0288"), texte1, texte2)
            ' texte1 and texte2 are passed to TooltipTextBreak together with each resource text,
            ' and the tooltip joins them with Environment.NewLine. The two variables are reused
            ' for every control, so each call must come directly before its SetToolTip.
            ToolTip1.SetToolTip(Button2, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0289"), texte1, texte2)
            ToolTip1.SetToolTip(Button3, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0285"), texte1, texte2)
            ToolTip1.SetToolTip(Button11, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0280"), texte1, texte2)
            ToolTip1.SetToolTip(Button18, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0290"), texte1, texte2)
            ToolTip1.SetToolTip(Button23, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0292"), texte1, texte2)
            ToolTip1.SetToolTip(Button22, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0293"), texte1, texte2)
            ToolTip1.SetToolTip(Button34, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0294"), texte1, texte2)
            ToolTip1.SetToolTip(Button36, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0291"), texte1, texte2)
            ToolTip1.SetToolTip(Button38, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0287"), texte1, texte2)
            ToolTip1.SetToolTip(Button42, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0278"), texte1, texte2)
            ToolTip1.SetToolTip(Button49, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0282"), texte1, texte2)
            ' Button57 and Button59 get a tooltip here but no caption; their text comes from the
            ' designer.
            ToolTip1.SetToolTip(Button57, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0281"), texte1, texte2)
            ToolTip1.SetToolTip(Button59, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0003"), texte1, texte2)
            ToolTip1.SetToolTip(BtnZoomIn, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0004"), texte1, texte2)
            ToolTip1.SetToolTip(BtnZoomOut, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0005"), texte1, texte2)
            ToolTip1.SetToolTip(BtnNewDigit, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0006"), texte1, texte2)
            ToolTip1.SetToolTip(BtnStopDigit, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0007"), texte1, texte2)
            ToolTip1.SetToolTip(BtnMovePt, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0008"), texte1, texte2)
            ToolTip1.SetToolTip(BtnAddPt, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0009"), texte1, texte2)
            ToolTip1.SetToolTip(BtnRemPt, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0010"), texte1, texte2)
            ToolTip1.SetToolTip(BtnRemElem, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0011"), texte1, texte2)
            ToolTip1.SetToolTip(BtnIdenElem, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0012"), texte1, texte2)
            ToolTip1.SetToolTip(BtnSearch, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0321"), texte1, texte2)
            ToolTip1.SetToolTip(BtnZoom10X, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0322"), texte1, texte2)
            ToolTip1.SetToolTip(BtnZoom1X, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0372"), texte1, texte2)
            ToolTip1.SetToolTip(BtnAlignerPoints, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0286"), texte1, texte2)
            ToolTip1.SetToolTip(PictureBox2, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0283"), texte1, texte2)
            ToolTip1.SetToolTip(PictureBox3, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0284"), texte1, texte2)
            ToolTip1.SetToolTip(PictureBox4, texte1 + Environment.NewLine + texte2)
            TooltipTextBreak(RechercheResource("T0326"), texte1, texte2)
            ToolTip1.SetToolTip(PictureBox7, texte1 + Environment.NewLine + texte2)
            ' The format buttons get fixed tooltip texts, not resource texts. Button55 receives
            ' only this tooltip and no caption.
            ToolTip1.SetToolTip(Button12, "Adobe Illustrator® (version 9-12)")
            ToolTip1.SetToolTip(Button31, "Shapefile")
            ToolTip1.SetToolTip(Button32, "Mapinfo® Interchange")
            ToolTip1.SetToolTip(Button33, "SAS® ( Iden X Y [Segment] )")
            ToolTip1.SetToolTip(Button53, "Geopackage")
            ToolTip1.SetToolTip(Button55, "GeoJson")

            ' The FrameworkDescription text is kept only long enough to be reduced to one of the
            ' two labels tested below.
            FrameworkEnCours = RuntimeInformation.FrameworkDescription.ToString()
            ' InStr is 1-based and returns 0 when the text is absent. A description containing
            ' ".NET" but not ".NET Framework" becomes ".NET", and every other one "Framework".
            If InStr(1, FrameworkEnCours, ".NET") > 0 And InStr(1, FrameworkEnCours, ".NET Framework") = 0 Then
                ' A description that starts with ".NET " followed by a number takes this branch.
                ' One that starts with ".NET Framework " goes to Else, as does any text without
                ' ".NET".
                FrameworkEnCours = ".NET"
            Else
                FrameworkEnCours = "Framework"
            End If

            ' A 64-bit process tags BtnZoom10X with "10X". A 32-bit process tags it "5X" and
            ' copies its icon from BoutonStockageIcone5X, so label and picture always agree.
            If Environment.Is64BitProcess = True Then
                BtnZoom10X.Tag = "10X"
            Else
                BtnZoom10X.Tag = "5X"
                BtnZoom10X.Image = BoutonStockageIcone5X.Image
            End If
        Catch ex As Exception
            ' The message is built from three resource texts, with the exception message placed
            ' between them. End then stops the process immediately, so the visibility checks after
            ' this Try only run when everything above succeeded.
            MsgBox(RechercheResource("T0296") + vbCrLf + vbCrLf +
                   RechercheResource("T0297") + vbCrLf +
                      ex.Message + vbCrLf + vbCrLf + RechercheResource("T0298"), MsgBoxStyle.Critical, "Lanlero")
            End
        End Try

        ' CheckBox10 is visible only when YaEquationsGeoRef is True.
        If YaEquationsGeoRef = True Then
            CheckBox10.Show()
        Else
            CheckBox10.Hide()
        End If
        ' The test is an exact string comparison with "WINDOWS 10". RadioButton13 is hidden only
        ' for that value and shown for any other, including an empty one.
        If VersionDeWindows = "WINDOWS 10" Then
            RadioButton13.Hide()
        Else
            RadioButton13.Show()
        End If
        ' Button26 receives a caption above but is always hidden when the form loads.
        Button26.Hide()
        ' DoEvents lets the pending show and hide messages be processed before Load returns.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Both close handlers call Quitter and then End, which stops the process at once. Neither
    ''' handler sets e.Cancel, so a close request is never refused.
    ''' </summary>
    Private Sub Form1_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Quitter()
        End
    End Sub

    ''' <summary>
    ''' Closing is raised before FormClosed, so the export and Dispose happen here first whenever
    ''' this event fires.
    ''' </summary>
    Private Sub Form1_Closing(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Quitter()
        End
    End Sub

    ''' <summary>
    ''' Fform1 is maximised and GroupBox7 hidden before the file is chosen. OuvrirFichierBitmap
    ''' receives NomFichierBitmap with an empty folder string, and the Bitmap is then loaded from
    ''' whatever name NomFichierBitmap holds afterwards.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim DossierFichierAI As String
        Fform1.WindowState = FormWindowState.Maximized
        GroupBox7.Hide()
        Application.DoEvents()

        DossierFichierAI = ""
        OuvrirFichierBitmap(NomFichierBitmap, DossierFichierAI)

        ImageBitmap = New Bitmap(NomFichierBitmap)
        ' The digitisation is saved beside its image, under the image's name.
        FichierAIDigit = Path.ChangeExtension(NomFichierBitmap, ".ai")
        ' The magnification is reset to 1 before AfficherBitmap(True) runs, so a newly opened
        ' image never inherits the previous image's zoom.
        FacteurGrossissement = 1
        AfficherBitmap(True)
        ' Each DoEvents call lets the maximise and the panel display be processed before the next
        ' step.
        Panel1.Show()
        Application.DoEvents()
        ' PictureBox1 is disabled only when FN_NbCalquesTotal reports fewer than one. This method
        ' never re-enables it when the count is one or more.
        If FN_NbCalquesTotal() < 1 Then PictureBox1.Enabled = False
        ' GestionBarreOutils runs only after Panel1 is shown. Panel1 and GroupBox1 are then shown
        ' and refreshed explicitly so they paint before the layer buttons are updated.
        GestionBarreOutils()
        Panel1.Show()
        Panel1.Refresh()
        GroupBox1.Show()
        GroupBox1.Refresh()
        Application.DoEvents()

        ' GererBoutonsCalques runs last, after the image, toolbar and panels are in place.
        GererBoutonsCalques()

    End Sub

    ''' <summary>
    ''' GroupBox22 and GroupBox23 are hidden, and GroupBox2 is shown in place of GroupBox6, before
    ''' any state is reset. DoEvents lets that swap paint first.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        GroupBox22.Hide()
        GroupBox23.Hide()
        Application.DoEvents()

        GroupBox2.Show()
        GroupBox6.Hide()
        ' TextBox1 takes the focus and is then emptied, so the caret waits in a blank box.
        TextBox1.Focus()
        TextBox1.Text = ""
        Application.DoEvents()

        ReInitialiserVarBoutons()
        ' YaUndo is cleared and Button14 hidden together, so the flag and the button stay
        ' consistent. The layer buttons are then recomputed, and PanelBoutons is re-enabled in
        ' every case.
        YaUndo = False
        Button14.Hide()
        GererBoutonsCalques()
        PanelBoutons.Enabled = True
    End Sub


End Class
