' Runs a georeferencing dialog in which the user pairs digitised points with longitude and
' latitude. The pairs are gathered as tab-separated rows in TexteGeoReferencement and written to a
' working .GeoRef file under CheminMesDocumentsLanlero. Load deletes that working file, and
' NouvGeo deletes it again for a fresh set. Ouvrir and FondGeo copy a chosen permanent .GeoRef
' over it before the shared loading routines run, and FondGeo then calls RegressionMultiple and
' EnregistrerFondKML. A KML named from TextBox3 and the ListBox1 selection can be zipped to a KMZ
' and opened in the program registered for Google Earth files. Button3, Button4 and ListBox2 to
' ListBox4 step through importing identifiers with coordinates from a text or .xlsx file, and
' YaChoixFeuilleExcelIdenLonLat records which step has been reached.
Imports System.Diagnostics
Imports System.Globalization
Imports System.Text.Encoding
Imports System.IO.Compression

Public Class Dialog1


    ''' <summary>
    ''' Accepts the typed pair only after four checks: placeholder or empty text, text that does not
    ''' parse, longitude outside -180..180, and latitude outside -90..90. A failed check flashes the
    ''' offending box red for one second and leaves. On success it appends one row, saves through
    ''' Enregistrer and hides the entry controls, so Label1 must be filled again before the next
    ''' point.
    ''' </summary>
    Private Sub Valider_Click(sender As Object, e As EventArgs) Handles Valider_Button.Click
        Dim ligne As String

        ' The header row is written only while the text is empty; each row appended later follows
        ' the same five tab-separated columns.
        If TexteGeoReferencement = "" Then
            TexteGeoReferencement = "IDEN" & vbTab & "Xdigit" & vbTab & "Ydigit" & vbTab & "Longitude (XGeo)" & vbTab & "Latitude (YGeo)" & vbCrLf
        End If

        ' The placeholder "XGéo" counts as nothing typed, just like an empty box.
        If TextBox1.Text = "XGéo" Or TextBox1.Text = "" Then
            Beep()
            TextBox1.ForeColor = Color.Red
            TextBox1.BackColor = Color.Red
            ' DoEvents lets the red paint before Sleep blocks the UI thread for a second; without
            ' it the flash would never be seen.
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            TextBox1.ForeColor = Color.Black
            TextBox1.BackColor = Color.White
            Application.DoEvents()
            Exit Sub
        End If

        If TextBox2.Text = "YGéo" Or TextBox2.Text = "" Then
            Beep()
            TextBox2.ForeColor = Color.Red
            TextBox2.BackColor = Color.Red
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            TextBox2.ForeColor = Color.Black
            TextBox2.BackColor = Color.White
            Application.DoEvents()
            Exit Sub
        End If

        Longitude = TextBox1.Text
        ' The coordinates are read with a dot as the decimal separator, whatever the culture, so
        ' "2,35" becomes "2.35"; text that is not a number from end to end, such as "2x" or "abc",
        ' throws.
        Longitude = Replace(Longitude, ",", ".")
        Latitude = TextBox2.Text
        Latitude = Replace(Latitude, ",", ".")

        Dim XGeo_ As Double
        Try
            XGeo_ = Double.Parse(Longitude, CultureInfo.InvariantCulture)
        Catch
            ' A failed parse also puts the placeholder back, whereas the empty check above leaves
            ' the box as it was.
            Beep()
            TextBox1.ForeColor = Color.Red
            TextBox1.BackColor = Color.Red
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            TextBox1.ForeColor = Color.Black
            TextBox1.BackColor = Color.White
            TextBox1.Text = "XGéo"
            Application.DoEvents()
            Exit Sub
        End Try

        Dim YGéo_ As Double
        Try
            YGéo_ = Double.Parse(Latitude, CultureInfo.InvariantCulture)
        Catch
            Beep()
            TextBox2.ForeColor = Color.Red
            TextBox2.BackColor = Color.Red
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            TextBox2.ForeColor = Color.Black
            TextBox2.BackColor = Color.White
            TextBox2.Text = "YGéo"
            Application.DoEvents()
            Exit Sub
        End Try

        ' Both bounds are inclusive: 180 and -180 pass, while 180.0001 is rejected. Latitude below
        ' uses -90..90 the same way.
        If XGeo_ < -180 Or XGeo_ > 180 Then
            Beep()
            TextBox1.ForeColor = Color.Red
            TextBox1.BackColor = Color.Red
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            TextBox1.ForeColor = Color.Black
            TextBox1.BackColor = Color.White
            TextBox1.Text = "XGéo"
            Application.DoEvents()
            Exit Sub
        End If

        If YGéo_ < -90 Or YGéo_ > 90 Then
            Beep()
            TextBox2.ForeColor = Color.Red
            TextBox2.BackColor = Color.Red
            Application.DoEvents()
            Threading.Thread.Sleep(1000)
            TextBox2.ForeColor = Color.Black
            TextBox2.BackColor = Color.White
            TextBox2.Text = "YGéo"
            Application.DoEvents()
            Exit Sub
        End If

        ' The accepted values are stored back as text in the current culture. With a comma
        ' culture, a typed "2.35" is saved in the row as "2,35".
        Longitude = XGeo_.ToString
        Latitude = YGéo_.ToString

        ' The point is counted only once both coordinates are accepted.
        If nGeoRefCoord = 0 Then
            nGeoRefCoord = 1
        Else
            nGeoRefCoord = nGeoRefCoord + 1
        End If

        ' The identifier is whatever follows "IDEN = " in Label1. For "Point IDEN = 12", InStr
        ' gives 7, p becomes 14, and Mid returns "12".
        ligne = Label1.Text
        Dim p As Long = InStr(1, ligne, "IDEN = ")
        p = p + 7
        ligne = Mid(ligne, p)
        ' XGeo and YGeo fill the Xdigit and Ydigit columns of the header, and the checked
        ' Longitude and Latitude fill the last two.
        TexteGeoReferencement = TexteGeoReferencement & ligne & vbTab & XGeo & vbTab & YGeo & vbTab & Longitude & vbTab & Latitude & vbCrLf

        ' PerformClick raises Click only on a button that can be selected, so Enregistrer is shown
        ' for the call and hidden again straight after.
        Enregistrer_Button.Show()
        Application.DoEvents()
        Enregistrer_Button.PerformClick()
        Application.DoEvents()
        Enregistrer_Button.Hide()
        Application.DoEvents()

        ' The boxes and labels are reset to their placeholders and blanks, so the next Valider
        ' needs fresh input.
        TextBox1.Hide()
        TextBox2.Hide()
        Application.DoEvents()
        TextBox1.Text = "XGéo"
        TextBox2.Text = "YGéo"
        Application.DoEvents()
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Application.DoEvents()
        Valider_Button.Hide()
        Annuler_Button.Hide()
        CollerGeo_Button.Hide()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Discards the pending point without touching TexteGeoReferencement or nGeoRefCoord, then
    ''' hands focus back to Fform1.
    ''' </summary>
    Private Sub Annuler_Click(sender As Object, e As EventArgs) Handles Annuler_Button.Click
        Valider_Button.Hide()
        Annuler_Button.Hide()
        Application.DoEvents()
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label1.Hide()
        Label2.Hide()
        Label3.Hide()
        TextBox1.Text = "XGéo"
        TextBox2.Text = "YGéo"
        TextBox1.Hide()
        TextBox2.Hide()
        CollerGeo_Button.Hide()
        Fform1.BringToFront()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads a coordinate pair from the clipboard and fills both boxes. Every failure ends in a
    ''' beep with the boxes left unchanged; a Catch failure reaches the beep without running the
    ''' ErreurColler line.
    ''' </summary>
    Private Sub CollerGeo_Button_Click(sender As Object, e As EventArgs) Handles CollerGeo_Button.Click
        Dim symboleSeparateurDecimal As String
        symboleSeparateurDecimal = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator  'le caractère séparateur décimal du système utilisé

        Dim chaine As String
        chaine = My.Computer.Clipboard.GetText() 'le contenu du presse papier

        If chaine = "" Then GoTo ErreurColler
        Try
            ' The comma is searched first; the tab is used as the separator only when the text
            ' holds no comma at all.
            Dim p As Long = InStr(1, chaine, ",")
            If p <= 0 Then
                p = InStr(1, chaine, vbTab)
                If p <= 0 Then GoTo ErreurColler
            End If
            Dim A As String = Mid(chaine, 1, p - 1)
            A = Trim(A)
            ' A separator in the last position would leave nothing for the second value.
            If p + 1 > Len(chaine) Then GoTo ErreurColler
            Dim B As String = Mid(chaine, p + 1)
            B = Trim(B)
            ' Dots become the system decimal separator so that CDbl reads them. With a comma
            ' culture, "48.85, 2.35" gives A = "48,85" and B = "2,35".
            A = Replace(A, ".", symboleSeparateurDecimal)
            B = Replace(B, ".", symboleSeparateurDecimal)
            If A = "" Or B = "" Then GoTo ErreurColler
            ' CDbl throws on text it cannot convert, and the Catch turns that into a beep before
            ' any box is changed.
            If Not IsNumeric(CDbl(A)) Or Not IsNumeric(CDbl(B)) Then GoTo ErreurColler

            Dim Xgéo_ As Double, Ygéo_ As Double
            If Not IsNumeric(A) Or Not IsNumeric(B) Then GoTo ErreurColler
            Xgéo_ = CDbl(A)
            Ygéo_ = CDbl(B)

            ' A pasted 0,0 is accepted only after the user confirms it with Yes in the message
            ' box.
            If Xgéo_ = 0 And Ygéo_ = 0 Then
                If MsgBox(RechercheResource("T0421") & Xgéo_.ToString & RechercheResource("T0422") & Ygéo_.ToString & vbCrLf & vbCrLf & RechercheResource("T0423"), MsgBoxStyle.YesNo, "Lanlero") = MsgBoxResult.No Then
                    GoTo ErreurColler
                End If
            End If

            ' The pair is read as latitude then longitude. B goes to TextBox1, the XGéo box, and
            ' to Longitude, while A goes to TextBox2 and Latitude.
            TextBox1.Text = Ygéo_.ToString
            TextBox2.Text = Xgéo_.ToString
            TextBox1.Show()
            TextBox2.Show()
            Application.DoEvents()
            CollerGeo_Button.Hide()
            Application.DoEvents()
            Latitude = A
            Longitude = B
            Exit Sub
        Catch
            Beep()
            Exit Sub
        End Try
