Option Explicit On

''' <summary>
''' PointsSupprimesDP collects the coordinates to drop across all polygons of one run. Every output
''' layer removes points by coordinate value, not by polygon or index, so the same coordinate is
''' dropped wherever it appears.
''' </summary>
Module Generalisation
    Public NomCalqueAGeneraliser As String
    Public TypeCalqueAGeneraliser As String
    Public NumCalqueAGeneraliser As Long

    ''' <summary>
    ''' Runs one generalisation of the selected layer in four reported steps. First, each polygon is
    ''' simplified into PointsSupprimesDP. Next, the uses of each coordinate are counted. Then
    ''' protected and shared points are filtered out. Last, the new layer is built and saved. Point
    ''' layers (.P) are refused. On any exception a message is shown and the menus are shown again.
    ''' </summary>
    Public Sub Generaliser()
        Try
            Fform1.GroupBox1.Hide()

            Dim WstepDP As Double
            Dim Pj As Long
            Dim spoint As PointF

            Dim LesPointsTotal As New List(Of PointF)
            Dim ListePointTotal As New List(Of PointF)
            Dim FrequencesPointsSupprimes As New List(Of NPointsASupprimer)
            ' This is cleared once per run. Every polygon adds its dropped points to it, so by the
            ' time the filters below run it covers the whole layer.
            PointsSupprimesDP.Clear()
            ' Only the first points of this run's layer are protected.
            PointsPremiersPolygones.Clear()

            Dim NomCalqueInitial As String = NomCalqueAGeneraliser
            Dim NumCalqueInitial As Long = NumCalqueAGeneraliser
            Dim TypeCalqueInitial As String = TypeCalqueAGeneraliser


            With TabCalques(NumCalqueInitial)

                'init
                If kPremierCalque = -1 Then kPremierCalque = NumCalqueInitial


                If TypeCalqueInitial = ".P" Then
                    MsgBox(RechercheResource("T0327"), MsgBoxStyle.Exclamation, "Lanlero")
                    GestionBarreOutils()
                    Fform1.GroupBox1.Show()
                    Application.DoEvents()
                    Exit Sub
                End If


                'Constantes
                Dim HeureDebut As String

                HeureDebut = Now.ToString("HH:mm:ss")
                HeureDebutGeneralisation = HeureDebut


                'Gestion affichage groupbox info
                Dim TexteStepInfo As String
                If YaIterationGeneralisation = True Then
                    TexteStepInfo = RechercheResource("T0359") & nStepIteration.ToString & "/" & nIteration.ToString & "     "
                Else
                    TexteStepInfo = ""
                End If
                Dim NomCalquecomplet As String = My.Forms.Form1.ListBox1.SelectedItem

                TexteStepInfo = TexteStepInfo & RechercheResource("T0339") & "1/4 : "
                TexteStepInfo = TexteStepInfo & HeureDebut & vbCrLf
                TexteStepInfo = TexteStepInfo & RechercheResource("T0335")
                Fform1.Label23.Text = TexteStepInfo
                Fform1.GroupBox17.Show()
                Application.DoEvents()


                Dim LesPointsSupprimes As New List(Of PointF) 'Liste de tous les points à supprimer (certain peuvent être un doublon d'un autre points déjà présent . A supprimer)

                'supprimer des points pour un nouveau calque
                ListePointTotal.Clear()

                For Pi As Long = 1 To .nPolygones
                    LesPointsTotal.Clear()

                    With .FondPolygone(Pi)
                        Fform1.Label30.Text = RechercheResource("T0330") & .Iden & " (" & Pi.ToString & "/" & TabCalques(NumCalqueInitial).nPolygones.ToString & ")  " &
                                                                    .nPointsPoly.ToString & RechercheResource("T0325")
                        Fform1.Label30.Show()
                        Application.DoEvents()

                        'traitement du polygone si non inactif

                        If .Inactif = False Then
                            If .nPointsPoly > 0 Then

                                ' Polygons under 3 points (.S) or under 2 points (.L) are skipped
                                ' before their points are recorded. They take no part in the
                                ' frequency count or in PointsPremiersPolygones.
                                If TypeCalqueInitial = ".S" Then
                                    If .nPointsPoly < 3 Then
                                        Continue For
                                    End If
                                ElseIf TypeCalqueInitial = ".L" Then
                                    If .nPointsPoly < 2 Then
                                        Continue For
                                    End If
                                End If

                                ' ajout du premier point (obligatoire pour calcul distance)
                                PointsPremiersPolygones.Add(.Coord(1))

                                'ajout des points
                                For i As Long = 1 To .nPointsPoly
                                    LesPointsTotal.Add(.Coord(i))
                                    ' ListePointTotal accumulates every vertex of every processed
                                    ' polygon for the frequency count. LesPointsTotal is reset per
                                    ' polygon and only feeds the algorithm.
                                    ListePointTotal.Add(.Coord(i))
                                Next i

                                'Argument de la tolerance 
                                WstepDP = Fform1.NumericUpDown3.Value
                                ' Example: a control value of 5 gives a tolerance of 0.5. A value
                                ' of 0 is raised to 0.1 so the tolerance is never zero.
                                WstepDP /= 10
                                If WstepDP = 0 Then WstepDP = 0.1

                                'Calcul
                                If Fform1.RadioButton34.Checked = True Then ' Douglas Peucker
                                    DouglasPeuckerAlgorithme(LesPointsTotal, WstepDP, TypeCalqueInitial)
                                End If
                                If Fform1.RadioButton35.Checked = True Then ' Distance radiale min
                                    DistanceRadialeMinAlgorithme(LesPointsTotal, WstepDP)
                                End If

                            End If
                        End If

                    End With

                Next

                Fform1.Label30.Text = ""

                'Gestion affichage groupbox info
                Dim TexteStepInfo2 As String
                If YaIterationGeneralisation = True Then
                    TexteStepInfo2 = RechercheResource("T0359") & nStepIteration.ToString & "/" & nIteration.ToString & "     "
                Else
                    TexteStepInfo2 = ""
                End If


                TexteStepInfo2 = TexteStepInfo2 & RechercheResource("T0339") & "2/4 : "
                TexteStepInfo2 = TexteStepInfo2 & Now.ToString("HH:mm:ss") & vbCrLf
                TexteStepInfo2 = TexteStepInfo2 & RechercheResource("T0336")
                Fform1.Label23.Text = TexteStepInfo2
                Fform1.GroupBox17.Show()
                Application.DoEvents()

                'compter les fréquences des points supprimés
                CalculerFrequencesPointsASupprimer(ListePointTotal, FrequencesPointsSupprimes)
                ListePointTotal = Nothing

                'liste des points uniques à supprimer
                Dim ListeNPointsASupprimerUnique As New List(Of NPointsASupprimer) 'Liste de tous points à supprimer unique (les points doublons non compris)

                'ajouter seulement les points uniques (à ne supprimer qu'une seule fois)
                For listCalcfrequ As Long = FrequencesPointsSupprimes.Count - 1 To 0 Step -1
                    ' Any coordinate counted three or more times across the processed polygons
                    ' goes on this list, and the loop below keeps all such points out of the
                    ' deletion list. A ring's closing point repeats its first, so its start vertex
                    ' already counts 2 within one polygon. A vertex shared by exactly two polygons
                    ' counts 2 and can still be removed, and then it goes from both polygons at
                    ' once. The loop order does not matter, because the list is only searched.
                    If FrequencesPointsSupprimes(listCalcfrequ).nOccur >= 3 Then ListeNPointsASupprimerUnique.Add(FrequencesPointsSupprimes(listCalcfrequ))
                Next

                'supprimer les points triples

                'a partir du calque digitalise 
                Dim LesPointsSupprimesEtoile As New List(Of PointF) 'Liste tous les points à supprimer avec le même X et Y 
                For npointsSupprimes As Long = 0 To PointsSupprimesDP.Count - 1 Step 1
                    'ajouter le point à la fin de la liste
                    spoint = PointsSupprimesDP(npointsSupprimes)

                    ' Points are matched by coordinate value. Every polygon's first point is in
                    ' PointsPremiersPolygones, so a dropped point found there never reaches the
                    ' deletion list. This is also what keeps point 0 after
                    ' DistanceRadialeMinAlgorithme, which does not put it in its kept list.
                    Dim IndexPointInitial As Long = PointsPremiersPolygones.IndexOf(spoint) ' premiers polygones
                    Dim IndexPointDuCalque As Long

                    ' si pas de doublon...
                    If Fform1.CheckBox9.Checked = True Then

                        'enlèvement des points des contours exterieurs 

                        Dim TypeCalqueSelectionne As String = GestionCalques.FN_TypeCalqueSelectionne(GestionCalques.FN_NumCalqueSelectionne)
                        If TypeCalqueSelectionne = ".S" Then 'ne pas oter les points des contours exterieurs pour les calque type .S
                            IndexPointDuCalque = -1
                            ' An empty contour list leaves the index at -1, so no point is
                            ' protected by it.
                            If PointsContoursExterieurs.Count - 1 >= 0 Then IndexPointDuCalque = PointsContoursExterieurs.IndexOf(spoint)
                        End If
                    End If

                    If Fform1.CheckBox9.Checked = True Then
                        If GestionCalques.FN_TypeCalqueSelectionne(GestionCalques.FN_NumCalqueSelectionne) = ".S" Then 'ne pas oter les points des contours exterieurs pour les calque type .S
                            ' A .S point is deleted only if it is neither a polygon's first point
                            ' nor on the outer contour. For .L only the first-point rule applies.
                            ' When CheckBox9 is checked, any other type adds nothing here.
                            If IndexPointInitial = -1 And IndexPointDuCalque = -1 Then LesPointsSupprimesEtoile.Add(spoint)
                        End If
                        If GestionCalques.FN_TypeCalqueSelectionne(GestionCalques.FN_NumCalqueSelectionne) = ".L" Then
                            If IndexPointInitial = -1 Then LesPointsSupprimesEtoile.Add(spoint)
                        End If
                    Else
                        If IndexPointInitial = -1 Then LesPointsSupprimesEtoile.Add(spoint)
                    End If
                Next

                ' PointsSupprimesDP is rebuilt twice: first without protected points, then without
                ' points used three or more times.
                PointsSupprimesDP.Clear()
                PointsSupprimesDP.AddRange(LesPointsSupprimesEtoile.ToArray)
                LesPointsSupprimesEtoile.Clear()


                For npointsSupprimes As Long = 0 To PointsSupprimesDP.Count - 1 Step 1
                    spoint = PointsSupprimesDP(npointsSupprimes)

                    'a partir des points supprimés uniques
                    Pj = ListeNPointsASupprimerUnique.FindIndex(Function(Frequence) Frequence.pointAS = spoint)

                    If Pj = -1 Then
                        'ajoute le point si pas trouvé
                        LesPointsSupprimes.Add(spoint)
                    End If


                Next

                PointsSupprimesDP.Clear()
                PointsSupprimesDP.AddRange(LesPointsSupprimes.ToArray)


                'Gestion affichage groupbox info
                Dim TexteStepInfo3 As String

                If YaIterationGeneralisation = True Then
                    TexteStepInfo3 = RechercheResource("T0359") & nStepIteration.ToString & "/" & nIteration.ToString & "     "
                Else
                    TexteStepInfo3 = ""
                End If

                TexteStepInfo3 = TexteStepInfo3 & RechercheResource("T0339") & "3/4 : "
                TexteStepInfo3 = TexteStepInfo3 & Now.ToString("HH:mm:ss") & vbCrLf
                TexteStepInfo3 = TexteStepInfo3 & RechercheResource("T0337")
                Fform1.Label23.Text = TexteStepInfo3
                Fform1.GroupBox17.Show()
                Application.DoEvents()

                ' Both this call and the related-layer pass read PointsSupprimesDP as it stands
                ' here, so related layers lose the same coordinates as the selected one.
                GeneraliserCalqueSimple(HeureDebutGeneralisation)
                If Fform1.CheckBox11.Checked = True Then AppliquerGeneralisationSurAutresCalques(NomCalqueInitial, TypeCalqueInitial)
                Call DessinerFond()

            End With

        Catch ex As Exception
            Dim ErrorMessage As String
            ErrorMessage = RechercheResource("T0332") & vbCrLf & vbCrLf
            ErrorMessage = ErrorMessage & RechercheResource("T0333") & vbCrLf & ex.Message & vbCrLf & vbCrLf
            ErrorMessage = ErrorMessage & RechercheResource("T0334")
            MsgBox(ErrorMessage, MsgBoxStyle.Critical, "Lanlero")

            Fform1.GroupBox1.Show()
            Fform1.GroupBox6.Show()
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Holds one distinct coordinate and how many times it occurs in the run.
    ''' </summary>
    Private Structure NPointsASupprimer
        Dim pointAS As PointF
        Dim nOccur As Long
    End Structure

    ''' ==========================================================================================
    Private Sub DouglasPeuckerAlgorithme(ByVal points As List(Of PointF), ByVal tolerance As Double, ByVal TypeCalqueInitial As String)

        'filtre pour les calques type point, ligne et polygone
        If TypeCalqueInitial = ".S" Then
            ' Fewer than 3 points cannot be simplified. This also skips two-point lines.
            If points Is Nothing Then Exit Sub
            If points.Count < 3 Then Exit Sub

        ElseIf TypeCalqueInitial = ".L" Then
            If points Is Nothing Then Exit Sub
            If points.Count < 3 Then Exit Sub
        Else
            'pas besoin pour le calque point
        End If

        'Attention risque de bouclage infini...

        ' Determine the first point and last points
        Dim firstPoint As Integer = 0
        Dim lastPoint As Integer = points.Count - 1

        'Si les points 1 et ... sont identique alors il ya un probleme infini,...
        '....modif du point final en utilisant le point précedent
        Do While points(firstPoint) = points(lastPoint)
            lastPoint -= 1
        Loop

        ' The index list
        Dim indexList As New List(Of Integer)
        indexList.Add(firstPoint)
        indexList.Add(lastPoint)

        ' Traitement
        Dim idxmax As Integer
        Dim IndexPointAjoute As Integer
        Dim realtargetValue As Boolean

        Dim maxloop As Long
        Dim nbloop As Long = 0

        maxloop = points.Count - 1
        realtargetValue = True

        ' indexList holds the kept indices in ascending order, starting with the two ends. Each
        ' pass scans the segments from the start and stops at the first one whose farthest point
        ' lies beyond the tolerance. It inserts that index and starts again. The loop ends when a
        ' full pass finds no such point.
        Do While realtargetValue = True

            IndexPointAjoute = 0
            'Iterate each segment
            For Index As Long = 0 To indexList.Count - 2
                idxmax = IterationDPT(points, indexList(Index), indexList(Index + 1), tolerance)
                ' nbloop counts every IterationDPT call across all passes, not the passes
                ' themselves. Each pass rescans from the first segment, so the count grows faster
                ' than the number of kept points.
                nbloop += 1
                ' And binds tighter than Or. The run stops after 1000 IterationDPT calls when the
                ' polygon has at most 100 points, and after 100000 calls in any case. Jumping to
                ' fin adds nothing to PointsSupprimesDP, so the polygon keeps all its points.
                If (nbloop > 1000 And maxloop < 100 Or nbloop > 100000) Then
                    'La generalisation est interrompue car elle n'est pas réalisable sur ce calque (trop de répétitions)
                    GoTo fin
                End If
                ' Add that index to indexList if its index bigger than the highest value
                If idxmax > IndexPointAjoute Then
                    ' IndexPointAjoute holds a point index, and 0 means no split. Index 0
                    ' can never come back as a split, because it only appears as a segment start,
                    ' whose height is 0.
                    IndexPointAjoute = idxmax
                    Exit For
                End If
            Next
            realtargetValue = (IndexPointAjoute > 0)
            If realtargetValue = True Then
                indexList.Add(IndexPointAjoute)
                indexList.Sort()
            End If
        Loop

        'Trier le numero des points selectionnés
        Dim ListePointSelectionne As New List(Of PointF)
        indexList.Sort()

        ' Return the reduced point list based on indexList
        For Each item In indexList
            ' indexList is sorted, so the kept points keep their original order.
            ListePointSelectionne.Add(points(item))
        Next

        'filtre pour les calques type point, ligne et polygone
        If TypeCalqueInitial = ".S" Then
            ' The kept set must still form a ring of 3 points or a line of 2 points. Otherwise
            ' nothing is added to PointsSupprimesDP and the polygon stays whole.
            If ListePointSelectionne.Count < 3 Then Exit Sub

        ElseIf TypeCalqueInitial = ".L" Then
            If ListePointSelectionne.Count < 2 Then Exit Sub
        Else
            'pas besoin pour le calque point
        End If


        For j1 = 0 To points.Count - 1
            Dim pointdp As PointF = points(j1)

            ' Points are compared by value. A dropped vertex with the same coordinates as a kept
            ' one is therefore not reported.
            If ListePointSelectionne.IndexOf(pointdp) = -1 Then
                PointsSupprimesDP.Add(points(j1))

            End If

        Next
fin:
        Return

    End Sub

    ' Distance between a triangleheight and a point
    Private Function IterationDPT(ByVal points As List(Of PointF), ByVal firstpoint As Integer, ByVal lastpoint As Integer, ByVal tolerance As Double) As Integer
        Dim DblHauteur As Double
        Dim DblHauteurMax As Double = 0
        Dim IntegerResult As Integer = 0
        Dim u As Long
        DblHauteurMax = 0
        IntegerResult = 0

        ' The scan includes both endpoints. Their height is 0, so they cannot beat the starting
        ' maximum of 0.
        For u = firstpoint To lastpoint
            DblHauteur = GetTriangleHeight(points(firstpoint), points(lastpoint), points(u))

            If (DblHauteur > DblHauteurMax) Then
                DblHauteurMax = DblHauteur
                IntegerResult = u
            End If
        Next
        ' For an Integer, Nothing is 0, so this test only rejects index 0. A segment's own
        ' endpoints have height 0 and are never chosen. A NaN height, from a zero-length base,
        ' never passes the > test.
        If (DblHauteurMax > tolerance) AndAlso (IntegerResult <> Nothing) Then
            Return IntegerResult
        Else
            Return 0
        End If
    End Function


    Private Function GetTriangleArea(ByVal base1 As PointF, ByVal base2 As PointF, ByVal apex As PointF) As Double
        Try
            ' This is half the absolute cross product (shoelace formula). Example: base
            ' (0,0)-(4,0) with apex (1,3) gives 0.5 * |12| = 6.
            Return Math.Abs(CDbl(0.5 * (base1.X * base2.Y + base2.X * apex.Y + apex.X * base1.Y - base2.X * base1.Y - apex.X * base2.Y - base1.X * apex.Y)))
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function

    Private Function GetTriangleBase(ByVal base1 As PointF, ByVal base2 As PointF, ByVal apex As PointF) As Double

        Try

            ' This is the Euclidean length of the base; apex is not used. Example: (0,0)-(4,0)
            ' gives 4.
            Return CDbl(Math.Pow(Math.Pow(base1.X - base2.X, 2) + Math.Pow(base1.Y - base2.Y, 2), 0.5))
        Catch ex As Exception
            Return Double.NaN
        End Try
    End Function

    ' Distance between a triangleheight and a point
    Public Function GetTriangleHeight(ByVal base1 As PointF, ByVal base2 As PointF, ByVal apex As PointF) As Double
        ' Height = 2 * area / base. Continuing the example: 2 * 6 / 4 = 3, the distance from (1,3)
        ' to the base line. If both base points coincide, area and base are both 0 and the result
        ' is NaN.
        Return CDbl(GetTriangleArea(base1, base2, apex) / GetTriangleBase(base1, base2, apex) * 2)
    End Function

    ''' ==========================================================================================
    Private Function FN_AjouterCalqueGeneralise() As Calque

        'Creer le nouveau calque 

        Dim NumCalqueInitial As Long
        ' Adds an empty layer sized like the selected one and named from it, or from
        ' NomPremierCalque in a series. It then checks and selects the new layer and returns it
        ' for filling.
        Dim NomCalqueInitial As String
        Dim TypeCalqueInitial As String
        Dim position2 As Long
        Dim Debut1 As String
        Dim NomCalquefinal As String

        NumCalqueInitial = GestionCalques.FN_NumCalqueSelectionne

        With TabCalques(NumCalqueInitial)
            TypeCalqueInitial = GestionCalques.FN_TypeCalqueSelectionne(NumCalqueInitial)

            If YaIterationGeneralisation = False Then
                'choix nom
                NomCalqueInitial = .NomCalque

                'type de polygone
                position2 = InStr(1, NomCalqueInitial, ".S") 'recherche dans le calque initial
                If position2 = 0 Then position2 = InStr(1, NomCalqueInitial, ".L")

            Else
                'choix nom au premier calque
                NomCalqueInitial = NomPremierCalque

                'type de polygone
                position2 = InStr(1, NomCalqueInitial, ".S") 'recherche dans le calque initial
                If position2 = 0 Then position2 = InStr(1, NomCalqueInitial, ".L")

            End If


            'nom du calque initial sans le type de calque
            If YaIterationGeneralisation = False Then
                ' The name is cut before the first ".S", or before ".L" if there is no ".S"; then
                ' it is tagged and the type is added back. Example: "Routes.L" at value 5 gives
                ' "Routes Gen[F=5].L", and in a series step 3 gives "Routes Gen[3] DP[F=5].L".
                ' AfficherElementsTropDePoints and AppliquerGeneralisationSurAutresCalques search
                ' for these tags.
                Debut1 = Mid(NomCalqueInitial, 1, position2 - 1) & " Gen[F=" & Fform1.NumericUpDown3.Value.ToString & "]"
            Else
                Debut1 = Mid(NomPremierCalque, 1, position2 - 1) & " Gen[" & nStepIteration.ToString & "] DP[F=" & Fform1.NumericUpDown3.Value.ToString & "]"
            End If


            'ajouter le type de calque
            NomCalquefinal = Debut1 & TypeCalqueInitial


            'Ajouter Preparation du nouveau calque
            nCalques = Fform1.ListBox1.Items.Count 'première case=0

            'Ajout d'un calque vide dans la liste des calques
            ReDim Preserve TabCalques(nCalques)
            ' The new slot takes index ListBox1.Items.Count, so TabCalques and the list boxes must
            ' stay aligned one-to-one. The check and colour arrays are grown to the same index.
            ReDim Preserve TabCalquesCheck(nCalques)
            ReDim Preserve TabCalquesCouleur(nCalques)
            TabCalquesCouleur(nCalques) = GestionCalques.FN_ChoixCouleurCalque()

            TabCalques(nCalques).nPolygones = .nPolygones
            ' FondPolygone is sized to the source polygon count and used from index 1. Any slot
            ' the caller does not fill keeps its default value.
            ReDim TabCalques(nCalques).FondPolygone(.nPolygones)
            TabCalques(nCalques).NomCalque = NomCalquefinal
            Fform1.ListBox1.Items.Add(NomCalquefinal) 'Ajout du calque a la liste
            Fform1.CheckedListBox2.Items.Add(NomCalquefinal) ' ajout a la liste de modification de calques 
            Fform1.CheckedListBox2.SetItemChecked(nCalques, True) ' cocher la case
            Fform1.CheckedListBox2.SetSelected(nCalques, True) ' le calque est sélectionné
            ' This changes ListBox1's selection. GeneraliserCalqueMultiple selects the source
            ' layer again after each step.
            Fform1.ListBox1.SetSelected(nCalques, True) 'determine le calque a generaliser
            FN_AjouterCalqueGeneralise = TabCalques(nCalques)
            Application.DoEvents()
        End With

    End Function

    ''' ==========================================================================================
    Private Sub CalculerFrequencesPointsASupprimer(ByVal ListePointTotal As List(Of PointF), ByRef FrequencesPointsSupprimes As List(Of NPointsASupprimer))

        'Calcul les frequences des points à supprimer
        FrequencesPointsSupprimes.Clear()

        ' Counts how many times each distinct coordinate appears in ListePointTotal, in first-seen
        ' order.
        Dim i1 As Long
        Dim oldLineRef As Long
        Dim NInfoPointASupprimer As NPointsASupprimer
        Dim PointCourant As PointF
        Dim ListePointsTraite As New List(Of PointF)

        Dim LimitAffich As Long = 100
        Dim texteMessage As String

        With ListePointTotal

            'taux affichage
            i1 = .Count - 1 'nombre de point total a supprimer >=0

            ' The progress refresh interval grows with the list size. Example: 5000 points give i1
            ' = 4999 and a refresh every 100 points.
            Select Case i1
                Case Is < 1000
                    LimitAffich = 10
                Case Is < 10000
                    LimitAffich = 100
                Case Is < 100000
                    LimitAffich = 1000
                Case Is < 1000000
                    LimitAffich = 10000
                Case Else
                    LimitAffich = 100000
            End Select

            i1 = ListePointTotal.Count - 1
            texteMessage = RechercheResource("T0362") & " " & RechercheResource("T0347") & " : "

            For iPointSupprimer = 0 To i1

                'affichage
                If (iPointSupprimer / LimitAffich) = (iPointSupprimer \ LimitAffich) Then
                    ' The label is refreshed only when iPointSupprimer is an exact multiple of
                    ' LimitAffich, which is when real and integer division agree.
                    Fform1.Label30.Text = texteMessage & iPointSupprimer.ToString & " / " & i1.ToString & "   " & Math.Round(iPointSupprimer / i1 * 100).ToString & " %"
                    Application.DoEvents()
                End If

                PointCourant = ListePointTotal(iPointSupprimer)
                ' ListePointsTraite is kept parallel to FrequencesPointsSupprimes, so the index
                ' found here is also the entry to update. Each lookup is a linear search, which
                ' makes the count quadratic in the number of points.
                oldLineRef = ListePointsTraite.IndexOf(PointCourant)

                If oldLineRef = -1 Then ' new polygon

                    NInfoPointASupprimer.pointAS = PointCourant
                    NInfoPointASupprimer.nOccur = 1
                    FrequencesPointsSupprimes.Add(NInfoPointASupprimer)
                    ListePointsTraite.Add(NInfoPointASupprimer.pointAS)

                Else    'previous polygon

                    'Verifier le nombre de fois que le point est utilisé
                    NInfoPointASupprimer.pointAS = PointCourant
                    NInfoPointASupprimer.nOccur = FrequencesPointsSupprimes(oldLineRef).nOccur + 1
                    ' As a Structure, the list element comes back as a copy, and its nOccur cannot
                    ' be changed in place. The whole value is written back at the same index
                    ' instead.
                    FrequencesPointsSupprimes(oldLineRef) = NInfoPointASupprimer

                End If
            Next

        End With
        ListePointsTraite.Clear()
        ListePointsTraite = Nothing
        Fform1.Label30.Text = ""
        Application.DoEvents()

    End Sub
    ''' ==========================================================================================

    Private Sub GeneraliserCalqueSimple(ByVal HeureDebutGeneralisation As String)


        ' Builds the new layer from the selected one minus PointsSupprimesDP and saves it. In
        ' single mode it also shows the point count report.
        Dim nbPointStock As Long
        Dim nbpointPolygone As Long
        Dim Cpt2 As Long
        Dim spoint As Object
        Dim Pj As Long

        Dim NumCalqueInitial As Long
        Dim TypeCalqueInitial As String

        Dim ListeDePointsPolygone As New List(Of PointF)
        Dim ListeDePointsPolygoneFinal As New List(Of PointF)

        Dim nPointsCalqueInitial As Long
        Dim nPointsCalqueFinal As Long
        Dim nDifferencePoints As Long
        Dim TauxDifferencePoints As Double


        'Creer un nouveau calque avec les points modifiés
        NumCalqueInitial = GestionCalques.FN_NumCalqueSelectionne 'calque intitial

        With TabCalques(NumCalqueInitial)

            'Constantes
            TypeCalqueInitial = GestionCalques.FN_TypeCalqueSelectionne(NumCalqueInitial)

            ' The new layer is created before the loop and stored back into the last TabCalques
            ' slot once it is filled.
            Dim CalqueGeneralise As Calque = FN_AjouterCalqueGeneralise() 'Ajouter le nouveau calque

            'Calcul total des points du calque

            For Pk = 1 To .nPolygones
                ListeDePointsPolygone.Clear()
                ListeDePointsPolygoneFinal.Clear()

                With .FondPolygone(Pk)
                    ' Inactive or empty polygons leave their slot in the new layer at its default,
                    ' with no coordinates.
                    If .Inactif = False Then
                        If .nPointsPoly > 0 Then

                            'calcul du nbre de point du polygone
                            nbpointPolygone = .nPointsPoly

                            'Liste de point du polygone
                            For i = 1 To nbpointPolygone
                                ListeDePointsPolygone.Add(.Coord(i))
                            Next


                            'ajouter le premier point quoi qu'il arrive
                            ListeDePointsPolygoneFinal.Add(TabCalques(NumCalqueInitial).FondPolygone(Pk).Coord(1))


                            ' Only the points between the first and the last, which are added
                            ' whatever happens.
                            For i = 1 To ListeDePointsPolygone.Count - 2 Step 1
                                spoint = ListeDePointsPolygone(i)
                                Pj = PointsSupprimesDP.IndexOf(spoint)
                                If Pj = -1 Then ListeDePointsPolygoneFinal.Add(ListeDePointsPolygone(i))
                            Next


                            'Ajouter le dernier point quoi qu'il arrive
                            ListeDePointsPolygoneFinal.Add(TabCalques(NumCalqueInitial).FondPolygone(Pk).Coord(nbpointPolygone))

                            ' Coord is 1-based, so list item k goes to Coord(k + 1) and Coord(0)
                            ' stays unused.
                            nbPointStock = ListeDePointsPolygoneFinal.Count - 1

                            With CalqueGeneralise.FondPolygone(Pk)

                                ReDim Preserve .Coord(nbPointStock + 1)
                                .Iden = TabCalques(NumCalqueInitial).FondPolygone(Pk).Iden
                                .nPointsPoly = nbPointStock + 1

                                For Cpt2 = 0 To nbPointStock
                                    .Coord(Cpt2 + 1) = ListeDePointsPolygoneFinal(Cpt2)
                                Next

                                'affichage information
                                Try
                                    Fform1.Label30.Text = RechercheResource("T0330") & .Iden & " (" & Pk.ToString & "/" & TabCalques(NumCalqueInitial).nPolygones.ToString & ")  " _
                                    & .nPointsPoly.ToString & "/" & TabCalques(NumCalqueInitial).FondPolygone(Pk).nPointsPoly.ToString & RechercheResource("T0325") & " " _
                                    & Math.Round(.nPointsPoly / TabCalques(NumCalqueInitial).FondPolygone(Pk).nPointsPoly * 100, 0).ToString & " %"

                                    Fform1.Label30.Show()
                                    Application.DoEvents()

                                Catch ex As Exception

                                End Try

                            End With 'calquegen

                        End If 'nbpointpolygone
                    End If 'if inactif
                End With 'polygone
            Next

            'supprimer l'affichage dans groupbox 5
            Fform1.Label30.Text = ""

            'definition du calque
            nCalques = TabCalques.Length - 1
            ' The last slot is the one FN_AjouterCalqueGeneralise added. The filled layer is
            ' stored there before saving.
            TabCalques(nCalques) = CalqueGeneralise


            'enregistrer les modif
            Call Enregistrer.EnregistrerDigitalisation()

            'Gestion affichage groupbox info
            Dim TexteStepInfo4 As String

            If YaIterationGeneralisation = True Then
                TexteStepInfo4 = RechercheResource("T0359") & nStepIteration.ToString & "/" & nIteration.ToString & "     "
            Else
                TexteStepInfo4 = ""
            End If

            TexteStepInfo4 = TexteStepInfo4 & RechercheResource("T0339") & "4/4 : "
            TexteStepInfo4 = TexteStepInfo4 & Now.ToString("HH:mm:ss") & vbCrLf
            TexteStepInfo4 = TexteStepInfo4 & RechercheResource("T0338")
            Fform1.Label23.Text = TexteStepInfo4
            Fform1.GroupBox17.Show()
            Application.DoEvents()


            Dim HeureFinGeneralisation As String = Now.ToString("HH:mm:ss")

            'atention modif avec heure calque gen
            System.Threading.Thread.Sleep(1000)

            ' The step 4/4 banner stays on screen for at least one second before it is hidden.
            Fform1.GroupBox17.Hide()
            Application.DoEvents()

            'Deselectionner toutes les cases à cocher
            Dim i1 As Long
            ' The loop stops one short, so only the newest layer, which was added last, stays
            ' checked.
            For i1 = 0 To Fform1.CheckedListBox2.Items.Count - 2
                'on ne decoche pas le dernier calque
                Fform1.CheckedListBox2.SetItemChecked(i1, False)
            Next

            'information
            If YaIterationGeneralisation = False Then

                'Calcul de la difference de points
                nPointsCalqueFinal = FN_CompterElementsCalques(CalqueGeneralise)
                nPointsCalqueInitial = FN_CompterElementsCalques(TabCalques(NumCalqueInitial))

                Fform1.ListBox1.SetSelected(GestionCalques.FN_NumCalqueSelectionne, True) 'Le calque que l'on vient de créer est déjà selectionné
                GestionBarreOutils() 'Affecter la barre d'outils
                Fform1.GroupBox1.Show() 'ne laisser qu'un seul menu groupbox ouvert'
                Application.DoEvents()

                'Calcul de la difference de points
                nDifferencePoints = nPointsCalqueInitial - nPointsCalqueFinal
                ' Example: 1200 points before and 900 after means 300 removed, a rate of 25
                ' percent.
                TauxDifferencePoints = Math.Round(nDifferencePoints / nPointsCalqueInitial * 100, 2)

                'Envoi le résultat de la généralisation dans une table de résultat
                Dim StrMsg0 As String

                'message info
                If Fform1.RadioButton34.Checked = True Then
                    StrMsg0 = StrDup(63, "=") & vbCrLf & RechercheResource("T0324") & vbCrLf
                End If

                If Fform1.RadioButton35.Checked = True Then
                    StrMsg0 = StrDup(63, "=") & vbCrLf & RechercheResource("T0365") & vbCrLf
                End If

                StrMsg0 = StrMsg0 & "[" & RechercheResource("T0345") & RechercheResource("T0342") & "]" & vbCrLf
                StrMsg0 = StrMsg0 & "[" & RechercheResource("T0344") & Fform1.NumericUpDown3.Value.ToString & "]" & vbCrLf
                StrMsg0 = StrMsg0 & vbCrLf
                StrMsg0 = StrMsg0 & RechercheResource("T0328") & HeureDebutGeneralisation & vbCrLf
                StrMsg0 = StrMsg0 & StrDup(63, "=") & vbCrLf & vbCrLf

                StrMsg0 = StrMsg0 & RechercheResource("T0357") & vbCrLf
                StrMsg0 = StrMsg0 & .NomCalque & vbCrLf & vbCrLf

                StrMsg0 = StrMsg0 & RechercheResource("T0272") & vbCrLf
                StrMsg0 = StrMsg0 & CalqueGeneralise.NomCalque & vbCrLf & vbCrLf

                StrMsg0 = StrMsg0 & RechercheResource("T0273") & nPointsCalqueInitial.ToString & vbCrLf
                StrMsg0 = StrMsg0 & RechercheResource("T0274") & nPointsCalqueFinal.ToString & vbCrLf
                StrMsg0 = StrMsg0 & RechercheResource("T0275") & nDifferencePoints.ToString & vbCrLf & vbCrLf

                StrMsg0 = StrMsg0 & RechercheResource("T0276") & TauxDifferencePoints.ToString


                Form2.RichTextBox1.Text = StrMsg0
                AfficherElementsTropDePoints()
                Form2.ShowDialog()

            End If

        End With

    End Sub

    ''' ==========================================================================================

    Public Sub GeneraliserCalqueMultiple()

        'application serie de calques

        'Initialiser les variables de calques successifs
        YaIterationGeneralisation = True
        ' kPremierCalque is reset so that the first Generaliser call records the source layer.
        ' Every report row compares against that layer.
        kPremierCalque = -1
        Dim StepMin As Long = Fform1.NumericUpDown4.Value
        Dim StepMax As Long = Fform1.NumericUpDown5.Value
        Dim StepInc As Long = Fform1.NumericUpDown6.Value
        ' This is the number of tolerance values in the series. Example: from 2 to 20 by 3 gives
        ' 18 / 3 + 1 = 7 steps: 2, 5, 8, 11, 14, 17, 20. The division is whole: from 1 to 20 by 4
        ' gives 19 \ 4 + 1 = 5 steps, as the loop below.
        nIteration = (StepMax - StepMin) \ StepInc
        nIteration += 1
        nStepIteration = 0


        'message
        Dim StrMsg0 As String
        If Fform1.RadioButton34.Checked = True Then
            StrMsg0 = StrDup(63, "=") & vbCrLf & RechercheResource("T0324") & vbCrLf
        End If

        If Fform1.RadioButton35.Checked = True Then
            StrMsg0 = StrDup(63, "=") & vbCrLf & RechercheResource("T0365") & vbCrLf
        End If

        StrMsg0 = StrMsg0 & "[" & RechercheResource("T0345") & RechercheResource("T0343") & "]" & vbCrLf & vbCrLf
        StrMsg0 = StrMsg0 & RechercheResource("T0328") & Now.ToString("HH:mm:ss") & vbCrLf & StrDup(63, "=") & vbCrLf
        Form2.RichTextBox1.Text = StrMsg0

        ' Index of each step's generalised layer, the first layer the step adds; CheckBox11 adds
        ' the related layers after it. A step that adds none (a .P layer) gives the last layer.
        Dim CalquesGeneralises As New List(Of Long)

        'boucle des différentes generalisations
        For ResoGen = StepMin To StepMax Step StepInc

            With Fform1
                ' Generaliser reads the tolerance from NumericUpDown3, so each value of the series
                ' is pushed into it before the call.
                .NumericUpDown3.Value = ResoGen
                Application.DoEvents()
            End With

            'compteur
            nStepIteration += 1
            Dim kCalqueEtape As Long = Fform1.ListBox1.Items.Count

            Call Generaliser()
            CalquesGeneralises.Add(Math.Min(kCalqueEtape, Fform1.ListBox1.Items.Count - 1))

            'message
            Dim num1 As Long = nStepIteration - 1
            Dim StrMsg1 As String
            StrMsg1 = RechercheResource("T0359") & nStepIteration.ToString 'step 2/15 
            StrMsg0 = StrMsg1 & StrDup(63 - Len(StrMsg1), "-") & vbCrLf '—————————————
            ' Recomputes the current tolerance from the step number; it equals ResoGen for the
            ' same step.
            Dim ResoGenA As Long = StepMin + (StepInc * num1)
            StrMsg0 = StrMsg0 & "[" & RechercheResource("T0344") & ResoGenA.ToString & "]" & vbCrLf & vbCrLf

            'Calque original modifie
            Dim CalqueInitial As Calque = TabCalques(kPremierCalque)
            StrMsg0 = StrMsg0 & RechercheResource("T0357") & CalqueInitial.NomCalque & vbCrLf
            StrMsg0 = StrMsg0 & RechercheResource("T0273") & FN_CompterElementsCalques(CalqueInitial).ToString & vbCrLf & vbCrLf

            'Calque modifié
            Dim CalqueGeneralise As Calque = TabCalques(CalquesGeneralises(num1))
            StrMsg0 = StrMsg0 & RechercheResource("T0272") & CalqueGeneralise.NomCalque & vbCrLf
            StrMsg0 = StrMsg0 & RechercheResource("T0274") & FN_CompterElementsCalques(CalqueGeneralise).ToString & vbCrLf & vbCrLf

            'Calcul de la difference de points
            Dim RetirerPoints As Long
            Dim taux As Double
            RetirerPoints = FN_CompterElementsCalques(CalqueInitial) - FN_CompterElementsCalques(CalqueGeneralise)
            taux = Math.Round(RetirerPoints / FN_CompterElementsCalques(CalqueInitial) * 100, 2)
            StrMsg0 = StrMsg0 & RechercheResource("T0275") & RetirerPoints.ToString & vbCrLf
            StrMsg0 = StrMsg0 & RechercheResource("T0276") & taux.ToString & vbCrLf
            Form2.RichTextBox1.Text = Form2.RichTextBox1.Text & vbCrLf & StrMsg0 & vbCrLf


            If Fform1.RadioButton32.Checked = True Then 'Permettre l'affichage 
                Fform1.ListBox1.SetSelected(GestionCalques.FN_NumCalqueSelectionne, True) 'remettre le calque courant sélectionné
                Dim StrMsg3 As String = Fform1.ListBox1.SelectedItem.ToString
                Application.DoEvents()
            End If

            Fform1.ListBox1.SetSelected(kPremierCalque, True) 'remettre le calque de base temporairement sinon le calque et le dessin ne valide pas correctement la premiere fois
            Dim StrMsg4 As String = Fform1.ListBox1.SelectedItem.ToString

            Application.DoEvents()

        Next

        'deselectionner le dernier calque
        Fform1.ListBox1.SetSelected(kPremierCalque, False)
        Fform1.CheckedListBox2.SetItemChecked(kPremierCalque, False)
        Application.DoEvents()


        'deuxieme message
        'tableau generalisation
        Dim StrMsg2 As String
        StrMsg2 = RechercheResource("T0356")
        StrMsg0 = StrMsg2 & StrDup(63 - Len(StrMsg2), "-") & vbCrLf & vbCrLf
        StrMsg0 = StrMsg0 & RechercheResource("T0449") & vbCrLf
        StrMsg0 = StrMsg0 & RechercheResource("T0450") & vbCrLf

        'boucle pour afficher la generalisation
        nStepIteration = 0

        For ResoGen = StepMin To StepMax Step StepInc

            nStepIteration += 1

            'colonne 1
            'num
            Dim num1 = nStepIteration
            StrMsg2 = num1.ToString
            ' Columns are right-aligned by padding to fixed widths of 7, 8, 8, 10, 12 and 13
            ' characters.
            StrMsg0 = StrMsg0 & StrDup(7 - Len(StrMsg2), " ") & StrMsg2

            'resotex
            Dim ResoGenA As Long = StepMin + (StepInc * (num1 - 1))
            StrMsg2 = ResoGenA.ToString
            StrMsg0 = StrMsg0 & StrDup(8 - Len(StrMsg2), " ") & StrMsg2

            ' pointe = premier (ca marche si plusieurs iterations, voir theorie scolaire)
            CalqueEnCours = TabCalques(kPremierCalque)
            Dim NbPointsTotauxInitial As Long = FN_CompterElementsCalques(CalqueEnCours).ToString
            StrMsg2 = NbPointsTotauxInitial.ToString
            StrMsg0 = StrMsg0 & StrDup(8 - Len(StrMsg2), " ") & StrMsg2

            ' pointpg
            CalqueEnCours = TabCalques(CalquesGeneralises(nStepIteration - 1))
            Dim NbPointsTotauxGeneralise As Long = FN_CompterElementsCalques(CalqueEnCours).ToString
            StrMsg2 = NbPointsTotauxGeneralise.ToString
            StrMsg0 = StrMsg0 & StrDup(10 - Len(StrMsg2), " ") & StrMsg2

            'colonne 2 
            'incertitude
            Dim RetirerPoints As Long
            RetirerPoints = NbPointsTotauxInitial - NbPointsTotauxGeneralise
            StrMsg2 = RetirerPoints.ToString
            StrMsg0 = StrMsg0 & StrDup(12 - Len(StrMsg2), " ") & StrMsg2
            ' pointend
            Dim taux As Double
            taux = Math.Round(RetirerPoints / NbPointsTotauxInitial * 100, 1)
            ' When the rounded rate has no decimals, 0.1 is added and then turned back to 0, so
            ' one decimal always shows with either separator. Example: 25 becomes 25.1, prints
            ' "25.1" and is replaced by "25.0".
            If Math.Round(RetirerPoints / NbPointsTotauxInitial * 100, 0) = Math.Round(RetirerPoints / NbPointsTotauxInitial * 100, 1) Then
                'forcer l'affichage d'une décimale
                taux += 0.1
                StrMsg2 = taux.ToString
                StrMsg2 = Replace(StrMsg2, ",1", ",0")
                StrMsg2 = Replace(StrMsg2, ".1", ".0")
            Else
                StrMsg2 = taux.ToString
            End If
            StrMsg0 = StrMsg0 & StrDup(13 - Len(StrMsg2), " ") & StrMsg2 & vbCrLf

        Next

        Form2.RichTextBox1.Text = Form2.RichTextBox1.Text & vbCrLf & StrMsg0 & vbCrLf

        AfficherElementsTropDePoints()
        Form2.ShowDialog()

        'remettre le dernier calque
        Fform1.ListBox1.SetSelected(Fform1.ListBox1.Items.Count - 1, True) ' -1 car le dernier est le contour de l'aire d'étude
        GestionBarreOutils() 'Affecter la barre d'outils
        Fform1.GroupBox1.Show() 'ne laisser qu'un seul menu groupbox ouvert'
        Application.DoEvents()

        ' Leaving series mode makes later single runs use single naming and show their own report.
        YaIterationGeneralisation = False
        kPremierCalque = -1

    End Sub


    ''' ==========================================================================================

    Private Sub DistanceRadialeMinAlgorithme(ByVal points As List(Of PointF), ByVal tolerance As Double)

        'ajouter calque Remfi
        If points Is Nothing Then Exit Sub
        If points.Count < 3 Then Exit Sub

        Dim lastPoint As Integer = points.Count - 1

        ' Point 0 is the starting anchor but never goes into this list. It is reported as dropped
        ' unless a later kept point has the same coordinates. Unlike the Douglas-Peucker path,
        ' there is no minimum kept count here.
        Dim ListePointGeneralise As New List(Of PointF)
        Dim firstPoint As Long
        Dim X1 As Double
        Dim X2 As Double
        Dim Y1 As Double
        Dim Y2 As Double
        Dim Distance As Double
        Dim spoint As PointF
        firstPoint = 0

        ' A point is kept once it lies farther than the tolerance from the last kept point, and it
        ' then becomes the new anchor. Example with anchor (0,0) and tolerance 0.5: (0,0.4) is 0.4
        ' away and dropped, while (3,4) is 5 away and kept.
        For lastPoint = 1 To points.Count - 1
            X1 = points(lastPoint).X
            X2 = points(firstPoint).X
            X1 = X1 - X2
            X1 = X1 * X1
            Y1 = points(lastPoint).Y
            Y2 = points(firstPoint).Y
            Y1 = Y1 - Y2
            Y1 = Y1 * Y1
            Distance = X1 + Y1

            If Distance > 0.0 Then
                Distance = CDbl(Math.Sqrt(Distance))
            Else
                Distance = 0.0
            End If

            If Distance > tolerance Then
                ListePointGeneralise.Add(points(lastPoint))
                firstPoint = lastPoint
            End If
        Next lastPoint

        'Vérifier si pas d'erreur, Rechercher les points supprimés et ajouter dans une liste

        For lastPoint = 0 To points.Count - 1
            spoint = points(lastPoint)
            If ListePointGeneralise.IndexOf(spoint) = -1 Then PointsSupprimesDP.Add(points(lastPoint))

        Next lastPoint

        Exit Sub

    End Sub

    ''' ==========================================================================================
    Public Sub ListePointsContoursExterieurs()
        'permet de créer la liste des points composants le contour de l'aire d'étude en coord réelles dans l'enregistrement des points supprimés DP

        'Processus : suppression de la liste, vérification si le calque départ est de type polygone d'étude, sinon on ne fait rien.
        ' on selectionne le premier calque, on rentre en mode Remfi (calque intermediaire), on selectionne le type .P avec DP
        '...et F=1, on remet le calque de départ , o ne sort pas du mode remfi. on ajoute les points contours exterieurs à la liste qu'on créé dans Remfi
        ' reprise du calque de départ et sortie du mode Remfi

        Dim NumCalqueInitial As Long

        ' Outer contour points are gathered only for .S layers. For any other type the list is
        ' emptied, so no contour from an earlier run is used.
        If GestionCalques.FN_TypeCalqueSelectionne(GestionCalques.FN_NumCalqueSelectionne) <> ".S" Then

            PointsContoursExterieurs.Clear()

            Exit Sub
        End If

        'Recherche des points composants les contours du polygone d'étude pour un calque selectionné dans Remfi

        'enregistre le calque de départ
        NumCalqueInitial = GestionCalques.FN_NumCalqueSelectionne

        'choisir Remfi
        Fform1.Button34.PerformClick()
        ' The clicks act on the current selection. The points below are read from whichever layer
        ' is selected after them, and the starting layer is selected again at the end.
        Application.DoEvents()

        'ajouter la db de points selectionnés
        Fform1.RadioButton22.Checked = True
        Application.DoEvents()

        'appliquer sur le calque 1
        Fform1.Button35.PerformClick() 'air 3
        Application.DoEvents()


        'ajouter les points de l'aire d'étude
        Dim NumCalque As Long = GestionCalques.FN_NumCalqueSelectionne
        Dim PremierPolygone As Calque

        'Vérifier le calque sélectionné
        PremierPolygone = TabCalques(NumCalque)
        PointsContoursExterieurs.Clear()

        With PremierPolygone

            'Enregistrer les points de l aire d'étude
            For iP As Long = 1 To .nPolygones

                With .FondPolygone(iP)

                    If .Inactif = False Then
                        If .nPointsPoly > 0 Then

                            For i = 1 To .nPointsPoly
                                PointsContoursExterieurs.Add(.Coord(i))
                            Next

                        End If
                    End If
                End With
            Next

        End With


        'remttre le calque de départ et sortir du Remfi
        Fform1.Button3.PerformClick()
        Fform1.ListBox1.SetSelected(NumCalqueInitial, True)

    End Sub

    ''' ==========================================================================================

    Private Sub AfficherElementsTropDePoints()

        'Ajout d'informations sur le calque généralisé
        Dim i1 As Long

        Dim NbCalquesTotal = FN_NbCalquesTotal()

        ' Index i1 in AffichageCalqueColl maps to TabCalques(i1 - 1); index 0 is unused.
        Dim AffichageCalqueColl(NbCalquesTotal) As Object
        Dim TexteRapport As String


        'Calcul des elements supérieurs à 32000

        ' 1ere partie
        'rechercher les elements dépassant 32000 points par calque

        For i1 = 1 To NbCalquesTotal

            'selectionner la table 
            AffichageCalqueColl(i1) = New List(Of String)

            'rechercher les calques generalise
            CalqueEnCours = TabCalques(i1 - 1)


            ' Only generalised layers, with names tagged "Gen[F=" or "DP[F=", that have polygons
            ' are checked. Point layers get a header but are never flagged.
            If Not (InStr(1, CalqueEnCours.NomCalque, "Gen[F=") = 0 And InStr(1, CalqueEnCours.NomCalque, "DP[F=") = 0) AndAlso CalqueEnCours.nPolygones > 0 Then

                'type de calque
                Dim TypeCalque As String = FN_TypeCalqueSelectionne(i1 - 1)

                'ligne de description calque
                AffichageCalqueColl(i1).Add(vbCrLf)
                AffichageCalqueColl(i1).Add(RechercheResource("T0456") & CalqueEnCours.NomCalque)


                'compter et ajouter les elements dont # de points >32000
                Dim nbPointsPolygone As Long
                For i As Long = 1 To CalqueEnCours.nPolygones
                    With CalqueEnCours.FondPolygone(i)
                        If .Inactif = False Then
                            If .nPointsPoly > 0 Then
                                nbPointsPolygone = .nPointsPoly
                                TexteRapport = TexteRapport & nbPointsPolygone.ToString & "  "

                                ' Ajout si depasse 32000 points
                                If TypeCalque <> ".P" Then
                                    If nbPointsPolygone > 32000 Then
                                        AffichageCalqueColl(i1).Add(.Iden & " " & nbPointsPolygone.ToString)
                                    End If
                                End If

                            End If
                        End If
                    End With 'fond polygone

                Next

            End If
        Next


        ' 2eme partie
        'ajout des informations si depassement du nbre de points total

        Dim YaElementsTropDePoints As Boolean = False

        For i = 1 To NbCalquesTotal
            ' A qualifying layer's list starts with a blank line and a header line, so more than 2
            ' entries means at least one element above 32000 points. Layers that do not qualify
            ' still get an empty list, so this count always exists.
            If AffichageCalqueColl(i).count > 2 Then YaElementsTropDePoints = True
        Next

        If YaElementsTropDePoints = True Then

            TexteRapport = StrDup(63, "=") & vbCrLf
            TexteRapport = TexteRapport & vbCrLf & RechercheResource("T0451") & vbCrLf & vbCrLf
            TexteRapport = TexteRapport & RechercheResource("T0452") & vbCrLf & vbCrLf
            TexteRapport = TexteRapport & RechercheResource("T0453") & vbCrLf & vbCrLf
            TexteRapport = TexteRapport & RechercheResource("T0454") & vbCrLf & vbCrLf
            TexteRapport = TexteRapport & RechercheResource("T0455") & vbCrLf & vbCrLf
            TexteRapport = TexteRapport & RechercheResource("T0457")

            For i = 1 To NbCalquesTotal

                If AffichageCalqueColl(i).count > 2 Then
                    For Each item In AffichageCalqueColl(i)
                        TexteRapport = TexteRapport + item + vbCrLf
                    Next

                End If

            Next

            Form2.RichTextBox1.Text += TexteRapport

        End If


        'seconde partie
        TexteRapport = StrDup(63, "=") & vbCrLf & RechercheResource("T0329") & Now.ToString("HH:mm:ss") & vbCrLf & StrDup(63, "=") & vbCrLf

        Form2.RichTextBox1.Text += vbCrLf & vbCrLf & TexteRapport


    End Sub

    ''' <summary>
    ''' Applies the selected layer's removals to every other .S or .L layer not already generalised,
    ''' creating one "_R" layer per source, and saves once at the end. Example: "Parcelles.S" at
    ''' value 5 gives "Parcelles Gen[F=5]_R.S".
    ''' </summary>
    Private Sub AppliquerGeneralisationSurAutresCalques(ByVal NomCalqueSelectionne As String, ByVal TypeCalqueSelectionne As String)
        'Methode = remplacer le nom du calque sélectionné par le nom d'un autre calque sans la generalisation

        Dim NbCalquesTotal = Fform1.ListBox1.Items.Count
        Dim i1 As Long

        'Faire la recherche
        Dim CalqueInitial As Long = -1
        Dim position2 As Long = InStr(1, NomCalqueSelectionne, TypeCalqueSelectionne)
        ' This is the selected name up to its type suffix. Any layer whose name contains it counts
        ' as a version of the selected layer and is skipped. Example: "Lots.S" gives "Lots", so
        ' "Lots North.S" is skipped.
        Dim NomCalqueDebut As String = Mid(NomCalqueSelectionne, 1, position2 - 1)


        ' The layer count is taken before the loop, so layers added by FN_AjouterCalqueApplique
        ' during it are not visited. CalqueInitial advances with i1 and always equals it.
        For i1 = 0 To NbCalquesTotal - 1


            Dim NomCalque As String
            Dim TypeCalque As String
            Dim position As Long

            'Recherche du nom du calque correspondant dans l'application de generalisation multiple
            CalqueInitial = CalqueInitial + 1

            NomCalque = TabCalques(i1 - 0).NomCalque
            TypeCalque = GestionCalques.FN_TypeCalqueSelectionne(CalqueInitial)

            If NomCalque = NomCalqueSelectionne Then GoTo Suivant
            ' A type cannot be both .S and .L, so Xor acts as Or here.
            If TypeCalque = ".S" Xor TypeCalque = ".L" Then

                'rechercher si pas deja fait une generalisation auparavant.
                If InStr(1, NomCalque, "Gen[") > 0 Then GoTo Suivant


                'ECHANGE
                position = InStr(1, NomCalque, TypeCalque)

                'nom du calque initial sans le type de calque
                Dim NomCalquebody As String = Mid(NomCalque, 1, position - 1)

                'verification du nom du calque initial sans le type de calque
                position = InStr(1, NomCalque, NomCalqueDebut)

                If position > 0 Then GoTo Suivant


                'Completer le nom sans le type de calque
                Dim NomCalqueFinal As String
                If YaIterationGeneralisation = False Then
                    NomCalqueFinal = NomCalquebody & " Gen[F=" & Fform1.NumericUpDown3.Value.ToString & "]_R" & TypeCalque
                Else

                    NomCalqueFinal = NomCalquebody & " Gen[" & nStepIteration.ToString & "] DP[F=" & Fform1.NumericUpDown3.Value.ToString & "]_R" & TypeCalque
                End If


                'creer un calque lié au calque selectionné sauf le calque initial
                Dim NewCalque As Calque = FN_AjouterCalqueApplique(NomCalque, TypeCalque, CalqueInitial, NomCalqueFinal)

                With TabCalques(CalqueInitial)

                    Dim ListePointsPoly As New List(Of PointF)
                    Dim ListePointsPolyGeneralises As New List(Of PointF)

                    For Pk = 1 To .nPolygones

                        Dim spoint As Object
                        Dim Pj As Long
                        ListePointsPoly.Clear()
                        ListePointsPolyGeneralises.Clear()

                        With .FondPolygone(Pk)

                            If .Inactif = False Then

                                If .nPointsPoly > 0 Then

                                    'Liste de point par polygone 
                                    Dim nbPtsDepart As Long
                                    nbPtsDepart = .nPointsPoly
                                    For i = 1 To nbPtsDepart
                                        ListePointsPoly.Add(.Coord(i))
                                    Next

                                    'Ajouter le premier point
                                    ListePointsPolyGeneralises.Add(TabCalques(CalqueInitial).FondPolygone(Pk).Coord(1))


                                    'enlever les points de la généralisation
                                    For i = 1 To ListePointsPoly.Count - 2 Step 1
                                        ' The list is 0-based: index 0 is the first point, added
                                        ' above, and the last is added below, so the scan runs
                                        ' over the points between them. Only
                                        ' coordinates in PointsSupprimesDP are dropped, so a
                                        ' related layer loses only vertices at exactly the same
                                        ' positions.
                                        spoint = ListePointsPoly(i)
                                        Pj = PointsSupprimesDP.IndexOf(spoint)

                                        If Pj = -1 Then
                                            ListePointsPolyGeneralises.Add(ListePointsPoly(i))
                                        End If
                                    Next


                                    'Ajouter le dernier point
                                    ListePointsPolyGeneralises.Add(TabCalques(CalqueInitial).FondPolygone(Pk).Coord(nbPtsDepart))

                                    Dim nbPointStock As Long = ListePointsPolyGeneralises.Count - 1

                                    Try

                                        With NewCalque.FondPolygone(Pk)

                                            ReDim Preserve .Coord(nbPointStock + 1)
                                            .Iden = TabCalques(CalqueInitial).FondPolygone(Pk).Iden
                                            .nPointsPoly = nbPointStock + 1


                                            For Cpt2 = 0 To nbPointStock
                                                .Coord(Cpt2 + 1) = ListePointsPolyGeneralises(Cpt2)
                                            Next


                                        End With
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                    End Try

                                End If
                            End If

                        End With
                    Next


                End With

            End If
Suivant:

        Next

        Enregistrer.EnregistrerDigitalisation()

    End Sub


    ''' <summary>
    ''' Adds an empty layer with the same polygon count as layer NumcalqueInitial and the given
    ''' name. It then checks and selects the layer and returns it for filling.
    ''' </summary>
    Private Function FN_AjouterCalqueApplique(ByVal NomCalqueInitial As String, ByVal TypeCalqueInitial As String, ByVal NumcalqueInitial As Long, ByVal NomCalqueFinal As String) As Calque

        'Creer le nouveau calque 


        With TabCalques(NumcalqueInitial)

            'Ajouter Preparation du nouveau calque
            nCalques = Fform1.ListBox1.Items.Count 'première case=0
            ' This follows the same growth rule as FN_AjouterCalqueGeneralise: the slot index is
            ' ListBox1's count, so the list boxes and arrays must stay aligned.
            ReDim Preserve TabCalques(nCalques)
            ReDim Preserve TabCalquesCheck(nCalques)
            ReDim Preserve TabCalquesCouleur(nCalques)
            TabCalquesCouleur(nCalques) = GestionCalques.FN_ChoixCouleurCalque()

            TabCalques(nCalques).nPolygones = .nPolygones
            ReDim TabCalques(nCalques).FondPolygone(.nPolygones)
            TabCalques(nCalques).NomCalque = NomCalqueFinal
            Fform1.ListBox1.Items.Add(NomCalqueFinal) 'Ajout du calque a la liste
            Fform1.CheckedListBox2.Items.Add(NomCalqueFinal) ' ajout a la liste de modification de calques 
            Fform1.CheckedListBox2.SetItemChecked(nCalques, True) ' cocher la case
            Fform1.CheckedListBox2.SetSelected(nCalques, True) ' le calque est sélectionné
            Fform1.ListBox1.SetSelected(nCalques, True) 'determine le calque a generaliser
            FN_AjouterCalqueApplique = TabCalques(nCalques)
            Application.DoEvents()
        End With

    End Function

End Module
