' Event handlers for a partial form: list boxes and radio buttons that show or hide controls,
' refill the layer list or set preset values; the mouse-down handler of PictureBox1; and printing
' of the drawing. The mouse-down handler dispatches each click by mode flags: geo-referencing
' first, then point alignment, then right-button panning, then the digitizing edits. Several edits
' span more than one click and keep their progress in shared fields between clicks:
' YaModifierPoint goes 1→2→1, YaAjouterPoints goes 1→2→3→1, and ListeCopieSegment grows to index
' 3. PtEnCours (display position) and PtEnregistre (image position) carry the clicked point into
' the editing routines.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MathNet.Numerics

Partial Public Class Form1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' SelectedIndex is -1 when nothing is selected, hence the guard. Button26's visibility is tested
  ''' after the removal, so removing the last entry hides it.
  ''' </summary>
  Private Sub ListBox3_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListBox3.MouseDoubleClick
    Dim index As Long
    index = ListBox3.SelectedIndex
    If index > -1L Then
      ListBox3.Items.RemoveAt(index)
    End If
    If ListBox3.Items.Count <= 0 Then
      Button26.Hide()
    Else
      Button26.Show()
    End If
  End Sub

  Private Sub ListBox4_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox4.DoubleClick
    ' The double-click only sets ControleBouton7 to 1; nothing else happens here.
    ControleBouton7 = 1
  End Sub

  Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
    ' GroupBox20 stays visible only while at least one entry is selected. DoEvents lets the change
    ' repaint before the handler returns.
    If ListBox5.SelectedItems.Count > 0 Then
      GroupBox20.Show()
    Else
      GroupBox20.Hide()
    End If
    Application.DoEvents()
  End Sub



  ''' <summary>
  ''' CheckedChanged fires both when a button becomes checked and when it becomes unchecked, and
  ''' these three handlers do not test Checked. When one button replaces another, the control's
  ''' visibility is therefore set by whichever handler runs last. Buttons 4/9 and 5/8 hide
  ''' NumericUpDown1 and Label12; buttons 6/7 show them.
  ''' </summary>
  Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged, RadioButton9.CheckedChanged
    NumericUpDown1.Hide()
    Label12.Hide()
  End Sub

  Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged, RadioButton8.CheckedChanged
    NumericUpDown1.Hide()
    Label12.Hide()
  End Sub

  Private Sub RadioButton6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged, RadioButton7.CheckedChanged
    NumericUpDown1.Show()
    Label12.Show()
  End Sub

  Private Sub RadioButton10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.Click
    TextBox4.Focus()
  End Sub

  ''' <summary>
  ''' RadioButton15 is also handled on CheckedChanged below, so one click on it can move the focus
  ''' to TextBox4 twice.
  ''' </summary>
  Private Sub RadioButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.Click, RadioButton15.Click
    TextBox4.Focus()
  End Sub

  Private Sub RadioButton12_Click(sender As Object, e As EventArgs) Handles RadioButton12.Click
    TextBox4.Focus()
  End Sub

  Private Sub RadioButton15_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton15.CheckedChanged
    TextBox4.Focus()
  End Sub


  Private Sub RadioButton24_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton24.CheckedChanged
    ' The list, GroupBox20 and TextBox9 are cleared whether the button was checked or unchecked.
    ' Only the newly checked button refills the list through ListerCalquesAFusionner, and DoEvents
    ' shows the emptied list before that call.
    ListBox5.Items.Clear()
    GroupBox20.Hide()
    TextBox9.Text = ""
    Application.DoEvents()
    If RadioButton24.Checked Then
      ListerCalquesAFusionner()
    End If
    Label5.Show()
    ListBox5.Show()
  End Sub

  Private Sub RadioButton25_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton25.CheckedChanged
    ' Same sequence as RadioButton24, for its own button.
    ListBox5.Items.Clear()
    GroupBox20.Hide()
    TextBox9.Text = ""
    Application.DoEvents()
    If RadioButton25.Checked Then
      ListerCalquesAFusionner()
    End If
    Label5.Show()
    ListBox5.Show()
  End Sub

  Private Sub RadioButton26_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton26.CheckedChanged
    ' Same sequence as RadioButton24, for its own button.
    ListBox5.Items.Clear()
    GroupBox20.Hide()
    TextBox9.Text = ""
    Application.DoEvents()
    If RadioButton26.Checked Then
      ListerCalquesAFusionner()
    End If
    Label5.Show()
    ListBox5.Show()
  End Sub

  Private Sub RadioButton29_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton29.CheckedChanged
    Try
      ' RadioButton29 hides Panel8 and RadioButton30 shows it. Any exception is swallowed.
      If Me.RadioButton29.Checked Then Me.Panel8.Hide() : Application.DoEvents()
    Catch ex As Exception
    End Try
  End Sub

  Private Sub RadioButton30_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton30.CheckedChanged
    Try
      If Me.RadioButton30.Checked Then Me.Panel8.Show() : Application.DoEvents()
    Catch ex As Exception
    End Try
  End Sub

  Private Sub RadioButton34_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton34.CheckedChanged
    ' Preset values 20, 20, 50 and 10; RadioButton35 sets 30, 30, 80 and 10. They are also applied
    ' when the button is unchecked. Each value must lie within that control's Minimum..Maximum, or
    ' setting Value throws.
    NumericUpDown3.Value = 20
    NumericUpDown4.Value = 20
    NumericUpDown5.Value = 50
    NumericUpDown6.Value = 10
  End Sub

  Private Sub RadioButton35_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton35.CheckedChanged
    NumericUpDown3.Value = 30
    NumericUpDown4.Value = 30
    NumericUpDown5.Value = 80
    NumericUpDown6.Value = 10
  End Sub

  Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
    ' The branch order sets the priority: geo-referencing takes every click, then a left click in
    ' alignment mode, then a right click when no polygon is open. Only after these do the
    ' digitizing edits run.
    Dim YaPoint As Boolean
    ' Traitement des événements souris et saisie de données
    ' ========== GÉORÉFÉRENCEMENT ==========
    If YaGeoreferencement Then
      ' Any exception while geo-referencing ends the click with its message.
      Try
        PtEnCours = e.Location
        ' PtEnregistre is reset to (0,0) before the search, so what is compared afterwards comes
        ' from this click.
        PtEnregistre = New System.Drawing.PointF(0, 0)
        CapturerPoint(ListBox1.SelectedIndex, YaPoint)  ' On cherche à voir s'il y a un point de couleur proche
        If YaPoint = True Then
          ' The comparison is an equality, so it matches Control held alone; Ctrl+Shift does not
          ' match. The point is not deleted but shifted by -999999 on both axes, in the text and
          ' in GeoRefCoord alike.
          If (ModifierKeys = Keys.Control) Then
            ' Example: the point (120.5, 48.25) becomes "-999878.5<tab>-999950.75". CStr formats
            ' with the current culture's decimal separator.
            Dim MonNew As String = CStr(PtEnregistre.X - 999999) + vbTab + CStr(PtEnregistre.Y - 999999)
            Dim MonOld As String = CStr(PtEnregistre.X) + vbTab + CStr(PtEnregistre.Y)
            ' The old pair is changed only where it fills a row's Xdigit and Ydigit columns, in
            ' every such row, so a pair whose text lies inside another row's values stays.
            TexteGeoReferencement = System.Text.RegularExpressions.Regex.Replace(TexteGeoReferencement, "(?m)^([^\t\r\n]*\t)" & System.Text.RegularExpressions.Regex.Escape(MonOld) & "\t", "${1}" & MonNew & vbTab)
            ' Both sides are truncated to three decimals so that small float differences still
            ' match. For example, 120.50049 and 120.5003 both become 120.5. Only the first
            ' matching row is shifted, because of Exit For.
            For i = 1 To nGeoRefCoord
              Dim XX As Double = Math.Truncate(PtEnregistre.X * 1000) / 1000
              Dim YY As Double = Math.Truncate(PtEnregistre.Y * 1000) / 1000
              Dim xg As Double = Math.Truncate(GeoRefCoord(1, i) * 1000) / 1000
              Dim yg As Double = Math.Truncate(GeoRefCoord(2, i) * 1000) / 1000
              If xg = XX And yg = YY Then
                GeoRefCoord(1, i) -= 999999
                GeoRefCoord(2, i) -= 999999
                Beep()
                AfficherPointsGeoRef()
                Exit For
              End If
            Next i
            ' PerformClick raises Click only when the button can be selected, which needs it
            ' visible. The save button is therefore shown just around the call.
            Dialog1.Enregistrer_Button.Show()
            Dialog1.Enregistrer_Button.PerformClick()
            Dialog1.Enregistrer_Button.Hide()
          Else   ' Le point rouge est trouvé
            Dim TexteIden As String  ' Pour extraire les informations de l'iden
            Dim nbCalquesTotal, nCalque, nPoly, PosTiret As Long
            ' With no layers the click ends silently, without the dialog.
            nbCalquesTotal = FN_NbCalquesTotal() : If nbCalquesTotal = 0 Then Exit Sub
            For nCalque = 0 To nbCalquesTotal - 1
              CalqueEnCours = TabCalques(nCalque)
              nPoly = CalqueEnCours.nPolygones
              ' A layer with no polygons is skipped and the search goes on with the next one.
              If nPoly <= 0 Then Continue For
              'On cherche les coordonnées de ce point
              For nPoly = 1 To CalqueEnCours.nPolygones
                With CalqueEnCours.FondPolygone(nPoly)
                  If Not .Inactif Then
                    If .nPointsPoly >= 1 Then
                      For PointSuivant = 1 To .nPointsPoly
                        ' The comparison is an exact PointF equality with no tolerance. Layers and
                        ' polygons are searched in order, and the first active polygon with an
                        ' equal vertex wins.
                        If PtEnregistre = .Coord(PointSuivant) Then
                          TexteIden = .Iden
                          ' The identifier is cut at its first hyphen: "A12-3" shows as "A12".
                          ' Without a hyphen it is kept whole.
                          PosTiret = InStr(1, TexteIden, "-")
                          If PosTiret > 0 Then TexteIden = Mid$(TexteIden, 1, PosTiret - 1)
                          Dialog1.Label1.Text = "IDEN = " + TexteIden

                          Dialog1.Label2.Text = "X = " + CStr(.Coord(PointSuivant).X)
                          XGeo = CStr(.Coord(PointSuivant).X)

                          Dialog1.Label3.Text = "Y = " + CStr(.Coord(PointSuivant).Y)
                          YGeo = CStr(.Coord(PointSuivant).Y)

                          Dialog1.Label1.Show()
                          Dialog1.Label2.Show()
                          Dialog1.Label3.Show()
                          ' GeoRefCoord rows 1 and 2 hold the digitized X and Y; rows 3 and 4 hold
                          ' the geographic values shown in the text boxes. Matching here compares
                          ' ToString text, not the truncated values used for Ctrl-click. If no row
                          ' matches, the boxes get the placeholders "XGéo" and "YGéo" instead.
                          For i = 1 To nGeoRefCoord
                            If GeoRefCoord(1, i).ToString = .Coord(PointSuivant).X.ToString And GeoRefCoord(2, i).ToString = .Coord(PointSuivant).Y.ToString Then
                              Dialog1.TextBox1.Text = GeoRefCoord(3, i)
                              Dialog1.TextBox2.Text = GeoRefCoord(4, i)
                              GoTo suite
                            End If
                          Next i
                          Dialog1.TextBox1.Text = "XGéo"
                          Dialog1.TextBox2.Text = "YGéo"