ErreurColler:
        Beep()

    End Sub

    ''' <summary>
    ''' Rewrites the working file with the whole of TexteGeoReferencement, runs
    ''' FichierTempGeoRefVersGeoRef on success, and always redraws the points. When
    ''' ExisteMesDocumentsLanlero is False, nothing is written.
    ''' </summary>
    Private Sub Enregistrer_Click(sender As Object, e As EventArgs) Handles Enregistrer_Button.Click

        Dim monStream, resultat As Object

        ' resultat first holds whether the file exists and is later reused for whether the write
        ' succeeded.
        resultat = IO.File.Exists(FichierTempGeoRef)

        If ExisteMesDocumentsLanlero = True Then
            Fform1.PictureBox1.Cursor = Nothing
            Application.DoEvents()
            Fform1.PictureBox1.Cursor = CurseurMontre
            Application.DoEvents()

            If resultat = False Then
                ' The file is created empty and closed at once, so no handle stays open when the
                ' StreamWriter reopens it.
                IO.File.CreateText(FichierTempGeoRef).Dispose()
            End If
            ' Append is False, so each save replaces the file with the full accumulated text,
            ' written in the system's default ANSI encoding.
            monStream = New IO.StreamWriter(FichierTempGeoRef, False, System.Text.Encoding.Default)
            Try
                monStream.write(TexteGeoReferencement)
                monStream.close()
                resultat = True
            Catch Myerror As Exception
                resultat = False
                MsgBox(Myerror.Message, MsgBoxStyle.Critical, "Evravan")
            End Try

            ' FichierTempGeoRefVersGeoRef runs only after a write that did not throw.
            If resultat = True AndAlso (TexteGeoReferencement IsNot Nothing Or TexteGeoReferencement <> "") Then
                Call FichierTempGeoRefVersGeoRef()
            End If
        End If
        ' The cursor is cleared and then set, with a repaint between the two steps.
        Fform1.PictureBox1.Cursor = Nothing
        Application.DoEvents()
        Fform1.PictureBox1.Cursor = Cursors.Arrow
        Application.DoEvents()

        Call AfficherPointsGeoRef()

    End Sub

    ''' <summary>
    ''' Each time the dialog loads, it points the working file at GeoReferencement.GeoRef in
    ''' CheminMesDocumentsLanlero, deletes it, forgets any permanent file, fills every caption from
    ''' resources, and positions itself over Fform1.Panel1.
    ''' </summary>
    Private Sub Dialog1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FichierTempGeoRef = CheminMesDocumentsLanlero & "GeoReferencement.GeoRef"

        Try
            ' Delete errors are ignored, so a missing or locked file does not stop the load.
            System.IO.File.Delete(FichierTempGeoRef)
        Catch
        End Try

        FichierPermGeoRef = ""

        CollerGeo_Button.Text = RechercheResource("T0405")

        DigitGeo_Button.Text = RechercheResource("T0411")
        FondGeo_Button.Text = RechercheResource("T0412")
        NouvGeoRef_Button.Text = RechercheResource("T0409")
        Quitter_Button.Text = RechercheResource("T0023")
        Sortir_Button.Text = RechercheResource("T0414")
        Ouvrir_Button.Text = RechercheResource("T0410")
        Valider_Button.Text = RechercheResource("T0015")
        Annuler_Button.Text = RechercheResource("T0040")
        Enregistrer_Button.Text = RechercheResource("T0413")
        Button3.Text = RechercheResource("T0480")
        GroupBox1.Text = RechercheResource("T0430")
        GroupBox2.Text = RechercheResource("T0431")
        GroupBox3.Text = RechercheResource("T0432")
        GroupBox4.Text = RechercheResource("T0479")
        GroupBox5.Text = RechercheResource("T0489")
        Button1.Text = RechercheResource("T0433")
        Button2.Text = RechercheResource("T0023")
        TextBox1.Text = RechercheResource("T0436")
        TextBox2.Text = RechercheResource("T0434")

        Panel4.Hide()
        Panel5.Hide()
        Panel6.Hide()

        ' The dialog is centred horizontally on Fform1.Panel1 and placed a third of the way down.
        ' A panel 1000 wide at left 50 with a 400-wide dialog gives Left = 300 + 50 = 350.
        Me.Left = ((Fform1.Panel1.Width - Me.Width) / 2) + Fform1.Panel1.Left
        Me.Top = (Fform1.Panel1.Height - Me.Height) / 3
        Ouvrir_Button.Show()
        NouvGeoRef_Button.Show()
        Button3.Show()

        ' Once the link has been used (see LinkLabel1), later loads show Label7's text in place of
        ' the link.
        If YaGoogleMaps = True Then
            LinkLabel1.Hide()
            Label7.Text = RechercheResource("T0407")
            Label7.Show()
        End If

        ' The paste button appears only if some label already carries point text when the dialog
        ' loads.
        If Label1.Text = "" And Label2.Text = "" And Label3.Text = "" Then
            CollerGeo_Button.Hide()
        Else
            CollerGeo_Button.Show()
        End If
        Me.Text = RechercheResource("T0394")

        ' The help text is built from resource lines, with one line chosen according to
        ' YaGoogleMaps.
        Label4.Text = RechercheResource("T0395") + vbCrLf & RechercheResource("T0396") + vbCrLf
        If YaGoogleMaps = True Then
            Label4.Text = Label4.Text & RechercheResource("T0404") + vbCrLf
        Else
            Label4.Text = Label4.Text & RechercheResource("T0397") + vbCrLf
        End If
        Label4.Text = Label4.Text & RechercheResource("T0398") + vbCrLf & RechercheResource("T0399") + vbCrLf & RechercheResource("T0400") + vbCrLf
        Label4.Text = Label4.Text & RechercheResource("T0401") + vbCrLf & RechercheResource("T0402") + vbCrLf & RechercheResource("T0403") + vbCrLf
        Label4.Text = Label4.Text & RechercheResource("T0438")

        Panel4.Top = 50
        Panel5.Top = 50
        Panel6.Top = 120

        Application.DoEvents()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Label7.Text = RechercheResource("T0407")
        Label7.Show()
        LinkLabel1.LinkColor = Color.Purple
        Dim url As String = "http://www.google.com/maps/"
        ' Explorer opens the URL in the default browser, as in Splash; Mono's shell execute
        ' cannot open a URL by itself.
        Shell("explorer.exe """ & url & """", AppWinStyle.MaximizedFocus)
        ' YaGoogleMaps is set here, and it changes what Load shows next time.
        YaGoogleMaps = True
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Loads a permanent .GeoRef. When YaTexteOuExcel is True, no file dialog is shown and the
    ''' FichierPermGeoRef already set is used.
    ''' </summary>
    Private Sub Ouvrir_Button_Click(sender As Object, e As EventArgs) Handles Ouvrir_Button.Click
        If YaTexteOuExcel = False Then
            Dim MonFichierGéoRef As Object = New OpenFileDialog
            With MonFichierGéoRef
                .Filter = "GeoRef|*.GeoRef"
                .Title = RechercheResource("T0415")
                .ShowDialog()
            End With

            ' Cancelling the dialog leaves FileName empty, which clears the text and closes the
            ' dialog through Quitter.
            FichierPermGeoRef = MonFichierGéoRef.FileName

            If FichierPermGeoRef = "" Then
                TexteGeoReferencement = ""
                Quitter_Button.PerformClick()
                Exit Sub
            Else
                Call BackupFichier(FichierPermGeoRef)
            End If
        End If

        Try
            ' CopyFile in this form does not overwrite, so an existing working file has to be
            ' deleted first.
            If IO.File.Exists(FichierTempGeoRef) Then

                IO.File.Delete(FichierTempGeoRef)
            End If
            My.Computer.FileSystem.CopyFile(FichierPermGeoRef, FichierTempGeoRef)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Loading still goes ahead after a copy error, and it then reads whatever the working file
        ' holds.
        Call FichierGeoRefVersChaineGeoref()
        Call FichierTempGeoRefVersGeoRef()

        Call AfficherPointsGeoRef()
        If YaTexteOuExcel = False Then
            Valider_Button.Hide()
            Annuler_Button.Hide()
            Application.DoEvents()
            Panel1.Hide()
            Panel2.Show()
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Switches to the digitising panel with both coordinate boxes hidden until a point is chosen.
    ''' </summary>
    Private Sub DigitGeo_Click(sender As Object, e As EventArgs) Handles DigitGeo_Button.Click
        Me.Cursor = Cursors.Default
        Label2.Hide()
        Panel5.Hide()
        Panel6.Hide()
        Panel4.Show()
        TextBox1.Hide()
        TextBox2.Hide()
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Opens a permanent .GeoRef, loads it into the working file as Ouvrir does, then calls
    ''' RegressionMultiple and EnregistrerFondKML. The KML list is cleared before anything else.
    ''' </summary>
    Private Sub FondGeo_Click(sender As Object, e As EventArgs) Handles FondGeo_Button.Click
        Me.Cursor = Cursors.Default

        Application.DoEvents()

        Dim MonFichierGéoRef As Object = New OpenFileDialog

        With MonFichierGéoRef
            .Filter = "GeoRef|*.GeoRef"
            .Title = RechercheResource("T0415")
            .ShowDialog()
        End With

        FichierPermGeoRef = MonFichierGéoRef.FileName
        GroupBox3.Hide()
        ' Clearing the items sets SelectedIndex to -1, which ListBox1_SelectedIndexChanged
        ' ignores.
        ListBox1.Items.Clear()
        TextBox3.Text = ""
        Button1.Hide()
        Button2.Hide()

        ' A cancelled dialog closes the whole dialog through Quitter; it is shown first so that
        ' PerformClick takes effect.
        If FichierPermGeoRef = "" Then
            Quitter_Button.Show()
            Quitter_Button.PerformClick()
            Application.DoEvents()
            Exit Sub
        Else
            Call BackupFichier(FichierPermGeoRef)

            Me.Cursor = CurseurMontre

            Panel1.Hide()
            Application.DoEvents()
            Panel3.Show()
            GroupBox2.Hide()
            Label10.Hide()
            Application.DoEvents()
            Try
                If IO.File.Exists(FichierTempGeoRef) Then
                    IO.File.Delete(FichierTempGeoRef)
                End If
                My.Computer.FileSystem.CopyFile(FichierPermGeoRef, FichierTempGeoRef)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Call FichierGeoRefVersChaineGeoref()
            Call FichierTempGeoRefVersGeoRef()

            Call RegressionMultiple()

            GroupBox2.Show()
            Application.DoEvents()

            ' The UI thread sleeps two seconds after GroupBox2 is shown and before
            ' EnregistrerFondKML runs.
            Threading.Thread.Sleep(2000)
            Call EnregistrerFondKML()

            Me.Cursor = Nothing
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Hides the dialog instead of closing it, triggers Fform1.Button41, and restarts the point
    ''' count at zero.
    ''' </summary>
    Private Sub Quitter_Click(sender As Object, e As EventArgs) Handles Quitter_Button.Click
        Me.Hide()
        Fform1.Button41.PerformClick()
        nGeoRefCoord = 0
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Saves through EnregistrerFichierGeoreferencement, then returns to the start panels.
    ''' </summary>
    Private Sub Sortir_1_Click(sender As Object, e As EventArgs) Handles Sortir_Button.Click
        Call EnregistrerFichierGeoreferencement()

        Panel2.Hide()
        Panel3.Hide()
        Panel4.Hide()
        Panel5.Show()
        Panel6.Show()
        Panel1.Show()

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Redraws the points each time the mouse rests on Panel2, but only once YaGeoreferencement is
    ''' True.
    ''' </summary>
    Private Sub Panel2_MouseHover(sender As Object, e As EventArgs) Handles Panel2.MouseHover

        If YaGeoreferencement = True Then
            Call AfficherPointsGeoRef()
            Application.DoEvents()
        End If


    End Sub

    ''' <summary>
    ''' Starts a new set. The state is reset only when a working file exists, and it all happens
    ''' inside one Try, so a failed delete skips every reset step.
    ''' </summary>
    Private Sub NouvGeo_Click(sender As Object, e As EventArgs) Handles NouvGeoRef_Button.Click
        If IO.File.Exists(FichierTempGeoRef) Then
            Try
                IO.File.Delete(FichierTempGeoRef)
                FichierTempGeoRef = CheminMesDocumentsLanlero & "GeoReferencement.GeoRef"
                TexteGeoReferencement = ""
                ' New points are asked their own file when first saved.
                FichierPermGeoRef = ""
                ' Leaves GeoRefCoord with five rows and a single column, matching nGeoRefCoord =
                ' 0.
                ReDim GeoRefCoord(4, 0)
                nGeoRefCoord = 0

                Call DessinerFond()

                Panel4.Hide()
            Catch
            End Try
        End If
        Panel1.Hide()
        Application.DoEvents()

        Valider_Button.Hide()
        Annuler_Button.Hide()
        Application.DoEvents()

        Panel2.Top = 0
        Panel2.Left = 0
        Panel2.Show()
        Application.DoEvents()
        Me.BringToFront()
        Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Clicking either picture acts as a click on the matching button.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        DigitGeo_Button.PerformClick()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        FondGeo_Button.PerformClick()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Panel3.Hide()
        Panel1.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Button2 returns to Panel1 and then closes the whole dialog, whereas Button1 only returns to
    ''' Panel1.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Panel3.Hide()
        Panel1.Show()
        Quitter_Button.PerformClick()
    End Sub

    ''' <summary>
    ''' Clicking selects the whole text so that typing replaces the placeholder.
    ''' </summary>
    Private Sub TextBox1_Click(sender As Object, e As EventArgs) Handles TextBox1.Click
        TextBox1.SelectAll()
    End Sub

    Private Sub TextBox2_Click(sender As Object, e As EventArgs) Handles TextBox2.Click
        TextBox2.SelectAll()
    End Sub
    ''' <summary>
    ''' Builds a KMZ from the selected KML and opens it in the program registered for .kml or .kmz
    ''' files. A missing viewer or a missing KML shows a message and stops.
    ''' </summary>
    Private Sub AfficherCalqueGoogleEarthPro()

        Dim monSoftware As String
        Dim monKmlMonDossierDocuments As String
        Dim cheminFichierKML As String, cheminFichierKMZ As String

        monSoftware = ""
        ' GetValue returns Nothing when the key is absent, and Nothing compares equal to "" in
        ' Visual Basic, so both cases fall through to the next lookup.
        monSoftware = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\GoogleEarth.kmlfile\shell\open\command\", "", Nothing)
        If monSoftware = "" Then
            monSoftware = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\GoogleEarth.kmzfile\shell\open\command\", "", Nothing)
        End If
        If monSoftware = "" Then
            MsgBox(RechercheResource("T0470") + vbCrLf +
                    vbCrLf + RechercheResource("T0471") + vbCrLf +
                     "https://maps.google.com/intl/fr/earth/download/gep/agree.html",
                     MsgBoxStyle.Exclamation, "Rennodex")
            Application.DoEvents()
            Exit Sub
        End If

        Try
            ' recherche du dossier Mes documents de l'utilisateur
            monKmlMonDossierDocuments = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

            ' The list item is turned into a file name. TextBox3 + "zone.S" + ".kml" gives
            ' "zone.S.kml", which the replacements turn into "zone_S.kml".
            cheminFichierKML = TextBox3.Text + ListBox1.SelectedItem + ".kml"
            cheminFichierKML = Replace(cheminFichierKML, ".S.", "_S.")
            cheminFichierKML = Replace(cheminFichierKML, ".L.", "_L.")
            cheminFichierKML = Replace(cheminFichierKML, ".P.", "_P.")

            If Not IO.File.Exists(cheminFichierKML) Then
                MsgBox(RechercheResource("T1028") + vbCrLf + vbCrLf + cheminFichierKML + vbCrLf + vbCrLf +
                    RechercheResource("T1029"),
                     MsgBoxStyle.Critical, "Rennodex")
                Application.DoEvents()
                Exit Sub
            End If

            ' maintenant, créer le fichier KMZ
            Dim nomFichierKMZ As String = System.IO.Path.GetFileNameWithoutExtension(cheminFichierKML)
            nomFichierKMZ += ".kmz"
            ' The KMZ always goes to the Documents folder under the KML's base name;
            ' ConvertKmlToKmz replaces any existing file. The path is handed to the viewer, so it
            ' takes the system's own separator.
            cheminFichierKMZ = IO.Path.Combine(monKmlMonDossierDocuments, nomFichierKMZ)

            ' Conversion errors are reported inside ConvertKmlToKmz and not rethrown, so the
            ' launch below is still attempted.
            ConvertKmlToKmz(cheminFichierKML, cheminFichierKMZ)

            Dim newCheminFichierKMZ As String = Chr(34) + cheminFichierKMZ + Chr(34)
            ' la commande du registre est de la forme "chemin.exe" "%1" : ne garder que l'exécutable
            Dim finGuillemet As Integer = InStr(2, monSoftware, Chr(34))
            ' For the command '"a.exe" "%1"', the closing quote is at 7 and Mid(…, 2, 5) yields
            ' a.exe. A command that does not start with a quote is kept whole.
            If monSoftware.StartsWith(Chr(34)) And finGuillemet > 0 Then
                monSoftware = Mid(monSoftware, 2, finGuillemet - 2)
            End If
            Process.Start(monSoftware, newCheminFichierKMZ)
        Catch myerror As Exception
            MsgBox(RechercheResource("T0472") + vbCrLf + vbCrLf +
                    RechercheResource("T0473") + vbCrLf + myerror.Message,
                    MsgBoxStyle.Exclamation, "Rennodex")
        End Try

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Packs a single KML into a KMZ archive, reporting failures in a message box rather than to
    ''' the caller.
    ''' </summary>
    Public Sub ConvertKmlToKmz(kmlFilePath As String, kmzFilePath As String)
        Try
            ' ZipFile.Open in Create mode refuses an existing file, so any earlier KMZ is removed
            ' first.
            If IO.File.Exists(kmzFilePath) Then IO.File.Delete(kmzFilePath)
            Using zip As ZipArchive = ZipFile.Open(kmzFilePath, ZipArchiveMode.Create)
                ' The entry is named doc.kml, the name Google Earth looks for inside a KMZ.
                zip.CreateEntryFromFile(kmlFilePath, "doc.kml")
            End Using
        Catch myerror As Exception
            MsgBox(myerror.Message, MsgBoxStyle.Critical, RechercheResource("T0137"))
        End Try

    End Sub
    ''' <summary>
    ''' Clearing or deselecting the list gives -1, and that must not start a conversion.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex < 0 Then Exit Sub
        AfficherCalqueGoogleEarthPro()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for the button being cleared as well as for the one being set; testing
    ''' Checked redraws only once per change.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            AfficherPointsGeoRef()
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            AfficherPointsGeoRef()
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            AfficherPointsGeoRef()
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked = True Then
            AfficherPointsGeoRef()
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked = True Then
            AfficherPointsGeoRef()
        End If
    End Sub

    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then
            AfficherPointsGeoRef()
        End If
    End Sub

    Private Sub RadioButton7_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton7.CheckedChanged
        If RadioButton7.Checked = True Then
            AfficherPointsGeoRef()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the file of identifiers with coordinates and sets YaChoixFeuilleExcelIdenLonLat to 1
    ''' for text or 2 for .xlsx before the import panels are shown.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim MonFichierGéoRef As Object = New OpenFileDialog
        Dim ext As String

        With MonFichierGéoRef
            ext = RechercheResource("T0483") & "|*.txt;*.xls;*.xlsx"
            .Filter = ext
            .Title = RechercheResource("T0481")
            .ShowDialog()
        End With

        FichierIdenLonLat = MonFichierGéoRef.FileName

        If FichierIdenLonLat = "" Then
            TexteGeoReferencement = ""
            Quitter_Button.PerformClick()
            Exit Sub
        End If

        Dim monExt As String
        ' The extension is upper-cased, so ".Txt" and ".TXT" both match.
        monExt = UCase(System.IO.Path.GetExtension(FichierIdenLonLat))
        Select Case monExt

            Case ".TXT"
                YaChoixFeuilleExcelIdenLonLat = 1
                DefinirIdenLonLatTexte(FichierIdenLonLat)


            Case ".XLS"
                ' A .xls file is refused and the step value stays unchanged, yet the panels below
                ' are still switched.
                ext = "Les fichiers de type .xls sont interdits!" & vbCrLf & vbCrLf
                ext = ext & "Enregistrez, au format .xlsx, le fichier:" & vbCrLf & vbCrLf & FichierIdenLonLat & vbCrLf & vbCrLf
                MsgBox(ext, MsgBoxStyle.Critical, "Lanlero")

            Case ".XLSX"
                YaChoixFeuilleExcelIdenLonLat = 2
                RechercherFeuillesLonLatExcel(FichierIdenLonLat)
        End Select

        Panel3.Hide()
        Panel4.Hide()
        Panel5.Show()
        Panel6.Show()
        Panel1.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' In steps 1 and 3, Button4 needs a choice in all three lists. In step 2 only the sheet list
    ''' matters, and Button4 is never hidden there.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        If YaChoixFeuilleExcelIdenLonLat = 1 Or YaChoixFeuilleExcelIdenLonLat = 3 Then
            If ListBox2.SelectedIndex >= 0 And ListBox3.SelectedIndex >= 0 And ListBox4.SelectedIndex >= 0 Then
                Button4.Show()
            Else
                Button4.Hide()
            End If
        Else
            If ListBox2.SelectedIndex >= 0 Then
                Button4.Show()
            End If
        End If

    End Sub

    Private Sub ListBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox3.SelectedIndexChanged
        ' The same index cannot stay selected in both ListBox3 and ListBox4: picking it in one
        ' clears it in the other.
        If ListBox3.SelectedIndex = ListBox4.SelectedIndex Then
            ListBox4.SetSelected(ListBox4.SelectedIndex, False)
        End If
        If ListBox2.SelectedIndex >= 0 And ListBox3.SelectedIndex >= 0 And ListBox4.SelectedIndex >= 0 Then
            Button4.Show()
        Else
            Button4.Hide()
        End If
    End Sub


    Private Sub ListBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox4.SelectedIndexChanged
        If ListBox4.SelectedIndex = ListBox3.SelectedIndex Then
            ListBox3.SetSelected(ListBox3.SelectedIndex, False)
        End If
        If ListBox2.SelectedIndex >= 0 And ListBox3.SelectedIndex >= 0 And ListBox4.SelectedIndex >= 0 Then
            Button4.Show()
        Else
            Button4.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Step 1 reads the text file. Step 2 takes the chosen sheet, reveals the column lists and
    ''' moves to step 3. Step 3 reads the Excel data.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Select Case YaChoixFeuilleExcelIdenLonLat
            Case 1
                LireIdenLonLatTexte(FichierIdenLonLat)

            Case 2
                NomFeuilleExcelIdenLonLat = ListBox2.SelectedItem
                DefinirIdenLonLatExcel(FichierIdenLonLat)

                Label5.Text = RechercheResource("T0490")

                ListBox2.Height = 82
                Label13.Show()
                Label11.Show()
                ListBox3.Show()
                ListBox4.Show()
                YaChoixFeuilleExcelIdenLonLat = 3
                Application.DoEvents()
            Case 3
                LireIdenLonLatExcel(FichierIdenLonLat)

        End Select


    End Sub

    ''' <summary>
    ''' Drops the chosen sheet name and empties ListBox2 while showing the column lists again.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        NomFeuilleExcelIdenLonLat = ""
        Label13.Show()
        Label11.Show()
        ListBox3.Show()
        ListBox4.Show()
        Panel8.Hide()
        Label5.Text = RechercheResource("T0490")

        ListBox2.Height = 82
        ListBox2.Items.Clear()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' A double click on a sheet acts as choosing it and pressing Button4, but only in step 2.
    ''' </summary>
    Private Sub ListBox2_DoubleClick(sender As Object, e As EventArgs) Handles ListBox2.DoubleClick
        If YaChoixFeuilleExcelIdenLonLat = 2 Then
            Button4.Show()
            Button4.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Valider appears once both boxes read as numbers in the current culture. Nothing here hides
    ''' it again when the text becomes invalid.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        If IsNumeric(TextBox1.Text) And IsNumeric(TextBox2.Text) Then
            Valider_Button.Show()
        End If
    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        If IsNumeric(TextBox1.Text) And IsNumeric(TextBox2.Text) Then
            Valider_Button.Show()
        End If
    End Sub
End Class
