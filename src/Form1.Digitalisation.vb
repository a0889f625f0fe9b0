Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Imports Microsoft.Win32

Imports SpreadsheetLight

Imports System.IO.Compression


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        ' affiche les coordonnées de la souris dans les cases de même nom
        Dim j As Long
        Dim LeGraph As Object
        Dim PtTemporaire As PointF
        Dim PtTemporaire1 As PointF
        Dim MonCrayon3 As Pen
        Dim nPointsPoly As Long
        Dim nPoly As Long
        Dim PasDeLaMire As Double
        Dim LargeurPinceau As Double
        Dim Deplace As Long
        Dim DeplaceVertical As Long
        Dim YaPointSousSouris As Boolean

        ' coordonnées de la souris      
        Try
            ' In georeferencing mode this block takes over the whole handler and exits early. The
            ' cursor shows whether CapturerPoint found something under the mouse for the image
            ' selected in ListBox1. If this block throws, the rest of the handler runs instead.
            If YaGeoreferencement Then
                PtEnCours = e.Location
                PtEnregistre.X = PtEnCours.X / FacteurGrossissement
                PtEnregistre.Y = PtEnCours.Y / FacteurGrossissement
                CapturerPoint(ListBox1.SelectedIndex, YaPointSousSouris)
                If YaPointSousSouris = True Then
                    Fform1.PictureBox1.Cursor = CurseurClickSurPoint
                    Application.DoEvents()
                Else
                    Fform1.PictureBox1.Cursor = CurseurBusy
                    Application.DoEvents()
                End If
                Exit Sub
            End If
        Catch
        End Try

        Try
            If YaNouveauPolygone Then
                If e.Button = Windows.Forms.MouseButtons.Left Then ' si on maintient le clic gauche de la souris
                    ' The first move with the left button held only starts a new trace. It clears
                    ' the buffer and the last drawn point, then leaves without recording anything.
                    If YaContinue = False Then
                        ReDim VectorisationContinue(10)
                        nPointsContinue = 0
                        YaContinue = True
                        DernierPointContinue = Nothing
                        Exit Sub
                    End If

                    ' 1ère étape : afficher le polygone en continu
                    PictureBox1.Cursor = CurseurRotring
                    Application.DoEvents()
                    nPointsContinue = nPointsContinue + 1
                    ' The buffer is 1-based and grows by 100 slots whenever the next index would
                    ' pass its upper bound.
                    If UBound(VectorisationContinue) < nPointsContinue Then
                        ReDim Preserve VectorisationContinue(UBound(VectorisationContinue) + 100)
                    End If
                    ' on rempli les tableaux de coordonnées sans ajout de point intermédiaire avec le curseur
                    VectorisationContinue(nPointsContinue) = New PointF(e.X / FacteurGrossissement, e.Y / FacteurGrossissement)

                    ' tout d'abord on dessine le nouveau calque avec des points
                    MonCrayon3 = New Pen(Color.Red, 1)
                    MonCrayon3.StartCap = LineCap.Square
                    ' The pen widens in steps with the zoom: factor 0.5 gives 1, 1.5 gives 2, 4.5
                    ' gives 5, and 5 or more gives 7.
                    LargeurPinceau = FacteurGrossissement
                    If LargeurPinceau < 1 Then
                        MonCrayon3.Width = 1
                    ElseIf LargeurPinceau < 2 Then
                        MonCrayon3.Width = 2
                    ElseIf LargeurPinceau < 3 Then
                        MonCrayon3.Width = 3
                    ElseIf LargeurPinceau < 4 Then
                        MonCrayon3.Width = 4
                    ElseIf LargeurPinceau < 5 Then
                        MonCrayon3.Width = 5
                    Else
                        MonCrayon3.Width = 7
                    End If
                    ' Stored points are in image coordinates, so they are scaled back to screen
                    ' pixels. At zoom 2, image point (100, 50) is drawn at (200, 100).
                    PtTemporaire.X = VectorisationContinue(nPointsContinue - 1).X * FacteurGrossissement
                    PtTemporaire.Y = VectorisationContinue(nPointsContinue - 1).Y * FacteurGrossissement
                    PtTemporaire1.X = VectorisationContinue(nPointsContinue).X * FacteurGrossissement
                    PtTemporaire1.Y = VectorisationContinue(nPointsContinue).Y * FacteurGrossissement
                    LeGraph = Fform1.PictureBox1.CreateGraphics
                    ' Index 0 is never filled, so a segment is drawn only from the second point
                    ' onward.
                    If nPointsContinue > 1 Then
                        LeGraph.drawline(MonCrayon3, PtTemporaire, PtTemporaire1)
                        DernierPointContinue = PtTemporaire1
                    End If
                    LeGraph.Dispose()
                    MonCrayon3.Dispose()

                    ' ENSUITE : enregistrement du polygone dans la variable polygone - on ne cherche que les polygones terminés
                    CalqueEnCours = TabCalques(GestionCalques.FN_NumCalqueSelectionne)
                    nPoly = CalqueEnCours.nPolygones
                    PasDeLaMire = Fform1.NumericUpDown7.Value
                    ' Sampled points go only to the last polygon of the selected layer. If that
                    ' layer has no polygon yet, nothing is stored.
                    If nPoly > 0 Then
                        ' Only points whose running count is a multiple of the NumericUpDown7 step
                        ' are kept. With a step of 5, the 5th, 10th and 15th samples are added to
                        ' the polygon. A step of 0 makes the integer division throw, and the Catch
                        ' below swallows it, so nothing is recorded.
                        If nPointsContinue / PasDeLaMire = nPointsContinue \ PasDeLaMire Then
                            ' le polygone a été saisi en continu : on prend un pt tous les PasDeLaMire points saisis
                            nPointsPoly = CalqueEnCours.FondPolygone(nPoly).nPointsPoly
                            nPointsPoly = nPointsPoly + 1
                            ' Coord is 1-based and grows by exactly one slot per kept point, so
                            ' nPointsPoly always equals its upper bound after this step.
                            ReDim Preserve CalqueEnCours.FondPolygone(nPoly).Coord(nPointsPoly)
                            CalqueEnCours.FondPolygone(nPoly).Coord(nPointsPoly) = VectorisationContinue(nPointsContinue)
                            CalqueEnCours.FondPolygone(nPoly).nPointsPoly = nPointsPoly
                        End If
                    End If
                End If
            End If
        Catch
        End Try

        ' affichage de la zone à aligner par points
        If YaAlignerPoints Then
            If e.Button = Windows.Forms.MouseButtons.Left Then ' si on maintient le clic gauche de la souris
                PtTemporaire.X = e.X
                PtTemporaire.Y = e.Y
                ' The alignment zone is kept in screen pixels and is not divided by the zoom
                ' factor, unlike the polygon points.
                ZoneAlignerPointsListe.Add(PtTemporaire)
                MonCrayon3 = New Pen(Color.Green)
                LeGraph = Fform1.PictureBox1.CreateGraphics
                ' The whole outline is redrawn on every move, joining each point to the one before
                ' it.
                For j = 1 To ZoneAlignerPointsListe.Count - 1
                    LeGraph.drawline(MonCrayon3, ZoneAlignerPointsListe(j - 1), ZoneAlignerPointsListe(j))
                Next
                LeGraph.Dispose()
                MonCrayon3.Dispose()
                Exit Sub
            End If
        End If

        ' A red ForeColor is what marks the identify or remove-element mode as active. Setting the
        ' cursor to Nothing first forces the new cursor to be applied.
        If Fform1.BtnIdenElem.ForeColor = Color.Red Or Fform1.BtnRemElem.ForeColor = Color.Red Then
            Fform1.PictureBox1.Cursor = Nothing
            Application.DoEvents()
            Fform1.PictureBox1.Cursor = CurseurMainZeus
            Application.DoEvents()
            Exit Sub
        End If

        ' A Point of (0, 0) equals Nothing here, so an anchor exactly at the screen origin reads
        ' as no pan in progress.
        If PtDeplacerSouris <> Nothing Then ' déplacement de la vue dans pb1 par simple pichenette de souris
            ' The scroll offset is the distance moved since the last event, in screen coordinates.
            ' Storing the current position afterwards keeps each step incremental. A value outside
            ' the scroll range throws and that step is skipped on that axis alone.
            Deplace = PtDeplacerSouris.X - MousePosition.X
            DeplaceVertical = PtDeplacerSouris.Y - MousePosition.Y
            Try
                Panel1.HorizontalScroll.Value = Panel1.HorizontalScroll.Value + Deplace
            Catch
            End Try
            Try
                Panel1.VerticalScroll.Value = Panel1.VerticalScroll.Value + DeplaceVertical
            Catch
            End Try
            PtDeplacerSouris = MousePosition
            Exit Sub
        End If

        ' PtEnregistre is left alone: a move that the DoEvents of MouseDown lets through must not
        ' replace the vertex that the click has just captured before MouseDown stores it.
        PtEnCours = e.Location
        YaPointSousSouris = RepererPointDansFond() ' sert à repérer éventuellement le n° de point qui survole
        If YaPointSousSouris Then
            If YaPointSousSouris = True Then
                ' A red ForeColor on these buttons marks point-editing mode. Hovering a point
                ' outside these modes shows the T0314 warning and the busy cursor instead.
                If BtnMovePt.ForeColor = Color.Red Or BtnAddPt.ForeColor = Color.Red Or BtnRemPt.ForeColor = Color.Red Or YaNouveauPolygone Then
                    If YaNouveauPolygone = True Then
                        If YaContinue = False Then
                            Fform1.PictureBox1.Cursor = CurseurClickSurPoint
                            Application.DoEvents()
                        End If
                    End If
                Else
                    Label7.ForeColor = Color.Pink
                    Label7.Text = RechercheResource("T0314")
                    Label7.Show()
                    Application.DoEvents()
                    Fform1.PictureBox1.Cursor = CurseurBusy
                    Application.DoEvents()
                End If
            End If
        Else
            Label7.Hide()
            ' While a continuous trace is in progress, the pen cursor is left in place.
            If Not YaContinue Then
                Fform1.PictureBox1.Cursor = CurseurCroix
            End If
            Application.DoEvents()
        End If
        Application.DoEvents()
    End Sub

    Private Sub PictureBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseUp
        ' Releasing the button ends the continuous trace, so the next drag starts a fresh buffer.
        YaContinue = False
        If YaNouveauPolygone Then
            ' DernierPointContinue is in screen pixels and is still Nothing if no segment was
            ' drawn during the drag.
            MarquerPoint(DernierPointContinue, "bleu")
        End If
        Dim PtTemporaire As PointF
        If YaAlignerPoints Then
            ' At least two points are needed. The first point is appended again to close the
            ' outline before alignment runs.
            If ZoneAlignerPointsListe.Count - 1 > 0 Then
                If YaAlignerPoints Then
                    PtTemporaire.X = e.X
                    PtTemporaire.Y = e.Y
                    ZoneAlignerPointsListe.Add(ZoneAlignerPointsListe(0))
                    Dim MonCrayon3 As New Pen(Color.Green)
                    Dim LeGraph As Object = Fform1.PictureBox1.CreateGraphics
                    For j As Long = 1 To ZoneAlignerPointsListe.Count - 1
                        LeGraph.drawline(MonCrayon3, ZoneAlignerPointsListe(j - 1), ZoneAlignerPointsListe(j))
                    Next
                    LeGraph.Dispose()
                    MonCrayon3.Dispose()
                    AlignerPoints() ' Aligner !
                End If
            End If
        End If

        ' Clearing the anchor stops panning until it is set again.
        PtDeplacerSouris = Nothing
        PictureBox1.Cursor = CurseurCroix
        Application.DoEvents()

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        DeplacerCalque("VersLeHaut")
        Button14.Hide()
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        DeplacerCalque("VersLeBas")
        Button14.Hide()
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Dim Chaine As String = ListBox2.SelectedItem
        If Chaine <> "" Then
            ListBox3.Items.Add(Chaine)
        End If
        If ListBox3.Items.Count <= 0 Then
            Button26.Hide()
        Else
            Button26.Show()
        End If
        Button71.PerformClick() ' bricolage pour afficher la dernière valeur
        Application.DoEvents()
    End Sub

    Private Sub PictureBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        Dim Numero As Long
        Numero = ListBox3.SelectedIndex
        If Numero > -1 Then
            ListBox3.Items.RemoveAt(Numero)
        End If
        If ListBox3.Items.Count <= 0 Then
            Button26.Hide()
        Else
            Button26.Show()
        End If
    End Sub


    Private Sub PictureBox7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.Click

        AfficherNombrePointsCalqueSelectionne()

    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        ' équivalent à la case gauche entre parenthèse: bouton de recherche d'images dans un répertoire
        If Asc(e.KeyChar) = Keys.Enter Then ' si l'utilisateur appuie sur "enter"
            Button4.PerformClick()
        End If
    End Sub

    Private Sub TextBox2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox2.KeyPress
        ' équivalent à la case central entre parenthèse: bouton de recherche d'images dans un répertoire
        If Asc(e.KeyChar) = Keys.Enter Then ' si l'utilisateur appuie sur "enter"
            Button7.PerformClick()
        End If
    End Sub

    Private Sub TextBox3_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox3.KeyPress
        ' équivalent à la case à droite entre parenthèses: bouton de recherche d'images dans un répertoire
        If Asc(e.KeyChar) = Keys.Enter Then ' si l'utilisateur appuie sur "enter"
            Button16.PerformClick()
        End If
    End Sub

    Private Sub TextBox4_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox4.KeyPress
        ' case de saisie de bouts de noms d'images pour rechercher les noms d'images contenant le morceau de nom
        If Asc(e.KeyChar) = Keys.Enter Then ' si l'utilisateur appuie sur "enter"
            Button20.PerformClick()
        End If
    End Sub

    Private Sub TextBox4_Click(sender As Object, e As EventArgs) Handles TextBox4.Click
        ' finalement on met tout en surbrillance pour ecraser tout do suite par la saisie du premier caractère
        TextBox4.SelectAll()
    End Sub

    Private Sub TextBox4_LostFocus(sender As Object, e As EventArgs) Handles TextBox4.LostFocus
        BtnSearch.ForeColor = Color.LightBlue ' le bouton Rechercher passe bleu clair lorsque la case "TextBox4" perd le focus
    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged
        Label16.Hide() ' qd on change le texte dans la case "TextBox4"
    End Sub

    Private Sub TextBox5_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox5.KeyPress
        ' Enter is also handled in KeyUp below, so one press of Enter can run Button25 from both
        ' handlers.
        If Asc(e.KeyChar) = Keys.Enter Then ' si l'utilisateur appuie sur "enter"
            Button25.PerformClick()
        End If
    End Sub

    Private Sub TextBox5_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox5.KeyUp
        If e.KeyCode = Keys.Enter Then ' si l'utilisateur appuie sur "enter"
            Button25.PerformClick()
        End If
    End Sub

    Private Sub PanelBoutonsClick(sender As Object, e As EventArgs) Handles PanelBoutons.Click
        ReinitialiserBoutons()
    End Sub

    Public Sub GestionDialogueIdentification(ByVal Etat As Boolean)
        PanelBoutons.Visible = Etat
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A tool of PanelBoutons: the other modes stop, as on a zoom; the tool's button turns red,
    ''' which MouseMove reads, and Label7 says what to do.
    ''' </summary>
    Private Sub ChoisirOutil(Bouton As Button, Consigne As String)
        ReInitialiserVarBoutons()
        Bouton.ForeColor = Color.Red
        Label7.ForeColor = Color.Yellow
        Label7.Text = Consigne
        Label7.Show()
        Application.DoEvents()
    End Sub

    Private Sub BtnNewDigit_Click(sender As Object, e As EventArgs) Handles BtnNewDigit.Click
        Dim k As Long = FN_NumCalqueSelectionne()
        ChoisirOutil(BtnNewDigit, RechercheResource("T0510"))
        CopierVersUndo()
        ' MouseDown ne remplit que le dernier élément du calque : on en ajoute un vide.
        TabCalques(k).nPolygones += 1
        ReDim Preserve TabCalques(k).FondPolygone(TabCalques(k).nPolygones)
        CalqueEnCours = TabCalques(k)
        ' Un point prend à son clic l'identifiant de TextBox2 : il est demandé d'abord.
        If FN_TypeCalqueSelectionne(k) = ".P" AndAlso Not DemanderIdentifiant() Then TerminerSaisie(k, False) : Exit Sub
        YaNouveauPolygone = True
        ' Sans cela le premier clic rejoindrait l'élément précédent (PtAnte) ou une copie d'arc entamée.
        PtAnte = New PointF(0, 0)
        YaContinue = False
        ReDim ListeCopieSegment(0)
        GestionBarreOutils()
    End Sub

    ''' <summary>
    ''' Ends the element being traced: a surface's ring stays open, without the click that closed
    ''' it on its first vertex (the writers close it); one too short (a surface under three
    ''' vertices, a line under two) is dropped, and so is one whose identifier is cancelled.
    ''' </summary>
    Private Sub BtnStopDigit_Click(sender As Object, e As EventArgs) Handles BtnStopDigit.Click
        Dim k As Long = FN_NumCalqueSelectionne()
        Dim Garder As Boolean
        YaNouveauPolygone = False
        With TabCalques(k).FondPolygone(TabCalques(k).nPolygones)
            If FN_TypeCalqueSelectionne(k) = ".S" Then
                If .nPointsPoly > 1 AndAlso .Coord(.nPointsPoly) = .Coord(1) Then
                    .nPointsPoly -= 1
                    ReDim Preserve .Coord(.nPointsPoly)
                End If
                Garder = .nPointsPoly >= 3
            Else
                Garder = .nPointsPoly >= 2
            End If
        End With
        TerminerSaisie(k, Garder AndAlso DemanderIdentifiant())
    End Sub

    ''' <summary>
    ''' GroupBox3 asks the new element's identifier and waits: Button7 (or Enter) goes through
    ''' ErreurIdenControlesCreation, which sets ControleBouton7 to 1 once the identifier is taken;
    ''' Button6 sets it to 2.
    ''' </summary>
    Private Function DemanderIdentifiant() As Boolean
        OuvrirDialogueIdentifiant(GroupBox3, TextBox2, "")
        ControleBouton7 = 0
        While ControleBouton7 = 0
            Application.DoEvents()
        End While
        If ControleBouton7 = 2 Then FermerDialogueIdentifiant(GroupBox3)
        Return ControleBouton7 = 1
    End Function

    Private Sub TerminerSaisie(k As Long, Garder As Boolean)
        ' Fin de la saisie d'un élément ; s'il n'est pas gardé, il quitte le calque.
        If Not Garder Then
            TabCalques(k).nPolygones -= 1
            ReDim Preserve TabCalques(k).FondPolygone(TabCalques(k).nPolygones)
            CalqueEnCours = TabCalques(k)
        End If
        ' Le premier clic du tracé a caché les panneaux des calques et des options.
        GroupBox4.Show()
        GroupBox5.Show()
        ReInitialiserVarBoutons()
        DessinerFond()
        GestionBarreOutils()
    End Sub

    Private Sub Button51_Click(sender As Object, e As EventArgs) Handles Button51.Click
        ' Annuler dernier point : le dernier sommet de l'élément en cours de tracé s'en va.
        Dim k As Long = FN_NumCalqueSelectionne()
        Dim nPoly As Long = TabCalques(k).nPolygones
        Dim n As Long
        With TabCalques(k).FondPolygone(nPoly)
            .nPointsPoly -= 1
            ReDim Preserve .Coord(.nPointsPoly)
            n = .nPointsPoly
            DernierPointsSaisi = If(n > 0, New PointF(.Coord(n).X * FacteurGrossissement, .Coord(n).Y * FacteurGrossissement), New PointF(0, 0))
        End With
        ' Sans sommet, PtAnte.X = 0 : le prochain clic recommence l'élément.
        PtAnte = DernierPointsSaisi
        CalqueEnCours = TabCalques(k)
        If n > 0 Then
            TracerDigitalisationEnCours(CalqueEnCours, nPoly, n)
        Else
            Button51.Hide()
            DessinerFond()
        End If
    End Sub

    Private Sub BtnMovePt_Click(sender As Object, e As EventArgs) Handles BtnMovePt.Click
        ChoisirOutil(BtnMovePt, RechercheResource("T0214"))
        YaModifierPoint = 1
    End Sub

    Private Sub BtnAddPt_Click(sender As Object, e As EventArgs) Handles BtnAddPt.Click
        ChoisirOutil(BtnAddPt, RechercheResource("T0216"))
        YaAjouterPoints = 1
    End Sub

    Private Sub BtnRemPt_Click(sender As Object, e As EventArgs) Handles BtnRemPt.Click
        ChoisirOutil(BtnRemPt, RechercheResource("T0511"))
        YaSupprimerPoints = 1
    End Sub

    Private Sub BtnRemElem_Click(sender As Object, e As EventArgs) Handles BtnRemElem.Click
        ChoisirOutil(BtnRemElem, RechercheResource("T0512"))
        YaRetirerElement = 1
    End Sub

    Private Sub BtnIdenElem_Click(sender As Object, e As EventArgs) Handles BtnIdenElem.Click
        ChoisirOutil(BtnIdenElem, RechercheResource("T0513"))
        YaModifierIdentifiant = 1
    End Sub

    Private Sub BtnAlignerPoints_Click(sender As Object, e As EventArgs) Handles BtnAlignerPoints.Click
        ChoisirOutil(BtnAlignerPoints, RechercheResource("T0372"))
        YaAlignerPoints = True
        PictureBox1.Cursor = CurseurLasso
    End Sub

    ''' <summary>
    ''' GroupBox10 takes the place of the tools until Button17 closes it; Button20 searches.
    ''' </summary>
    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        ReInitialiserVarBoutons()
        BtnSearch.ForeColor = Color.Red
        GestionDialogueIdentification(False)
        GroupBox6.Text = RechercheResource("T0102")
        GroupBox10.Show()
        TextBox4.Focus()
    End Sub

    ''' <summary>
    ''' Text shorter than 40 characters is returned whole. Longer text is cut at the first space at
    ''' or after the middle, and the space stays at the end of Texte1. For 50 characters with a
    ''' space at position 28, Texte1 is characters 1 to 28 and Texte2 starts at 29.
    ''' </summary>
    Private Sub TooltipTextBreak(ByVal Texte As String, ByRef Texte1 As String, ByRef Texte2 As String)
        Try
            Dim Lgr As Long = Len(Texte)
            If Lgr < 40 Then
                Texte1 = Texte
                Texte2 = ""
                Exit Sub
            End If
            ' ça commence à devenir gros, il faut faire une coupure
            Dim CentreTexte As Long = Lgr / 2
            If Lgr < CentreTexte Then
                Texte1 = Texte
                Texte2 = ""
                Exit Sub
            End If
            For j = CentreTexte To Lgr
                If Mid(Texte, j, 1) = " " Then
                    Texte1 = Mid(Texte, 1, j)
                    If Len(Texte) > j Then
                        Texte2 = Mid(Texte, j + 1)
                    Else
                        Texte2 = ""
                    End If
                    Exit For
                End If
            Next
            ' The whole text goes into Texte1 when the cut produced nothing.
            If Len(Texte1) = 0 Then
                Texte1 = Texte
                Texte2 = ""
            End If
        Catch
            ' On any error the text is returned unsplit.
            Texte1 = Texte
            Texte2 = ""
        End Try
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim Texte As String = ComboBox2.SelectedItem
        If Texte = RechercheResource("T0377") Then
            Panel4.Hide()
            Button29.Show()
            Fform1.Label38.Hide()
            Application.DoEvents()
        ElseIf Texte = RechercheResource("T0378") Then
            Panel4.Show()
            Button29.Show()
            Fform1.Label38.Show()
            Application.DoEvents()
        ElseIf Texte = RechercheResource("T0379") Then
            Panel4.Hide()
            Button29.Show()
            Fform1.Label38.Hide()
            Application.DoEvents()
        Else
            Button29.Hide()
        End If
    End Sub

    Private Sub Button41_Click(sender As Object, e As EventArgs) Handles Button41.Click

        If YaGeoreferencement Then
            YaGeoreferencement = False
            Button41.BackColor = Color.CadetBlue
            Button41.ForeColor = Color.White
            Fform1.GroupBox5.Show()
            Fform1.GroupBox6.Show()
            Dialog1.Hide()
            DessinerFond()
        Else
            ' recherche si un nom d'image a été sélectionné dans la liste déroulante
            Dim NomCalque As String = ListBox1.SelectedItem
            ' With no image selected, the mode is not entered and the normal layout is restored.
            If NomCalque = "" Then
                MsgBox(RechercheResource("T0474") + vbCrLf + vbCrLf +
                       RechercheResource("T0475") + vbCrLf + vbCrLf +
                       RechercheResource("T0476"), vbCritical, "Lanlero")
                YaGeoreferencement = False
                Button41.BackColor = Color.CadetBlue
                Button41.ForeColor = Color.White
                Fform1.GroupBox5.Show()
                Fform1.GroupBox6.Show()
                Dialog1.Hide()
                DessinerFond()
                Exit Sub
            End If

            Dim Reponse As Long = MsgBox(RechercheResource("T0477") + vbCrLf +
                                    "« " + NomCalque + " »" + vbCrLf + vbCrLf +
                                    RechercheResource("T0478") + vbCrLf + vbCrLf,
                                    MsgBoxStyle.YesNo, "Lanlero")
            Fform1.PictureBox1.Refresh()
            ' Any answer other than Yes leaves georeferencing mode off and restores the normal
            ' layout.
            If Reponse <> vbYes Then
                MsgBox(RechercheResource("T0474") + vbCrLf + vbCrLf +
                       RechercheResource("T0475") + vbCrLf + vbCrLf +
                       RechercheResource("T0476"), vbCritical, "Lanlero")
                YaGeoreferencement = False
                Button41.BackColor = Color.CadetBlue
                Button41.ForeColor = Color.White
                Fform1.GroupBox5.Show()
                Fform1.GroupBox6.Show()
                Dialog1.Hide()
                DessinerFond()
                Exit Sub
            End If

            ' Entering georeferencing mode hides the editing groups. The dialog's panels all sit
            ' at its origin, and only Panel1 is shown.
            YaGeoreferencement = True
            Button41.BackColor = Color.DarkOrange
            Button41.ForeColor = Color.Black
            Fform1.GroupBox5.Hide()
            Fform1.GroupBox6.Hide()
            Dialog1.Width = 341
            Dialog1.Height = 395
            Dialog1.Panel1.Top = 0
            Dialog1.Panel1.Left = 0
            Dialog1.Panel2.Top = 0
            Dialog1.Panel2.Left = 0
            Dialog1.Panel3.Top = 0
            Dialog1.Panel3.Left = 0
            Dialog1.Panel1.Show()
            Dialog1.Panel2.Hide()
            Dialog1.Panel3.Hide()
            Dialog1.Show()
            Application.DoEvents()

            Dialog1.Panel4.Hide()
            Dialog1.Panel5.Show()
            Dialog1.Panel6.Show()
            Application.DoEvents()

        End If

        Application.DoEvents()

    End Sub

    Private Sub PictureBox1_MouseHover(sender As Object, e As EventArgs) Handles PictureBox1.MouseHover
        ' While georeferencing, hovering keeps the dialog above the form and redraws the reference
        ' points.
        If YaGeoreferencement Then
            Dialog1.BringToFront()
            Application.DoEvents()
            AfficherPointsGeoRef()
            Application.DoEvents()
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        If YaGeoreferencement Then
            Dialog1.BringToFront()
        End If
    End Sub

    Private Sub Form1_MouseHover(sender As Object, e As EventArgs) Handles Me.MouseHover
        If YaGeoreferencement Then
            Dialog1.BringToFront()
            Application.DoEvents()
            AfficherPointsGeoRef()
            Application.DoEvents()
        End If
    End Sub

    Private Sub GroupBox1_MouseHover(sender As Object, e As EventArgs) Handles GroupBox1.MouseHover
        If YaGeoreferencement Then
            Dialog1.BringToFront()
            Application.DoEvents()
            AfficherPointsGeoRef()
            Application.DoEvents()
        End If
    End Sub

    Private Sub TextBox6_Click(sender As Object, e As EventArgs) Handles TextBox6.Click
        sender.SelectAll()
    End Sub

    Private Sub Button53_Click(sender As Object, e As EventArgs) Handles Button53.Click
        ReInitialiserVarBoutons()
        ExporterSHP2GPKG()
    End Sub

    Private Sub DataGridView1_Scroll(sender As Object, e As ScrollEventArgs) Handles DataGridView1.Scroll
        ' The grid is forced to lay out and repaint on every scroll step.
        DataGridView1.PerformLayout()
        DataGridView1.Refresh()
        Application.DoEvents()
    End Sub

End Class
