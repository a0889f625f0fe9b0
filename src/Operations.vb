Module Operations
    Public Sub DeplacerPointDansFond()
        ''Tous les sommets du calque sélectionné égaux à Pt_a_Deplacer vont en PtEnregistre : les
        ''frontières communes suivent. Les calques de points aussi (centroïdes compris).
        Dim k As Long = FN_NumCalqueSelectionne()
        For i As Long = 1 To TabCalques(k).nPolygones
            With TabCalques(k).FondPolygone(i)
                For n As Long = 1 To .nPointsPoly
                    If .Coord(n) = Pt_a_Deplacer Then .Coord(n) = PtEnregistre
                Next
            End With
        Next
        RecalculerCentroides(k)
        CalqueEnCours = TabCalques(k)
    End Sub

    Public Sub AjouterPointDansFond()
        ''PtEnregistre s'insère entre Pt_Pour_Ajouter1 et Pt_Pour_Ajouter2 partout où ces deux
        ''sommets se suivent, dans un sens ou dans l'autre, dans le calque sélectionné ; l'anneau
        ''ouvert d'une surface a aussi son côté du dernier sommet au premier
        Dim k As Long = FN_NumCalqueSelectionne()
        Dim Surface As Boolean = FN_TypeCalqueSelectionne(k) = ".S"
        For i As Long = 1 To TabCalques(k).nPolygones
            With TabCalques(k).FondPolygone(i)
                For n As Long = .nPointsPoly - If(Surface, 0, 1) To 1 Step -1
                    Dim Suivant As Long = If(n = .nPointsPoly, 1, n + 1)
                    If (.Coord(n) = Pt_Pour_Ajouter1 And .Coord(Suivant) = Pt_Pour_Ajouter2) Or (.Coord(n) = Pt_Pour_Ajouter2 And .Coord(Suivant) = Pt_Pour_Ajouter1) Then
                        .nPointsPoly += 1
                        ReDim Preserve .Coord(.nPointsPoly)
                        Array.Copy(.Coord, n + 1, .Coord, n + 2, .nPointsPoly - n - 1)
                        .Coord(n + 1) = PtEnregistre
                    End If
                Next
            End With
        Next
        RecalculerCentroides(k)
        CalqueEnCours = TabCalques(k)
    End Sub

    Public Sub SupprimerPointDansFond()
        ''Le sommet Pt_a_Supprimer quitte tous les éléments du calque sélectionné. Une ligne fermée
        ''qui perd son premier sommet (donc aussi le dernier) se referme sur le nouveau premier ;
        ''l'anneau d'une surface, ouvert, n'a rien à refermer.
        Dim k As Long = FN_NumCalqueSelectionne()
        For i As Long = 1 To TabCalques(k).nPolygones
            With TabCalques(k).FondPolygone(i)
                Dim Ferme As Boolean = .nPointsPoly > 1 AndAlso .Coord(1) = .Coord(.nPointsPoly)
                Dim m As Long = 0
                For n As Long = 1 To .nPointsPoly
                    If .Coord(n) <> Pt_a_Supprimer Then m += 1 : .Coord(m) = .Coord(n)
                Next
                If m = .nPointsPoly Then Continue For
                If Ferme AndAlso m > 0 AndAlso .Coord(1) <> .Coord(m) Then m += 1 : .Coord(m) = .Coord(1)
                .nPointsPoly = m
                ReDim Preserve .Coord(m)
            End With
        Next
        RecalculerCentroides(k)
        CalqueEnCours = TabCalques(k)
    End Sub

    Public Sub SupprimerElement(numCalque As Long)
        ''L'élément sous le clic (PtEnCours) est retiré (Inactif) ; un bip s'il n'y en a pas
        Dim i As Long = FN_ElementSousPoint(numCalque, PtEnCours)
        If i > 0 Then TabCalques(numCalque).FondPolygone(i).Inactif = True Else Beep()
        RecalculerCentroides(numCalque)
        CalqueEnCours = TabCalques(numCalque)
    End Sub

    ''' <summary>
    ''' The active element of layer numCalque under pt (screen pixels): the last one drawn, so the
    ''' one on top. A surface must hold pt; a line or a point must pass within the click tolerance
    ''' (NumericUpDown2, image pixels). 0 when there is none.
    ''' </summary>
    Private Function FN_ElementSousPoint(numCalque As Long, pt As PointF) As Long
        Dim p As New PointF(pt.X / FacteurGrossissement, pt.Y / FacteurGrossissement)
        Dim Surface As Boolean = FN_TypeCalqueSelectionne(numCalque) = ".S"
        For i As Long = TabCalques(numCalque).nPolygones To 1 Step -1
            With TabCalques(numCalque).FondPolygone(i)
                If .Inactif Or .nPointsPoly < 1 Then Continue For
                If Surface Then
                    If FN_PointDansPolygone(p, TabCalques(numCalque).FondPolygone(i)) Then Return i
                Else
                    For n As Long = 1 To .nPointsPoly
                        If FN_DistanceSegment(p, .Coord(Math.Max(n - 1, 1)), .Coord(n)) <= Fform1.NumericUpDown2.Value Then Return i
                    Next
                End If
            End With
        Next
        Return 0
    End Function

    Private Function FN_DistanceSegment(p As PointF, a As PointF, b As PointF) As Double
        ''Distance de p au segment [a, b] (à a quand a = b)
        Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
        Dim t As Double = 0
        If dx <> 0 Or dy <> 0 Then t = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)))
        Return Math.Sqrt((a.X + t * dx - p.X) ^ 2 + (a.Y + t * dy - p.Y) ^ 2)
    End Function

    Public Sub AlignerPoints()
        ''Les sommets actifs du calque sélectionné pris dans le lasso (ZoneAlignerPointsListe, en
        ''pixels écran, fermé) vont sur la droite la plus proche d'eux (axe principal), chacun par
        ''projection perpendiculaire : un sommet commun à deux éléments le reste.
        Dim k As Long = FN_NumCalqueSelectionne()
        Dim Dedans As New List(Of PointF)
        Dim Lasso As New Polygone With {.nPointsPoly = ZoneAlignerPointsListe.Count, .Coord = ZoneAlignerPointsListe.Prepend(Nothing).ToArray()}
        For i As Long = 1 To TabCalques(k).nPolygones
            With TabCalques(k).FondPolygone(i)
                If .Inactif Then Continue For
                For n As Long = 1 To .nPointsPoly
                    If FN_PointDansPolygone(New PointF(.Coord(n).X * FacteurGrossissement, .Coord(n).Y * FacteurGrossissement), Lasso) Then Dedans.Add(.Coord(n))
                Next
            End With
        Next
        If Dedans.Count < 2 Then Beep() : Exit Sub
        Dim mx As Double = Dedans.Average(Function(q) q.X), my As Double = Dedans.Average(Function(q) q.Y)
        Dim sxx As Double = Dedans.Sum(Function(q) (q.X - mx) ^ 2)
        Dim syy As Double = Dedans.Sum(Function(q) (q.Y - my) ^ 2)
        Dim sxy As Double = Dedans.Sum(Function(q) (q.X - mx) * (q.Y - my))
        Dim Angle As Double = Math.Atan2(2 * sxy, sxx - syy) / 2
        Dim ux As Double = Math.Cos(Angle), uy As Double = Math.Sin(Angle)
        CopierVersUndo()
        For i As Long = 1 To TabCalques(k).nPolygones
            With TabCalques(k).FondPolygone(i)
                If .Inactif Then Continue For
                For n As Long = 1 To .nPointsPoly
                    If Not Dedans.Contains(.Coord(n)) Then Continue For
                    Dim t As Double = (.Coord(n).X - mx) * ux + (.Coord(n).Y - my) * uy
                    .Coord(n) = New PointF(mx + t * ux, my + t * uy)
                Next
            End With
        Next
        RecalculerCentroides(k)
        CalqueEnCours = TabCalques(k)
        DessinerFond()
        EnregistrerDigitalisation()
    End Sub

    Public Sub RechercheSequencePoints()
        ''Copie d'un arc : les trois clics droits (ListeCopieSegment(1..3), écran) désignent le début,
        ''le sens et la fin d'une suite de sommets d'un élément existant du calque, qui s'ajoute à
        ''l'élément en cours de tracé (le dernier)
        Dim k As Long = FN_NumCalqueSelectionne()
        Dim nPoly As Long = TabCalques(k).nPolygones
        Dim Repere(3) As PointF
        For j As Long = 1 To 3
            CapturerPointDansFond(ListeCopieSegment(j))
            Repere(j) = PtEnregistre
        Next
        ReDim ListeCopieSegment(0)
        Dim Suite As List(Of PointF) = Nothing
        For i As Long = 1 To nPoly - 1
            If Not TabCalques(k).FondPolygone(i).Inactif Then Suite = FN_SuiteSommets(TabCalques(k).FondPolygone(i), Repere)
            If Suite IsNot Nothing Then Exit For
        Next
        If Suite Is Nothing Then Beep() : DessinerFond() : Exit Sub
        With TabCalques(k).FondPolygone(nPoly)
            For Each pt As PointF In Suite
                If .nPointsPoly > 0 AndAlso .Coord(.nPointsPoly) = pt Then Continue For
                .nPointsPoly += 1
                ReDim Preserve .Coord(.nPointsPoly)
                .Coord(.nPointsPoly) = pt
            Next
            PtAnte = New PointF(.Coord(.nPointsPoly).X * FacteurGrossissement, .Coord(.nPointsPoly).Y * FacteurGrossissement)
        End With
        CalqueEnCours = TabCalques(k)
        TracerDigitalisationEnCours(CalqueEnCours, nPoly, CalqueEnCours.FondPolygone(nPoly).nPointsPoly)
    End Sub

    ''' <summary>
    ''' The vertices of p from Repere(1) to Repere(3), walked the way that passes Repere(2); a
    ''' surface's ring (open) or a closed line is walked round. Nothing when p does not hold them
    ''' in that order.
    ''' </summary>
    Private Function FN_SuiteSommets(p As Polygone, Repere() As PointF) As List(Of PointF)
        Dim m As Long = p.nPointsPoly
        Dim Ferme As Boolean = m > 2 AndAlso p.Coord(1) = p.Coord(m)
        If Ferme Then m -= 1
        Dim Anneau As Boolean = Ferme OrElse FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne()) = ".S"
        If m < 1 Then Return Nothing
        Dim s As Long = Array.IndexOf(p.Coord, Repere(1), 1, CInt(m))
        If s < 1 Then Return Nothing
        For Each Pas As Long In {1, -1}
            Dim Suite As New List(Of PointF) From {p.Coord(s)}
            Dim n As Long = s
            Dim VuSens As Boolean = False
            Do
                n += Pas
                If Anneau Then n = (n + m - 1) Mod m + 1
                If n < 1 Or n > m Or n = s Then Exit Do
                Suite.Add(p.Coord(n))
                If p.Coord(n) = Repere(2) Then VuSens = True
                If p.Coord(n) = Repere(3) Then
                    If VuSens Then Return Suite
                    Exit Do
                End If
            Loop
        Next
        Return Nothing
    End Function

    Public Sub AfficherIdentifiantAModifier(numCalque As Long, pt As PointF)
        ''L'identifiant de l'élément sous pt s'ouvre dans GroupBox8 (TextBox3) ; un bip s'il n'y en a pas
        NumElementChangeIden = FN_ElementSousPoint(numCalque, pt)
        If NumElementChangeIden = 0 Then Beep() : Exit Sub
        IdenAvantChangement = TabCalques(numCalque).FondPolygone(NumElementChangeIden).Iden
        ModifIdenEncours = 1
        ' GroupBox8 est dessiné à x = 270, hors de GroupBox1 (255 de large) : il prend la place de GroupBox3.
        Fform1.GroupBox8.Location = Fform1.GroupBox3.Location
        OuvrirDialogueIdentifiant(Fform1.GroupBox8, Fform1.TextBox3, IdenAvantChangement)
    End Sub

    Public Sub OuvrirDialogueIdentifiant(Dialogue As GroupBox, Saisie As TextBox, Texte As String)
        ''GroupBox3 ou GroupBox8 remplace les panneaux (GroupBox5 occupe la même place)
        Fform1.GroupBox4.Hide()
        Fform1.GroupBox5.Hide()
        Fform1.GroupBox6.Hide()
        Saisie.Text = Texte
        Dialogue.Show()
        Saisie.Focus()
        Saisie.SelectAll()
        Application.DoEvents()
    End Sub

    Public Sub FermerDialogueIdentifiant(Dialogue As GroupBox)
        Dialogue.Hide()
        Fform1.GroupBox4.Show()
        Fform1.GroupBox5.Show()
        Fform1.GroupBox6.Show()
        Application.DoEvents()
    End Sub

    Private Function FN_IdenRefuse(Saisie As TextBox) As Boolean
        ''Un identifiant vide, ou fait d'autres caractères que 0-9 a-z A-Z, est refusé avec un message
        If Saisie.Text <> "" And Not (Saisie.Text Like "*[!0-9A-Za-z]*") Then Return False
        MsgBox(RechercheResource("T0265") & vbCrLf & RechercheResource("T0210"), vbExclamation, "Lanlero")
        Saisie.Focus()
        Return True
    End Function

    Public Sub ErreurIdenControlesCreation()
        ''Identifiant du nouvel élément (le dernier du calque sélectionné), saisi dans GroupBox3 ;
        ''ControleBouton7 = 1 libère l'attente de la saisie
        If FN_IdenRefuse(Fform1.TextBox2) Then Exit Sub
        Dim k As Long = FN_NumCalqueSelectionne()
        TabCalques(k).FondPolygone(TabCalques(k).nPolygones).Iden = Fform1.TextBox2.Text
        AjouterCentroideAssocie(k, TabCalques(k).nPolygones)
        CalqueEnCours = TabCalques(k)
        EnregistrerDigitalisation()
        FermerDialogueIdentifiant(Fform1.GroupBox3)
        ControleBouton7 = 1
    End Sub

    Public Sub ErreurIdenControlesModification()
        ''Nouvel identifiant (GroupBox8) de l'élément NumElementChangeIden du calque sélectionné
        If FN_IdenRefuse(Fform1.TextBox3) Then Exit Sub
        Dim k As Long = FN_NumCalqueSelectionne()
        TabCalques(k).FondPolygone(NumElementChangeIden).Iden = Fform1.TextBox3.Text
        RecalculerCentroides(k)
        CalqueEnCours = TabCalques(k)
        JouerSon("IdenModifie")
        EnregistrerDigitalisation()
        ModifIdenEncours = 0
        FermerDialogueIdentifiant(Fform1.GroupBox8)
        DessinerFond()
    End Sub

    Public Sub SelectionSurIdentifiant()
        ''Les éléments actifs du calque sélectionné dont l'identifiant égale (RadioButton10), commence
        ''par (11), contient (12) ou finit par (15) le texte de TextBox4, sans tenir compte de la
        ''casse : surlignés et comptés dans Label16
        Dim k As Long = FN_NumCalqueSelectionne()
        Dim Texte As String = UCase(Fform1.TextBox4.Text)
        Dim Compte As Long = 0
        ' Le fond que Button20 vient de redessiner s'affiche d'abord, sinon il recouvrirait le surlignage.
        Fform1.PictureBox1.Refresh()
        For i As Long = 1 To TabCalques(k).nPolygones
            If TabCalques(k).FondPolygone(i).Inactif Or TabCalques(k).FondPolygone(i).nPointsPoly < 1 Then Continue For
            Dim Iden As String = UCase(TabCalques(k).FondPolygone(i).Iden)
            If (Fform1.RadioButton10.Checked And Iden = Texte) Or (Fform1.RadioButton11.Checked And Iden.StartsWith(Texte)) Or
               (Fform1.RadioButton12.Checked And Iden.Contains(Texte)) Or (Fform1.RadioButton15.Checked And Iden.EndsWith(Texte)) Then
                DessinerPolygone(i, k)
                Compte += 1
            End If
        Next
        If Compte > 0 Then JouerSon("TrouveIden")
        Fform1.Label16.Text = RechercheResource("T0103") & " " & Compte
        Fform1.Label16.Show()
    End Sub

    ''Curseurs de Form1_Load ; sans user32 (hors Windows) l'appel échoue et Form1_Load prend un curseur standard
    Public Declare Auto Function LoadCursorFromFile Lib "user32.dll" (ByVal path As String) As IntPtr

    Public Sub ListerCalques_S_PtInPoly()
        ' Points dans surfaces, étape 1 : choisir le calque de surfaces dans ListBox6.
        ' GroupBox21 est placé dans la largeur de GroupBox1 comme les autres panneaux ; Button44 le referme.
        ListerCalquesPtInPoly(".S", "T0071")
        Fform1.GroupBox4.Hide()
        Fform1.GroupBox5.Hide()
        Fform1.GroupBox6.Hide()
        Fform1.GroupBox21.Top = Fform1.GroupBox2.Top
        Fform1.GroupBox21.Left = Fform1.GroupBox2.Left
        Fform1.GroupBox21.Show()
        Application.DoEvents()
    End Sub

    Public Sub ListerCalques_P_PtInPoly()
        ' étape 2 : choisir le calque de points. La liste vidée n'a plus de sélection, car
        ' Button43 relit ListBox6 dans le même clic.
        ListerCalquesPtInPoly(".P", "T0073")
    End Sub

    Private Sub ListerCalquesPtInPoly(ByVal TypeCalque As String, ByVal Titre As String)
        Fform1.GroupBox21.Text = RechercheResource(Titre)
        Fform1.ListBox6.Items.Clear()
        For i As Long = 0 To FN_NbCalquesTotal() - 1
            If FN_TypeCalqueSelectionne(i) = TypeCalque Then Fform1.ListBox6.Items.Add(TabCalques(i).NomCalque)
        Next
        Application.DoEvents()
    End Sub

    Public Sub EnregistrerPtInPoly()
        ' étape 3 : pour chaque point actif de NomcalquePoints, la première surface active de
        ' NomCalquePolys qui le contient (vide si aucune), en table texte à tabulations à côté du projet.
        Dim CalquePoints As Calque = TabCalques(FN_NumCalqueAssocie(NomcalquePoints))
        Dim CalquePolys As Calque = TabCalques(FN_NumCalqueAssocie(NomCalquePolys))
        Dim Fichier As String = System.IO.Path.GetDirectoryName(FichierAIDigit) & "\" & RechercheResource("T0248") & ".txt"
        Dim IdenSurface As String

        Fform1.ProgressBar1.Maximum = CalquePoints.nPolygones
        Fform1.ProgressBar1.Value = 0
        Fform1.ProgressBar1.Show()
        Using writerPtInPoly As New IO.StreamWriter(Fichier)
            writerPtInPoly.Write(NomcalquePoints & vbTab & NomCalquePolys & vbCrLf)
            For i As Long = 1 To CalquePoints.nPolygones
                With CalquePoints.FondPolygone(i)
                    If Not .Inactif AndAlso .nPointsPoly > 0 Then
                        IdenSurface = ""
                        For j As Long = 1 To CalquePolys.nPolygones
                            If Not CalquePolys.FondPolygone(j).Inactif AndAlso FN_PointDansPolygone(.Coord(1), CalquePolys.FondPolygone(j)) Then
                                IdenSurface = FN_IdenPtInPoly(CalquePolys.FondPolygone(j).Iden)
                                Exit For
                            End If
                        Next
                        writerPtInPoly.Write(FN_IdenPtInPoly(.Iden) & vbTab & IdenSurface & vbCrLf)
                    End If
                End With
                Fform1.ProgressBar1.Value = i
                Application.DoEvents()
            Next
        End Using

        Fform1.ProgressBar1.Hide()
        Fform1.GroupBox21.Hide()
        Fform1.GroupBox4.Show()
        Fform1.GroupBox5.Show()
        Fform1.GroupBox6.Show()
        Application.DoEvents()
    End Sub

    Private Function FN_IdenPtInPoly(ByVal Iden As String) As String
        ' CheckBox6 : "12-3" s'écrit "12", sans le numéro d'élément.
        Dim IndexTiret As Long = InStr(1, Iden, "-")
        If Fform1.CheckBox6.Checked And IndexTiret > 1 Then Return Mid(Iden, 1, IndexTiret - 1)
        Return Iden
    End Function
End Module
