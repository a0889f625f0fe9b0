' Click handlers for the main form's buttons. Most of them hide or show group boxes and panels,
' then hand the work to the GestionCalques, GestionAffichage, Enregistrer, Operations and
' AgregerPolys modules. Those modules share state through Initialiser: the layer arrays, the undo
' and grouping flags, and ControleBouton7, which several buttons set to 1 or 2. Many handlers call
' Application.DoEvents after changing visibility so the form repaints before a long call starts.
' Some steps span two buttons, such as open and confirm, or a MouseDown that sets a flag the Click
' then reads.
Imports MathNet.Numerics
Imports SpreadsheetLight

Partial Public Class Form1
    Inherits Form

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' With no layer selected the handler beeps and does nothing, so SupprimerCalque always has
        ' a selection to work on.
        If GestionCalques.FN_NumCalqueSelectionne() < 0 Then Beep() : Exit Sub
        GroupBox22.Hide()
        GroupBox23.Hide()
        Application.DoEvents()
        ' Button3 stays hidden while the deletion runs and reappears at the end, so it cannot be
        ' clicked a second time mid-deletion.
        Button3.Hide()
        Application.DoEvents()
        ' YaSupprimerCalque is True only around the deletion and is reset to False below.
        Initialiser.YaSupprimerCalque = True
        GestionCalques.SupprimerCalque("Manuel")
        GestionAffichage.DessinerFond()
        ' The undo copy is taken after the deletion and saved, then YaUndo is cleared and Button14
        ' hidden, so no undo is offered for a deletion.
        GestionCalques.CopierVersUndo()
        Enregistrer.EnregistrerDigitalisation()
        Initialiser.YaUndo = False
        Button14.Hide()
        Initialiser.YaSupprimerCalque = False
        PanelBoutons.Enabled = True
        Button3.Show()
        Application.DoEvents()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click


        Dim NomCalqueCentroides As String, NomCalqueCalcule As String

        NomCalqueCalcule = TextBox1.Text
        ' An empty result from VerifNomCalque means the name was refused; focus returns to
        ' TextBox1 so it can be corrected.
        NomCalqueCalcule = GestionCalques.VerifNomCalque(NomCalqueCalcule)
        If NomCalqueCalcule = "" Then Beep() : TextBox1.Focus() : Application.DoEvents() : Exit Sub
        ' The suffix is the layer's type tag; Button11 tests a selected layer's type against the
        ' same ".S". With RadioButton1 two layers are made: base & ".P" and base & ".S".
        If RadioButton1.Checked Then
            NomCalqueCentroides = NomCalqueCalcule & ".P"
            NomCalqueCalcule = NomCalqueCalcule & ".S"
        End If

        If RadioButton2.Checked Then
            NomCalqueCalcule = NomCalqueCalcule & ".L"
        End If
        If RadioButton3.Checked Then
            NomCalqueCalcule = NomCalqueCalcule & ".P"
        End If

        ' The ".P" layer is added first, so its index becomes nCalques. Example: with 3 layers
        ' listed and base "Zones", "Zones.P" goes to index 3 and "Zones.S" to index 4.
        If RadioButton1.Checked Then

            Initialiser.nCalques = ListBox1.Items.Count
            ' ReDim Preserve with upper bound equal to the old item count adds exactly one slot.
            ' This keeps the array index equal to the ListBox1 index, and CheckedListBox2 must
            ' hold the same count for SetItemChecked to hit the new item.
            ReDim Preserve Initialiser.TabCalques(0 To Initialiser.nCalques)
            ReDim Preserve Initialiser.TabCalquesCheck(0 To Initialiser.nCalques)
            ReDim Preserve Initialiser.TabCalquesCouleur(0 To Initialiser.nCalques)

            Initialiser.TabCalques(Initialiser.nCalques).NomCalque = NomCalqueCentroides
            Initialiser.TabCalquesCouleur(Initialiser.nCalques) = GestionCalques.FN_ChoixCouleurCalque()
            ListBox1.Items.Add(NomCalqueCentroides)
            CheckedListBox2.Items.Add(NomCalqueCentroides)
            Application.DoEvents()
            CheckedListBox2.SetItemChecked(Initialiser.nCalques, True)
            Application.DoEvents()
            ListBox1.SetSelected(Initialiser.nCalques, True)
            Application.DoEvents()

        End If
        ' The count is read again, so after a ".P" layer was added above, the next layer lands one
        ' index higher.
        Initialiser.nCalques = ListBox1.Items.Count
        ReDim Preserve Initialiser.TabCalques(0 To Initialiser.nCalques)
        ReDim Preserve Initialiser.TabCalquesCheck(0 To Initialiser.nCalques)
        ReDim Preserve Initialiser.TabCalquesCouleur(0 To Initialiser.nCalques)
        If RadioButton1.Checked Then
            ' Each layer of the pair names the other one. In the example, layer 4 (Zones.S) points
            ' to Zones.P and layer 3 (Zones.P) points to Zones.S.
            Initialiser.TabCalques(Initialiser.nCalques).NomCalqueAssocie = NomCalqueCentroides
            Initialiser.TabCalques(Initialiser.nCalques - 1).NomCalqueAssocie = NomCalqueCalcule
        End If
        Initialiser.TabCalques(Initialiser.nCalques).NomCalque = NomCalqueCalcule
        Initialiser.TabCalquesCouleur(Initialiser.nCalques) = GestionCalques.FN_ChoixCouleurCalque()
        ListBox1.Items.Add(NomCalqueCalcule)
        CheckedListBox2.Items.Add(NomCalqueCalcule)
        Application.DoEvents()
        CheckedListBox2.SetItemChecked(Initialiser.nCalques, True)
        Application.DoEvents()
        ' Selecting the new item makes it the current layer for the handlers that call
        ' FN_NumCalqueSelectionne.
        ListBox1.SetSelected(Initialiser.nCalques, True)
        Application.DoEvents()
        Application.DoEvents()
        GroupBox2.Hide()
        GroupBox6.Show()
        PictureBox1.Enabled = True
        Application.DoEvents()
        Enregistrer.EnregistrerDigitalisation()
        GestionCalques.GererBoutonsCalques()
        GestionAffichage.GestionBarreOutils()

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        ' Cancelling resets the creation panel to its default type and an empty name.
        RadioButton1.Checked = True
        TextBox1.Text = ""
        GroupBox2.Hide()
        ' The layer panel comes back only if at least one layer exists.
        If ListBox1.Items.Count > 0 Then GroupBox6.Show()
        Application.DoEvents()
        GestionCalques.GererBoutonsCalques()
        GestionAffichage.GestionBarreOutils()


    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

        ' The same value 2 that Button60 uses to cancel the wait on ControleBouton7.
        Initialiser.ControleBouton7 = 2
        Label7.Show()
        Application.DoEvents()

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Operations.ErreurIdenControlesCreation()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        GestionAffichage.DessinerFond()
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' The form is maximised before LireFichierAI runs, and the panels are shown and drawn only
        ' after the file has been read.
        Initialiser.Fform1.WindowState = FormWindowState.Maximized
        PanelBoutons.Show()
        GroupBox7.Hide()
        Application.DoEvents()
        LireAI.LireFichierAI()
        Panel1.Show()
        Panel1.Refresh()
        GroupBox1.Show()
        GroupBox1.Refresh()
        Application.DoEvents()
        GestionAffichage.DessinerFond()
        GestionAffichage.GestionBarreOutils()
        GestionCalques.GererBoutonsCalques()
    End Sub

    ''' <summary>
    ''' End stops the program at once, without the Quitter call that Button13 makes first.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        End
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click

        ' The taller GroupBox4 makes room for Panel7; Button48 sets it back to 192.
        GroupBox4.Height = 260
        GroupBox6.Hide()
        ' CheckBox9, which Button47 reads to collect outer contour points, is offered and
        ' pre-checked only when the selected layer's type is ".S".
        If GestionCalques.FN_TypeCalqueSelectionne(GestionCalques.FN_NumCalqueSelectionne()) = ".S" Then
            CheckBox9.Checked = True
            CheckBox9.Show()
        Else
            CheckBox9.Hide()
        End If
        Panel7.Top = 130
        Panel7.Left = Button2.Left
        Panel7.Show()
        Application.DoEvents()


    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' The button state variables are reset before each export; Button31, Button32 and Button33
        ' do the same.
        GestionAffichage.ReInitialiserVarBoutons()
        Enregistrer.ExporterPhilcarto()
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Quitter()
        End
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click

        ' Undo works only while YaUndo is set; Button3, Button23 and Button35 clear it or hide
        ' Button14.
        If Initialiser.YaUndo = False Then Exit Sub
        GestionCalques.CopierDepuisUndo()
        GestionAffichage.GestionBarreOutils()
        ' PtAnte.X is reset to 0 after the restore.
        Initialiser.PtAnte.X = 0


    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click

        ' ModifIdenEncours is cleared when the panels return, before the background is redrawn.
        Initialiser.ModifIdenEncours = 0
        GroupBox4.Show()
        GroupBox5.Show()
        GroupBox6.Show()
        GroupBox8.Hide()
        Application.DoEvents()
        GestionAffichage.DessinerFond()

    End Sub

    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Operations.ErreurIdenControlesModification()
    End Sub

    Private Sub Button17_Click_1(sender As Object, e As EventArgs) Handles Button17.Click
        GroupBox10.Hide()
        ' The search button gets its normal colour back when the search panel closes.
        BtnSearch.ForeColor = Color.LightBlue
        PanelBoutons.Show()
        GroupBox6.Text = GestionAffichage.RechercheResource("T0094")
        Application.DoEvents()
    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ' The dialog result is not checked, so the background is redrawn whether or not a colour
        ' was chosen.
        ColorDialog1.ShowDialog()
        GestionAffichage.DessinerFond()
    End Sub

    ''' <summary>
    ''' One handler serves both Button19 and Button21, and each sets ControleBouton7 to 1.
    ''' </summary>
    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click, Button21.Click
        Initialiser.ControleBouton7 = 1
    End Sub


    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' The background is drawn before the selection runs, not after.
        GestionAffichage.DessinerFond()
        Operations.SelectionSurIdentifiant()
    End Sub

    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        Dim NumCalque As Long
        NumCalque = GestionCalques.FN_NumCalqueSelectionne()
        ' The two beeps differ: this one means no layer is selected, the next one means the
        ' selected layer has no polygons.
        If NumCalque < 0 Then Beep() : Exit Sub
        GroupBox22.Hide()
        GroupBox23.Hide()
        Application.DoEvents()
        ' CalqueEnCours takes the selected layer's entry from TabCalques, and
        ' AjouterCalqueCentroide works from it.
        Initialiser.CalqueEnCours = Initialiser.TabCalques(NumCalque)
        If Initialiser.CalqueEnCours.nPolygones < 1 Then Beep() : Exit Sub
        GestionCalques.AjouterCalqueCentroide()
        ' After centroids are added, the undo copy is refreshed.
        GestionCalques.CopierVersUndo()
    End Sub

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click

        If GestionCalques.FN_NumCalqueSelectionne() < 0 Then Beep() : Exit Sub
        GroupBox22.Hide()
        GroupBox23.Hide()
        Application.DoEvents()
        GroupBox6.Hide()
        Application.DoEvents()
        GestionAffichage.ReInitialiserVarBoutons()
        ' Undo is dropped before a rename starts, and Button14 is hidden to match.
        Initialiser.YaUndo = False
        Button14.Hide()
        GroupBox12.Show()
        GroupBox12.Left = 8
        Application.DoEvents()
        GestionCalques.GererBoutonsCalques()
        ' The rename box is filled with the current name of the selected layer, ready to edit.
        TextBox5.Text = ListBox1.SelectedItem
        TextBox5.Focus()
        Application.DoEvents()

    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        ' Button24 cancels the rename, and Button25 below confirms it by calling ChangerNomCalque
        ' once the panels are back.
        GroupBox12.Hide()
        GroupBox6.Show()
        Application.DoEvents()
        GestionCalques.GererBoutonsCalques()
        GestionAffichage.GestionBarreOutils()
    End Sub

    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        GroupBox12.Hide()
        GroupBox6.Show()
        Application.DoEvents()
        GestionCalques.GererBoutonsCalques()
        GestionAffichage.GestionBarreOutils()
        GestionCalques.ChangerNomCalque()
    End Sub

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        ' Button71 runs first, and ControleBouton7 is set to 1 only if ListBox3 then holds at
        ' least one item; an empty list just beeps.
        Button71.PerformClick()
        Application.DoEvents()
        If ListBox3.Items.Count <= 0 Then Beep() : Exit Sub
        Initialiser.ControleBouton7 = 1
    End Sub


    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        Initialiser.Fform1.Button71.PerformClick()
        Application.DoEvents()
        ' The value 2 is set before GroupBox13's lists and grid are cleared.
        Initialiser.ControleBouton7 = 2
        GroupBox13.Hide()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()
        GroupBox13.Hide()
        ListBox2.Items.Clear()
        ListBox3.Items.Clear()
        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()
        Application.DoEvents()
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        ImporterSHP.ModifierPrefixSequence()
    End Sub

    Private Sub Button29_Click_1(sender As Object, e As EventArgs) Handles Button29.Click
        Initialiser.ControleBouton7 = 1
    End Sub

    Private Sub Button30_Click_1(sender As Object, e As EventArgs) Handles Button30.Click
        ' Both boxes are enabled together, and input starts in TextBox7.
        TextBox7.Enabled = True
        TextBox8.Enabled = True
        TextBox7.Focus()
    End Sub

    Private Sub Button31_Click_1(sender As Object, e As EventArgs) Handles Button31.Click
        GestionAffichage.ReInitialiserVarBoutons()
        Enregistrer.ExporterSHP()
    End Sub

    Private Sub Button32_Click(sender As Object, e As EventArgs) Handles Button32.Click
        GestionAffichage.ReInitialiserVarBoutons()
        Enregistrer.ExporterMIF()
    End Sub

    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        GestionAffichage.ReInitialiserVarBoutons()
        Enregistrer.ExporterTEXTE()
    End Sub

    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click
        If GestionCalques.FN_NumCalqueSelectionne() < 0 Then Beep() : Exit Sub
        GroupBox22.Hide()
        GroupBox23.Hide()
        Application.DoEvents()
        GroupBox4.Hide()
        GroupBox5.Hide()
        GroupBox6.Hide()
        Application.DoEvents()
        GroupBox14.Top = GroupBox2.Top
        GroupBox14.Left = GroupBox2.Left
        GroupBox14.Show()
        GroupBox14.Focus()
        Application.DoEvents()

    End Sub

    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click
        Button35.Hide()
        Button61.Hide()
        Panel6.Hide()
        GroupBox14.Hide()
        Application.DoEvents()
        ' The status label gets a resource text followed by the start time in long time format.
        Label36.Text = GestionAffichage.RechercheResource("T0260") & Format(Now, "T")
        Application.DoEvents()
        ' DefinirRegionAgregation runs while Button35, Button61, Panel6 and GroupBox14 are hidden,
        ' so none of them can be used mid-run; Button46 shows Button35 and Button61 again after
        ' clicking this one in code.
        AgregerPolys.DefinirRegionAgregation()
        GestionCalques.CopierVersUndo()
        Button14.Hide()
        Application.DoEvents()
        GroupBox4.Show()
        GroupBox5.Show()
        GroupBox6.Show()
        Application.DoEvents()
        ' With RadioButton28 chosen, YaFichierRegroupement is cleared once the region is built.
        If RadioButton28.Checked = True Then Initialiser.YaFichierRegroupement = False
        Panel6.Show()
        Application.DoEvents()
    End Sub

    Private Sub Button36_Click(sender As Object, e As EventArgs) Handles Button36.Click

        GroupBox22.Hide()
        GroupBox23.Hide()
        ' GroupBox22 opens 13 pixels below Button41.
        GroupBox22.Location = Button41.Location
        GroupBox22.Top += 13
        Application.DoEvents()
        ' The RadioButton27 caption and the presence of RadioButton19 depend on whether a grouping
        ' file name is already known; when one is, RadioButton19 is shown and pre-selected.
        If FichierRegroupement = "" Then RadioButton27.Text = GestionAffichage.RechercheResource("T0264") : Application.DoEvents() Else RadioButton27.Text = GestionAffichage.RechercheResource("T0252") : Application.DoEvents()
        RadioButton28.Text = GestionAffichage.RechercheResource("T0253")
        RadioButton19.Text = GestionAffichage.RechercheResource("T0262")
        Label26.Text = GestionAffichage.RechercheResource("T0254")
        Application.DoEvents()
        If FichierRegroupement = "" Then RadioButton19.Hide()
        If FichierRegroupement <> "" Then RadioButton19.Show() : RadioButton19.Checked = True
        ' The panel opens only when a layer is selected in ListBox1; otherwise it stays hidden and
        ' the handler beeps.
        If ListBox1.SelectedItems.Count > 0 Then GroupBox22.Show() : Application.DoEvents() : Exit Sub
        GroupBox22.Hide()
        Application.DoEvents()
        Beep()

    End Sub

    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button37.Click
        Initialiser.ControleBouton7 = 1
    End Sub

    Private Sub Button38_Click(sender As Object, e As EventArgs) Handles Button38.Click

        GroupBox22.Hide()
        GroupBox23.Hide()
        Application.DoEvents()
        GroupBox5.Hide()
        GroupBox6.Hide()
        GroupBox3.Hide()
        GroupBox20.Hide()
        Application.DoEvents()
        ' Every type option is cleared, and each one whose layer count nCalquesS, nCalquesL or
        ' nCalquesP is zero or less is hidden.
        RadioButton24.Checked = False
        If nCalquesS <= 0 Then RadioButton24.Hide()
        RadioButton25.Checked = False
        If nCalquesL <= 0 Then RadioButton25.Hide()
        RadioButton26.Checked = False
        If nCalquesP <= 0 Then RadioButton26.Hide()
        Label5.Hide()
        ListBox5.Hide()
        ListBox5.Items.Clear()
        GroupBox20.Hide()
        TextBox9.Text = ""
        Application.DoEvents()
        ' GroupBox19 takes the place of the GroupBox6 it replaces.
        GroupBox19.Top = GroupBox6.Top
        GroupBox19.Left = GroupBox6.Left
        GroupBox19.Show()
        Application.DoEvents()
    End Sub

    Private Sub Button39_Click(sender As Object, e As EventArgs) Handles Button39.Click
        GroupBox4.Show()
        GroupBox5.Show()
        GroupBox6.Show()
        GroupBox19.Hide()
        Application.DoEvents()
        GestionAffichage.DessinerFond()
    End Sub

    Private Sub Button40_Click(sender As Object, e As EventArgs) Handles Button40.Click
        GestionCalques.FusionnerCalques()
    End Sub

    Private Sub Button42_Click(sender As Object, e As EventArgs) Handles Button42.Click

        GroupBox22.Hide()
        GroupBox23.Hide()
        Application.DoEvents()
        ' Both names are emptied so Button43 starts over at its first step, choosing the polygon
        ' layer.
        Initialiser.NomCalquePolys = ""
        Initialiser.NomcalquePoints = ""
        Operations.ListerCalques_S_PtInPoly()

    End Sub

    Private Sub Button43_Click(sender As Object, e As EventArgs) Handles Button43.Click

        ' Button43 is a two-step picker on ListBox6: the first empty name takes the polygon layer
        ' and lists point layers, and the second takes the point layer and records the result.
        If Initialiser.NomCalquePolys = "" Then
            Initialiser.NomCalquePolys = ListBox6.SelectedItem
            If Initialiser.NomCalquePolys <> "" Then Operations.ListerCalques_P_PtInPoly()
        End If
        ' This test runs in the same click as the one above, so the second step waits for another
        ' click only if ListBox6.SelectedItem is then Nothing or empty. In VB, Nothing compares
        ' equal to "".
        If Initialiser.NomcalquePoints = "" Then
            Initialiser.NomcalquePoints = ListBox6.SelectedItem
            If Initialiser.NomcalquePoints <> "" Then Operations.EnregistrerPtInPoly()
        End If

    End Sub

    Private Sub Button44_Click(sender As Object, e As EventArgs) Handles Button44.Click
        GroupBox4.Show()
        GroupBox5.Show()
        GroupBox6.Show()
        GroupBox21.Hide()
        Application.DoEvents()

    End Sub

    Private Sub Button45_Click(sender As Object, e As EventArgs) Handles Button45.Click
        GroupBox22.Hide()
        Application.DoEvents()
        ' RadioButton27 and RadioButton19 read the grouping data from a file, and RadioButton28
        ' asks for the codes in a dialog; either way GroupBox14 opens only if YaRegroupement comes
        ' back True.
        If RadioButton27.Checked = True Or RadioButton19.Checked = True Then AgregerPolys.LireDonneesAgregation()
        If RadioButton28.Checked = True Then AgregerPolys.AfficherDialogueCodesRegroupements()
        If Initialiser.YaRegroupement = True Then
            GroupBox4.Hide()
            GroupBox5.Hide()
            GroupBox6.Hide()
            GroupBox18.Hide()
            Application.DoEvents()
            GroupBox14.Top = GroupBox2.Top
            GroupBox14.Left = GroupBox2.Left
            GroupBox14.Show()
            GroupBox14.Focus()
            Application.DoEvents()
        End If

    End Sub


    Private Sub Button45_MouseDown(sender As Object, e As MouseEventArgs) Handles Button45.MouseDown
        Initialiser.YaNouveauFichierRegroupement = False
        ' MouseDown fires before Click, so the flag set here is already known when Button45_Click
        ' runs. The test is an exact match, so Ctrl with Shift or Alt does not set it.
        If ModifierKeys = Keys.Control Then
            Initialiser.YaNouveauFichierRegroupement = True
            Beep()
        End If

    End Sub

    Private Sub Button46_Click(sender As Object, e As EventArgs) Handles Button46.Click

        GroupBox23.Hide()
        Application.DoEvents()
        ' The envelope panel opens only if creating the grouping file left YaRegroupement True.
        AgregerPolys.CréerFichierAgrégation()
        If Initialiser.YaRegroupement = True Then
            GroupBox4.Hide()
            GroupBox5.Hide()
            GroupBox6.Hide()
            GroupBox14.Top = GroupBox2.Top
            GroupBox14.Left = GroupBox2.Left
            GroupBox14.Show()
            GroupBox14.Focus()
            Application.DoEvents()
            ' With RadioButton28, Button35 is clicked in code at once, and the controls that
            ' Button35 hides are shown again afterwards.
            If RadioButton28.Checked = True Then
                Panel6.Hide()
                Application.DoEvents()
                GroupBox18.Hide()
                Application.DoEvents()
                Button35.PerformClick()
                Application.DoEvents()
                GroupBox14.Hide()
                Application.DoEvents()
                Panel6.Show()
                Application.DoEvents()
                Button35.Show()
                Application.DoEvents()
                Button61.Show()
                Application.DoEvents()
            End If
        End If

    End Sub

    Private Sub Button47_Click(sender As Object, e As EventArgs) Handles Button47.Click
        Dim Msg As String
        ' The layer's name, index and type are read from the ListBox1 selection before anything
        ' else runs.
        NomCalqueAGeneraliser = Initialiser.Fform1.ListBox1.SelectedItem
        NumCalqueAGeneraliser = Initialiser.Fform1.ListBox1.SelectedIndex
        TypeCalqueAGeneraliser = GestionCalques.FN_TypeCalqueSelectionne(NumCalqueAGeneraliser)
        Panel7.Hide()
        Application.DoEvents()
        ' When CheckBox9 is checked, the outer contour points are collected first, with a timed
        ' status message; otherwise the list left from an earlier run is cleared.
        If Initialiser.Fform1.CheckBox9.Checked = True Then
            Msg = GestionAffichage.RechercheResource("T0373")
            Msg = Msg & GestionAffichage.RechercheResource("T0261")
            Msg = Msg & " " & Now.ToString("HH:mm:ss")
            Initialiser.Fform1.Label23.Text = Msg
            Initialiser.Fform1.GroupBox17.Show()
            Application.DoEvents()
            ListePointsContoursExterieurs()
        Else
            Initialiser.PointsContoursExterieurs.Clear()
        End If
        ' With no layer selected, a warning is shown and the panels are closed before leaving.
        If GestionCalques.FN_NumCalqueSelectionne() = -1 Then Msg = GestionAffichage.RechercheResource("T0341") & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0334") : MsgBox(Msg, MsgBoxStyle.Exclamation, "Lanlero") : GroupBox6.Hide() : Application.DoEvents() : Initialiser.Fform1.GroupBox17.Hide() : Application.DoEvents() : Exit Sub


        Form2.RichTextBox1.Clear()
        ' RadioButton29 generalises one layer with an empty NomPremierCalque. Otherwise the
        ' selected layer's name is passed on to the multi-layer run.
        If Initialiser.Fform1.RadioButton29.Checked Then
            NomPremierCalque = ""
            Generaliser()
        Else
            NomPremierCalque = ListBox1.SelectedItem.ToString
            GeneraliserCalqueMultiple()
        End If
        Initialiser.Fform1.GroupBox17.Hide()
        Application.DoEvents()
        GroupBox6.Show()
        Application.DoEvents()

    End Sub

    Private Sub Button48_Click(sender As Object, e As EventArgs) Handles Button48.Click
        ' This undoes the height that Button11 gave GroupBox4.
        GroupBox4.Height = 192
        GroupBox6.Show()
        Application.DoEvents()
        Panel7.Hide()


    End Sub

    Private Sub Button49_Click(sender As Object, e As EventArgs) Handles Button49.Click
        ColorDialog2.ShowDialog()
        ' The neutral brush and pen share one colour. If the dialog is cancelled,
        ' ColorDialog2.Color keeps its previous value, and that value is applied again.
        Initialiser.PinceauNeutre.Color = ColorDialog2.Color
        Initialiser.PlumeNeutre.Color = ColorDialog2.Color
        GestionAffichage.DessinerFond()
    End Sub

    ''' <summary>
    ''' Button57 sits above the layer names: one message per layer with its number of points.
    ''' </summary>
    Private Sub Button57_Click(sender As Object, e As EventArgs) Handles Button57.Click
        GestionCalques.AfficherNombreElementsCalques()
    End Sub

    ''' <summary>
    ''' Button59 sits above the check boxes: it checks them all, for instance after a
    ''' generalisation has unchecked every layer but the new one.
    ''' </summary>
    Private Sub Button59_Click(sender As Object, e As EventArgs) Handles Button59.Click
        For i As Integer = 0 To CheckedListBox2.Items.Count - 1
            CheckedListBox2.SetItemChecked(i, True)
        Next
        ' The redraw shows the layers that have just been checked.
        GestionAffichage.DessinerFond()
    End Sub

    ''' <summary>
    ''' ControleBouton7 = 2 ends the wait of AfficherListeVariablesIdentification with no column
    ''' chosen.
    ''' </summary>
    Private Sub Button60_Click(sender As Object, e As EventArgs) Handles Button60.Click
        Initialiser.ControleBouton7 = 2
        GroupBox4.Show()
        GroupBox5.Show()
        GroupBox6.Show()
        GroupBox18.Hide()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The grouping read before this panel opened is dropped with it, so the next envelope is a
    ''' plain one.
    ''' </summary>
    Private Sub Button61_Click(sender As Object, e As EventArgs) Handles Button61.Click
        Initialiser.YaRegroupement = False
        GroupBox4.Show()
        GroupBox5.Show()
        GroupBox6.Show()
        GroupBox14.Hide()
        Application.DoEvents()
    End Sub

    Private Sub Button62_Click(sender As Object, e As EventArgs) Handles Button62.Click
        GroupBox22.Hide()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Saves the digitisation, then copies it to the backup beside it (T0183), which Button9 refuses
    ''' to open under that name.
    ''' </summary>
    Private Sub Button52_Click(sender As Object, e As EventArgs) Handles Button52.Click
        Enregistrer.EnregistrerDigitalisation()
        Initialiser.Sauvegarde = System.IO.Path.GetDirectoryName(Initialiser.FichierAIDigit) & RechercheResource("T0183")
        ' The third argument, True, overwrites any earlier backup of the same name.
        System.IO.File.Copy(Initialiser.FichierAIDigit, Initialiser.Sauvegarde, True)
    End Sub

End Class