suite:
                          Dialog1.TextBox1.Show()
                          Dialog1.TextBox2.Show()
                          Dialog1.CollerGeo_Button.Show()
                          ' Longitude and Latitude are emptied before the dialog opens. Show is
                          ' modeless, so the handler returns at once and the dialog carries on by
                          ' itself. Exit Sub also stops the search, so a vertex shared by several
                          ' polygons is offered only once.
                          Longitude = ""
                          Latitude = ""
                          Dialog1.Annuler_Button.Show()
                          Application.DoEvents()
                          Dialog1.Show()
                          Dialog1.BringToFront()
                          Application.DoEvents()
                          Exit Sub
                        End If
                      Next PointSuivant
                    End If
                  End If
                End With
              Next nPoly
            Next nCalque
          End If
        End If
      Catch ex As Exception
        MsgBox(ex.Message, MsgBoxStyle.Critical, "Lanlero")
      End Try
      ' ========== ALIGNEMENT DE POINTS ==========
    ElseIf YaAlignerPoints AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
      Fform1.PictureBox1.Cursor = CurseurLasso
      Application.DoEvents()
      ' A left press starts a new lasso: the list is emptied, then seeded with the press position
      ' in display coordinates.
      ZoneAlignerPointsListe.Clear()
      Dim pts As New PointF
      pts.X = e.X
      pts.Y = e.Y
      ZoneAlignerPointsListe.Add(pts)
      Exit Sub
      ' ========== DÉPLACEMENT DE L'IMAGE ==========
    ElseIf e.Button = Windows.Forms.MouseButtons.Right And Not YaNouveauPolygone Then
      ' MousePosition is in screen coordinates, unlike e.Location, and is recorded as the start of
      ' the drag. While a polygon is open, a right click goes instead to the copy-arc branch
      ' below.
      PtDeplacerSouris = MousePosition
      PictureBox1.Cursor = Cursors.NoMove2D
      Application.DoEvents()
    Else
      PtEnCours.X = e.X
      PtEnCours.Y = e.Y
      ' PtEnregistre is the click in image coordinates. For example, a click at (300,150) with a
      ' factor of 1.5 gives (200,100). PtEnCours keeps the display position, which is what
      ' CapturerPointDansFond receives.
      PtEnregistre.X = PtEnCours.X / FacteurGrossissement
      PtEnregistre.Y = PtEnCours.Y / FacteurGrossissement
      Dim YaPointDansFond As Boolean = CapturerPointDansFond(PtEnCours)
      Dim Msg1, Msg2, TitrePoint As String
      Msg1 = RechercheResource("T0208") '"Impossible de trouver un point dans une couche de polygones !"
      Msg2 = RechercheResource("T0209") '"Pas de couche de polygones à mettre à jour. "
      TitrePoint = RechercheResource("T0210") '"Attention. Recommencez !"
      If YaNouveauPolygone AndAlso e.Button = MouseButtons.Right Then   ' COPY ARC
        If YaPointDansFond Then
          If YaPointDansFond = True Then  ' le point cliqué existe : on continue
            ' Index 0 stays unused after each ReDim(0), so captured points fill indexes 1, 2 and
            ' 3. The third captured point triggers RechercheSequencePoints and ends the copy.
            Dim x As Long = UBound(ListeCopieSegment)
            x += 1
            ReDim Preserve ListeCopieSegment(x)
            ListeCopieSegment(x) = PtEnCours
            MarquerPoint(PtEnCours, "violet")
            YaCopieArc = 1
            If x = 3 Then
              RechercheSequencePoints()
              YaCopieArc = 0
              Exit Sub
            End If
          End If
        Else
          ' A right click that misses every point discards the partial arc and clears YaCopieArc.
          MsgBox(Msg1 + vbCrLf + Msg2 + vbCrLf + TitrePoint, vbExclamation, "Lanlero")
          DessinerFond()
          ReDim ListeCopieSegment(0)
          YaCopieArc = 0
          Exit Sub
        End If
      Else
        Msg1 = (RechercheResource("T0211")) '"Sur le premier point de l'arc à copier !"
        Msg2 = RechercheResource("T0212") ' "Non valide pour copier plusieurs points."
        TitrePoint = RechercheResource("T0210")
        ' A left click while an arc is partly collected (UBound > 0) cancels it with a warning and
        ' does nothing else.
        If UBound(ListeCopieSegment) > 0 Then
          MsgBox(Msg1 + vbCrLf + Msg2 + vbCrLf + TitrePoint, vbExclamation, "Lanlero")
          DessinerFond()
          ReDim ListeCopieSegment(0)
          Exit Sub
        End If
        ' The remaining edits are tried in this order: identifier, element removal, point
        ' deletion, moving, adding, new polygon. Each branch that changes a layer calls
        ' CopierVersUndo first.
        If YaModifierIdentifiant = 1 Then
          CopierVersUndo()
          PtIdenAModifier = PtEnCours
          AfficherIdentifiantAModifier(FN_NumCalqueSelectionne(), PtIdenAModifier)
          Exit Sub
        ElseIf YaRetirerElement = 1 Then ' On RETIRE DES POINTS DU FOND
          CopierVersUndo()
          SupprimerElement(FN_NumCalqueSelectionne())
          DessinerFond()
          EnregistrerDigitalisation()
          GroupBox4.Show()
          GroupBox5.Show()
          Application.DoEvents()
          ' After the removal, the active polygons of CalqueEnCours are counted (PointSuivant
          ' serves as the polygon index). If none remain, removal mode ends and the editing
          ' buttons are hidden.
          Dim Compteur As Long = 0
          For PointSuivant = 1 To CalqueEnCours.nPolygones
            If CalqueEnCours.FondPolygone(PointSuivant).Inactif = False Then Compteur += 1
          Next
          If Compteur <= 0 Then
            YaRetirerElement = 0
            ReinitialiserBoutons()
            BtnStopDigit.Hide()
            BtnMovePt.Hide()
            BtnAddPt.Hide()
            BtnRemPt.Hide()
            BtnRemElem.Hide()
            BtnIdenElem.Hide()
            BtnSearch.Hide()
            BtnAlignerPoints.Hide()
            Application.DoEvents()
            Exit Sub
          End If
          ' ========== SUPPRESSION DE POINTS ==========
        Else
          Msg1 = RechercheResource("T0197")
          Msg2 = RechercheResource("T0213") ' "Annuler (ESCape) ou continuer."
          If YaSupprimerPoints = 1 Then
            If YaPointDansFond Then
              If YaPointDansFond = True Then   '====  On trouve le point
                CopierVersUndo()
                MarquerPoint(PtEnCours, "rouge")
                ' The image-space position is handed to SupprimerPointDansFond through
                ' Pt_a_Supprimer, then the layer is redrawn and saved.
                Pt_a_Supprimer = PtEnregistre
                SupprimerPointDansFond()
                DessinerFond()
                EnregistrerDigitalisation()
              End If
            Else
              Beep()
              Label7.ForeColor = Color.Pink
              Label7.Text = Msg1
              Label7.Show()
              Label7.Refresh()
              ' Sleep blocks the UI thread for 2 s, so the pink warning stays up before the yellow
              ' prompt replaces it.
              Thread.Sleep(2000)
              Label7.ForeColor = Color.Yellow
              Label7.Text = Msg2
              Label7.Show()
              Label7.Refresh()
              Application.DoEvents()
            End If
            '  ========== DÉPLACEMENT DE POINTS ==========
          Else                                               ' Si on peut déplacer un point
            Msg1 = RechercheResource("T0214") ' "Pointez avec la souris sur le point à déplacer."
            Msg2 = RechercheResource("T0215") ' "Maintenant sur l'emplacement d'arrivée."
            TitrePoint = RechercheResource("T0197") ' "Attention. Recommencez."
            ' Moving takes two clicks. State 1 must hit an existing point, which is stored in
            ' Pt_a_Deplacer. State 2 takes the click as the destination without testing
            ' YaPointDansFond, so it may land anywhere.
            Select Case YaModifierPoint
              Case 1                                           ' Déplacement
                If YaPointDansFond Then
                  If YaPointDansFond = True Then  '====  On trouve le point
                    GroupBox4.Hide()
                    GroupBox5.Hide()
                    Application.DoEvents()
                    MarquerPoint(PtEnCours, "rouge")
                    Pt_a_Deplacer = PtEnregistre
                    YaModifierPoint = 2     ' Passage à la position d'arrivée
                    Label7.ForeColor = Color.Yellow
                    Label7.Text = Msg2
                    Label7.Show()
                    Label7.Refresh()
                    Application.DoEvents()
                  End If
                Else
                  ' After a miss the warning stays 4 s and the mode remains at 1, waiting for a
                  ' new selection.
                  Beep()
                  Label7.ForeColor = Color.Pink
                  Label7.Text = TitrePoint
                  Label7.Show()
                  Label7.Refresh()
                  Thread.Sleep(4000)
                  YaModifierPoint = 1
                  Label7.ForeColor = Color.Yellow
                  Label7.Text = Msg1
                  Label7.Show()
                  Label7.Refresh()
                  Application.DoEvents()
                End If
              Case 2                                           ' Puis validation
                CopierVersUndo()
                ' The destination is the PtEnregistre of this second click, computed above.
                DeplacerPointDansFond()
                DessinerFond()
                EnregistrerDigitalisation()
                YaModifierPoint = 1   ' Retour à 1
                GroupBox4.Show()
                GroupBox5.Show()
                Application.DoEvents()
                Label7.ForeColor = Color.Yellow
                Label7.Text = Msg1
                Label7.Show()
                Label7.Refresh()
                Application.DoEvents()
                Exit Sub
            End Select
            ' ========== AJOUT DE POINTS ==========
            Msg1 = RechercheResource("T0216") '"Pointez sur un trait ou en dehors pour arrêter."
            Msg2 = RechercheResource("T0217")
            TitrePoint = RechercheResource("T0197") '"Attention. Recommencez "
            Dim MajPoint As String = RechercheResource("T0218")
            ' Adding takes three clicks. Two existing points (Pt_Pour_Ajouter1 and 2) select the
            ' segment, and the third click, which need not hit a point, gives the new point's
            ' position. A miss returns to state 1.
            Select Case YaAjouterPoints
              Case 1
                If YaPointDansFond Then
                  If YaPointDansFond = True Then
                    PtDeplacerSouris = New System.Drawing.PointF(0, 0)
                    GroupBox4.Hide()
                    GroupBox5.Hide()
                    Application.DoEvents()
                    MarquerPoint(PtEnCours, "rouge")
                    Pt_Pour_Ajouter1 = PtEnregistre
                    YaAjouterPoints = 2
                    Label7.ForeColor = Color.Yellow
                    Label7.Text = MajPoint
                    Label7.Show()
                    Label7.Refresh()
                    Application.DoEvents()
                    Exit Sub
                  End If
                Else
                  Beep()
                  Label7.ForeColor = Color.Pink
                  Label7.Text = TitrePoint
                  Label7.Refresh()
                  Label7.Show()                '"Attention. Recommencez "
                  YaAjouterPoints = 1
                  Thread.Sleep(2000)
                  Label7.ForeColor = Color.Yellow
                  Label7.Text = Msg1
                  Label7.Show()
                  Label7.Refresh()
                  Application.DoEvents()
                  Exit Sub
                End If
              Case 2
                If YaPointDansFond Then
                  If YaPointDansFond = True Then
                    MarquerPoint(PtEnCours, "rouge")
                    Pt_Pour_Ajouter2 = PtEnregistre
                    YaAjouterPoints = 3
                    Label7.ForeColor = Color.Yellow
                    Label7.Text = Msg2
                    Label7.Show()
                    Label7.Refresh()
                    Application.DoEvents()
                    Exit Sub
                  End If
                Else
                  Beep()
                  GroupBox4.Show()
                  GroupBox5.Show()
                  Application.DoEvents()
                  Label7.ForeColor = Color.Pink
                  Label7.Text = TitrePoint
                  Label7.Show()
                  Label7.Refresh()
                  YaAjouterPoints = 1
                  ' This redraw clears the red mark left by the first point when the second click
                  ' misses.
                  DessinerFond()
                  Thread.Sleep(2000)
                  Label7.ForeColor = Color.Yellow
                  Label7.Text = Msg1
                  Label7.Show()
                  Label7.Refresh()
                  Application.DoEvents()
                  Exit Sub
                End If
              Case 3   ' Validation du point à ajouter
                GroupBox4.Show()
                GroupBox5.Show()
                Application.DoEvents()
                CopierVersUndo()
                AjouterPointDansFond()
                DessinerFond()
                YaAjouterPoints = 1
                EnregistrerDigitalisation()
                Label7.ForeColor = Color.Yellow
                Label7.Text = Msg1
                Label7.Show()
                Label7.Refresh()
                Application.DoEvents()
                Exit Sub
            End Select
            ' ========== NOUVEAU POLYGONE ==========
            If YaNouveauPolygone Then
              PtDeplacerSouris = New System.Drawing.PointF(0, 0)
              GroupBox4.Hide()
              GroupBox5.Hide()
              Application.DoEvents()
              Dim nPoly, nbPtsPoly As Long
              ' The point is appended to the last polygon (index nPolygones) of the selected
              ' layer. For example, a polygon with 4 points gets Coord resized to 5, with the new
              ' point stored at 5. With no polygons (nPoly = 0), nothing is added.
              CalqueEnCours = TabCalques(FN_NumCalqueSelectionne())
              nPoly = CalqueEnCours.nPolygones
              If nPoly > 0 Then
                nbPtsPoly = CalqueEnCours.FondPolygone(nPoly).nPointsPoly + 1
                ReDim Preserve CalqueEnCours.FondPolygone(nPoly).Coord(nbPtsPoly)
                CalqueEnCours.FondPolygone(nPoly).Coord(nbPtsPoly) = PtEnregistre
                CalqueEnCours.FondPolygone(nPoly).nPointsPoly = nbPtsPoly
                JouerSon("PointNouveau")
                Select Case YaNouveauPolygone
                  Case True
                    DernierPointsSaisi = PtEnCours
                    ' PtAnte.X = 0 marks that no previous point has been drawn yet. After the
                    ' first point, PtAnte holds the last display position for tracing.
                    If PtAnte.X = 0 Then
                      TracerDigitalisationEnCours(CalqueEnCours, nPoly, nbPtsPoly)
                      PtAnte = PtEnCours
                      Button51.Show()
                      Application.DoEvents()
                    Else
                      Button51.Show()
                      '===== On a ajouté le premier point = LA FERMETURE    
                      If PtEnregistre = CalqueEnCours.FondPolygone(nPoly).Coord(1) Then
                        Button51.Hide()
                        Button14.Hide()
                        Application.DoEvents()
                        BtnStopDigit.PerformClick()
                        Exit Sub
                      Else
                        TracerDigitalisationEnCours(CalqueEnCours, nPoly, nbPtsPoly)
                        PtAnte = PtEnCours
                      End If
                    End If
                  Case False
                    PtAnte.X = 0
                    DernierPointsSaisi = New System.Drawing.PointF(0, 0)
                    TabCalques(FN_NumCalqueSelectionne()) = CalqueEnCours
                End Select
                ' In a ".P" layer every click ends the polygon at once: it takes TextBox2 as
                ' identifier, is stored back, digitizing mode turns off and the result is saved.
                If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne()) = ".P" Then
                  CalqueEnCours.FondPolygone(nPoly).Iden = TextBox2.Text
                  TabCalques(FN_NumCalqueSelectionne()) = CalqueEnCours
                  YaNouveauPolygone = False
                  PtAnte.X = 0
                  DessinerFond()
                  GestionBarreOutils()
                  EnregistrerDigitalisation()
                  BtnAddPt.Hide()
                  BtnRemPt.Hide()
                  Button51.Hide()
                  GroupBox4.Show()
                  GroupBox5.Show()
                  Application.DoEvents()
                End If
              End If
            End If
          End If
        End If
      End If
    End If  ' Fin
  End Sub

  Private Sub PictureBox1_LocationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.LocationChanged
    ' While a polygon is being drawn, moving the picture box redraws the background, which also
    ' redraws the points so far.
    If YaNouveauPolygone Then DessinerFond()
  End Sub

  Private Sub Button50_Click(sender As Object, e As EventArgs) Handles Button50.Click
    ' A new PrintDocument with its PrintPage handler is built on every click, and the preview
    ' dialog renders through ImprimerDessin.
    Dim Document As New PrintDocument
    AddHandler Document.PrintPage, AddressOf ImprimerDessin
    PrintPreviewDialog1.Document = Document
    PrintPreviewDialog1.ShowDialog()
  End Sub

  ''' <summary>
  ''' The drawing (scan and layers, as DessinerFond left it in PictureBox1) is fitted inside the
  ''' page margins, keeping its proportions.
  ''' </summary>
  Private Sub ImprimerDessin(sender As Object, e As PrintPageEventArgs)
    Dim Dessin As Image = PictureBox1.Image
    ' The smaller of the two ratios keeps the drawing inside the margins. For example, margins of
    ' 650x900 and an image of 1300x1000 give min(0.5, 0.9) = 0.5, so it prints at 650x500. An
    ' image smaller than the margins is enlarged.
    Dim Echelle As Double = Math.Min(e.MarginBounds.Width / Dessin.Width, e.MarginBounds.Height / Dessin.Height)
    ' The image is anchored at the top-left of the margins. HasMorePages is not set, so a single
    ' page is printed.
    e.Graphics.DrawImage(Dessin, e.MarginBounds.Left, e.MarginBounds.Top, CSng(Dessin.Width * Echelle), CSng(Dessin.Height * Echelle))
  End Sub

End Class
