''' <summary>
''' Builds outer-contour polygons by merging the polygons of the selected layer into a new layer. It
''' can merge per class, using a tab-separated table that maps each polygon key to a class.
''' LireDonneesAgregation or CréerFichierAgrégation fill that table through StatLireFichierTexte,
''' which asks for the key column and the class column. StatLireFichierTexte fills
''' TabloStatRegroupements and TabloModalitesRegroupement and sets YaRegroupement.
''' DefinirRegionAgregation then reads those globals, adds the output layer through
''' AjouterCalqueContoursExterieurs and clears YaRegroupement at the end. Without a loaded table,
''' every active polygon of the layer is merged as one group.
''' </summary>
Module AgregerPolys
    ''' <summary>
    ''' Turns polygon sides into segments and drops every side drawn more than once, because such
    ''' sides are shared by neighbours. The remaining boundary segments are chained into closed
    ''' rings. Each ring with at least three distinct corners becomes a polygon of the new layer.
    ''' With grouping, the whole pass runs once per class through label 1.
    ''' </summary>
    Public Sub DefinirRegionAgregation()
        Dim iNumPoly As Long
        Dim ii As Long
        Dim nCopiesSegment As Long
        Dim jLig As String
        Dim NumPolyAnte As Long
        Dim NouvelIden As Long
        Dim txt As String
        Dim txtIden As String
        Dim i, j As Long
        Dim iPts, iSe, nSe As Long
        Dim X1, Y1 As Double
        Dim idPoly As Long
        Dim NewSe As Long
        Dim nSe0 As Long
        Dim CalqueOK As Calque
        Dim CalqueFondContour As Calque
        Dim nClassesListées As Long
        Dim nPolyAgreg As Long
        Dim nClasses As Long
        Dim Grpth, Grpth2 As System.Drawing.Drawing2D.GraphicsPath
        Dim nSe1, jj, nPtsErr, nSe2 As Long
        Dim TabloSeNonExternes(1) As SegmentFond
        Dim TabloSeExternes(1) As SegmentFond
        Dim SeCourant, SeTest As SegmentFond
        Dim TabloPtsPoly(0) As PointF
        Dim nSeExt As Long
        Dim Titre As String
        Dim nPtsPoly As Long
        Dim CleClasse As String
        Dim k1 As Long

        Titre = RechercheResource("T0036")

        nClassesListées = 0
        NumPolyAnte = 0
        nClasses = 0
        ' The source layer is captured before AjouterCalqueContoursExterieurs runs, because that
        ' call adds and selects the new layer.
        iNumPoly = GestionCalques.FN_NumCalqueSelectionne()
        CalqueOK = TabCalques(iNumPoly)

        AjouterCalqueContoursExterieurs()

        ' DefinirRegionAgregation reads the layer at FN_NumCalqueSelectionne() right after the
        ' call above, and it writes the result back to the same index at the end.
        CalqueFondContour = TabCalques(GestionCalques.FN_NumCalqueSelectionne())
        Fform1.GroupBox6.Hide()
        Application.DoEvents()

        Dim Nbdec As Integer = 0 'Nombre de décimales

        If Fform1.RadioButton23.Checked Then Nbdec = 2
        If Fform1.RadioButton17.Checked Then Nbdec = 1
        If Fform1.RadioButton18.Checked Then Nbdec = 0

1:      nSe1 = 0
        ' Label 1 restarts here for each class, so the segment count starts again from zero.
        ' NumPolyAnte and NouvelIden are not reset, so the polygons of every class are appended to
        ' the same layer with one running numbering.
        nSe0 = 0
        nPolyAgreg = CalqueOK.nPolygones

        If nPolyAgreg > 0 Then
            nClassesListées = nClassesListées + 1

            For iNumPoly = 1 To nPolyAgreg
                With CalqueOK.FondPolygone(iNumPoly)
                    nPtsPoly = .nPointsPoly
                    ' Inactive or empty polygons contribute no segments. Polygons with one or two
                    ' points also fall through the If below to label 2.
                    If .Inactif Then GoTo 2
                    If nPtsPoly <= 0 Then GoTo 2
                    If (nPtsPoly > 2) Then
                        ' With grouping, a polygon is used only if its key is found in the table
                        ' and its class equals the class of this pass.
                        If YaRegroupement = True Then

                            txt = TabloModalitesRegroupement(nClassesListées)

                            ' The key is the identifier up to the first "-", so "123-4" is looked
                            ' up as "123".
                            CleClasse = .Iden
                            idPoly = InStr(1, CleClasse, "-")
                            If idPoly > 0 Then CleClasse = Mid(CleClasse, 1, idPoly - 1)
                            For k1 = 1 To NumLignesFichierRegroupement
                                If CleClasse = TabloStatRegroupements(k1, 1) Then
                                    jLig = TabloStatRegroupements(k1, 2)
                                    If txt = jLig Then GoTo 441
                                End If
                            Next
                            ' The key is absent from the table or belongs to another class, so the
                            ' polygon is skipped.
                            GoTo 2
                        End If

441:
                        nSe1 = nSe1 + nPtsPoly
                        ' Each polygon's ring is rebuilt from scratch. i is the last filled index,
                        ' and -1 means empty.
                        ReDim TabloPtsPoly(1)
                        i = -1
                        For iPts = 1 To nPtsPoly
                            ' Comparing the rounded values lets points that round to the same
                            ' value be dropped as a consecutive duplicate. For example, with 0
                            ' decimals, 3.4 and 2.6 both give 3.
                            If Fform1.RadioButton22.Checked = True Then
                                X1 = .Coord(iPts).X
                                Y1 = .Coord(iPts).Y
                            Else
                                X1 = Math.Round(.Coord(iPts).X, Nbdec)
                                Y1 = Math.Round(.Coord(iPts).Y, Nbdec)
                            End If
                            If i >= 0 Then
                                If TabloPtsPoly(i).X = X1 And TabloPtsPoly(i).Y = Y1 Then
                                    GoTo 7
                                End If
                            End If
                            i = i + 1
                            ReDim Preserve TabloPtsPoly(i)
                            TabloPtsPoly(i).X = X1
                            TabloPtsPoly(i).Y = Y1
7:
                        Next iPts  'boucle de points

                        ' Closes the ring if it is open, so the segment loop also creates the side
                        ' from the last point back to the first.
                        If TabloPtsPoly(i) <> TabloPtsPoly(0) Then
                            i = i + 1
                            ReDim Preserve TabloPtsPoly(i)
                            TabloPtsPoly(i) = TabloPtsPoly(0)
                        End If

                        ReDim Preserve TabloSeNonExternes(nSe0 + i)
                        'Boucle de segment (fin de polygone)
                        For j = 1 To i
                            ' Skips a segment that retraces the last one stored for this polygon
                            ' in either direction. Only that segment is compared; a side shared
                            ' with another polygon is stored for each, and the pass below drops
                            ' both copies.
                            If j > 1 Then
                                If TabloSeNonExternes(nSe0).ptDepart = TabloPtsPoly(j) And
                                        TabloSeNonExternes(nSe0).ptArrivee = TabloPtsPoly(j - 1) Then
                                    GoTo 111
                                End If
                                If TabloSeNonExternes(nSe0).ptArrivee = TabloPtsPoly(j) And
                                        TabloSeNonExternes(nSe0).ptDepart = TabloPtsPoly(j - 1) Then
                                    GoTo 111
                                End If
                            End If

                            'n'existe pas : on le crée
                            nSe0 = nSe0 + 1
                            ' Each segment runs from the later point back to the earlier one.
                            ' Comparisons elsewhere test both directions, so the orientation does
                            ' not matter.
                            TabloSeNonExternes(nSe0).ptDepart = TabloPtsPoly(j)
                            TabloSeNonExternes(nSe0).ptArrivee = TabloPtsPoly(j - 1)
                            TabloSeNonExternes(nSe0).valide = True

111:
                        Next j  'boucle de segment (fin de polygone)
                        ' Trims the array to the segments actually stored, so later loops can use
                        ' nSe0 as the upper bound.
                        ReDim Preserve TabloSeNonExternes(nSe0)
                    End If
2:
                End With
            Next iNumPoly  'boucle de polygone

            If nSe0 > 0 Then

                'Initialisation : invalider les séquences non unies
                For ii = 1 To nSe0
                    ' nCopiesSegment counts every live copy of this segment in either direction, itself
                    ' included, and each copy is switched off. An edge drawn once gives 1 and
                    ' stays on; an edge shared by two polygons gives 2, so both copies are dropped
                    ' as interior and only outer-boundary edges survive.
                    nCopiesSegment = 0
                    If TabloSeNonExternes(ii).valide = False Then GoTo 80
                    SeCourant = TabloSeNonExternes(ii)
                    For jj = 1 To nSe0
                        If TabloSeNonExternes(jj).valide = False Then GoTo 81
                        SeTest = TabloSeNonExternes(jj)
                        ' At jj = ii the segment matches itself, so an edge that is present once
                        ' counts 1.
                        If SeCourant.ptDepart = SeTest.ptDepart And SeCourant.ptArrivee = SeTest.ptArrivee Then
                            TabloSeNonExternes(jj).valide = False
                            nCopiesSegment = nCopiesSegment + 1
                        Else
                            If SeCourant.ptArrivee = SeTest.ptDepart And SeCourant.ptDepart = SeTest.ptArrivee Then
                                TabloSeNonExternes(jj).valide = False
                                nCopiesSegment = nCopiesSegment + 1
                            End If
                        End If
81:
                    Next jj
                    If nCopiesSegment > 1 Then
                        TabloSeNonExternes(ii).valide = False
                    Else
                        TabloSeNonExternes(ii).valide = True
                    End If
80:
                Next ii
                'Placer les séquences valides dans TabloSeExternes
                nSeExt = 0
                ' Copies the surviving boundary segments to slots 1 to nSeExt. Slot 0 of
                ' TabloSeExternes is unused.
                For ii = 1 To nSe0
                    If TabloSeNonExternes(ii).valide Then
                        nSeExt = nSeExt + 1
                        ReDim Preserve TabloSeExternes(nSeExt)
                        TabloSeExternes(nSeExt) = TabloSeNonExternes(ii)
                    End If
                Next

                nSe = 0 'nombre total de séquences
                ReDim Preserve TabloPtsPoly(2)
                TabloPtsPoly(0).X = -1
                TabloPtsPoly(0).Y = -1
                TabloPtsPoly(1).X = 1
                TabloPtsPoly(1).Y = 1
                TabloPtsPoly(2).X = 0
                TabloPtsPoly(2).Y = -1
                NouvelIden = 0
2000:
                Grpth = New System.Drawing.Drawing2D.GraphicsPath

                Grpth.AddPolygon(TabloPtsPoly)
                nSe2 = nSe
                ' The first unused boundary segment starts a new ring.
                For iSe = 1 To nSeExt    'Boucle de recherche de la séquence suivante
                    If TabloSeExternes(iSe).valide Then
                        NewSe = iSe
                        GoTo 8
                    End If
                Next iSe
8:
                ReDim TabloPtsPoly(1)
                SeCourant = TabloSeExternes(NewSe)
                TabloSeExternes(NewSe).valide = False
                TabloPtsPoly(0) = SeCourant.ptDepart
                TabloPtsPoly(1) = SeCourant.ptArrivee
                nPtsPoly = 2
                ' Scans for an unused segment that touches the current end point, appends its
                ' other end, and restarts the scan. Every segment below NewSe is already used, so
                ' a restart that resumes at index 2 skips nothing.
                For iSe = NewSe To nSeExt    'Boucle de recherche d'un segment raccordé au précédent
                    SeTest = TabloSeExternes(iSe)
                    If SeTest.valide Then
                        If SeCourant.ptArrivee = SeTest.ptDepart Then
                            nPtsPoly = nPtsPoly + 1
                            ReDim Preserve TabloPtsPoly(nPtsPoly)
                            TabloPtsPoly(nPtsPoly - 1) = SeTest.ptArrivee
                            TabloSeExternes(iSe).valide = False
                            nSe = nSe + 1
                            SeCourant.ptDepart = SeTest.ptDepart
                            SeCourant.ptArrivee = SeTest.ptArrivee
                            ' Setting iSe to 1 and then reaching Next makes the scan resume at 2
                            ' after each appended point.
                            iSe = 1
                            GoTo 9
                        End If
                        ' The matching segment is stored the other way round, so its start point
                        ' is appended and the current segment is flipped to keep the chain
                        ' oriented.
                        If SeCourant.ptArrivee = SeTest.ptArrivee Then
                            nPtsPoly = nPtsPoly + 1
                            ReDim Preserve TabloPtsPoly(nPtsPoly)
                            TabloPtsPoly(nPtsPoly - 1) = SeTest.ptDepart
                            TabloSeExternes(iSe).valide = False
                            nSe = nSe + 1
                            SeCourant.ptDepart = SeTest.ptArrivee
                            SeCourant.ptArrivee = SeTest.ptDepart
                            iSe = 1
                            GoTo 9
                        End If
                    End If
9:
                Next


                ' Forces the closing point. For a square ABCD the chain gives A B C D A with
                ' nPtsPoly 5, and slot 5 becomes A again. Only slots 0 to 4 are copied out below.
                ReDim Preserve TabloPtsPoly(nPtsPoly)
                TabloPtsPoly(nPtsPoly) = TabloPtsPoly(0)
                Grpth2 = New System.Drawing.Drawing2D.GraphicsPath
                Grpth2.AddPolygon(TabloPtsPoly)

                'Test : si Grpth = Grpth2 : sortir
                If nSe2 = nSe Then
                    If Grpth.PointCount = Grpth2.PointCount Then
                        nPtsErr = 0
                        For j = 0 To Grpth.PointCount - 1
                            If Grpth.PathPoints(j) <> Grpth2.PathPoints(j) Then nPtsErr = nPtsErr + 1
                        Next j
                        If nPtsErr = 0 Then Grpth.Dispose() : Grpth2.Dispose() : GoTo 2999
                    End If
                End If

                ' A triangle ABC yields A B C A, so nPtsPoly is 4 and it is kept. A chain that
                ' adds one point yields nPtsPoly 3 and is discarded.
                If (nPtsPoly > 3) Then
                    'ajout d'un nouvel objet surfacique dans le calque courant
                    NumPolyAnte = NumPolyAnte + 1 'incrémente le numéro du nouvel objet regroup
                    NouvelIden = NouvelIden + 1
                    CalqueFondContour.nPolygones = NumPolyAnte

                    txtIden = ""
                    txtIden = RechercheResource("T0105")
                    ReDim Preserve CalqueFondContour.FondPolygone(NumPolyAnte)
                    ' Str puts a leading space before a positive number, and Mid(..., 2) removes
                    ' it: 7 gives "7".
                    CalqueFondContour.FondPolygone(NumPolyAnte).Iden = txtIden & Mid(Str(NouvelIden), 2)

                    If YaRegroupement Then
                        ' With grouping, the identifier becomes the class value, a dash and the
                        ' running number, for example "A-3". Keys are later read up to the first
                        ' "-".
                        CalqueFondContour.FondPolygone(NumPolyAnte).Iden = txt _
                        & "-" _
                        & Mid(Str(NouvelIden), 2)

                        nClasses = nClasses + 1

                        txtIden = CalqueFondContour.FondPolygone(NumPolyAnte).Iden
                        txtIden = Titre & " : " & txtIden & "   n°" & Mid(Str(nClasses), 2) & "   " & Format(Now, "T")
                        Fform1.Label24.Text = txtIden
                        Application.DoEvents()
                    End If


                    Fform1.GroupBox6.Hide()

                    ' Coord is used from index 1, like the source polygons. Coord(nPtsPoly)
                    ' repeats the first point, so nPointsPoly counts the distinct corners, for
                    ' example 4 for a square.
                    ReDim Preserve CalqueFondContour.FondPolygone(NumPolyAnte).Coord(nPtsPoly)
                    For j = 1 To nPtsPoly
                        CalqueFondContour.FondPolygone(NumPolyAnte).Coord(j) = TabloPtsPoly(j - 1)
                    Next
                    CalqueFondContour.FondPolygone(NumPolyAnte).nPointsPoly = nPtsPoly - 1

                End If 'du if sur nptspoly>3

                Grpth.Dispose()
                Grpth2.Dispose()

                Application.DoEvents()
                'Lancer prochain polygone
                If nSe < nSeExt Then GoTo 2000  'on retourne en 2000 pour traiter la séquence suivante de l'isole en cours
            End If

2999:
            ' Each class gets its own full pass, from label 1 through the segment and chaining
            ' steps, until every class in TabloModalitesRegroupement has been used.
            If YaRegroupement = True Then
                If nClassesListées < NumModalitesRegroupement Then
                    GoTo 1
                End If
            End If
        Else
            ' If the source layer has no polygons, the routine ends at label 99. The output layer
            ' already added by AjouterCalqueContoursExterieurs stays empty, and nothing is redrawn
            ' or saved.
            GoTo 99
        End If 'du test modalites

        'Fin d'exécution
        Fform1.Label24.Text = RechercheResource("T0263")
        Application.DoEvents()

        'Fin du calque en cours :
        TabCalques(GestionCalques.FN_NumCalqueSelectionne()) = CalqueFondContour

        ' Clears the grouping flag so the next merge runs ungrouped unless a table is loaded
        ' again.
        YaRegroupement = False
        DessinerFond()
        EnregistrerDigitalisation()
        GestionBarreOutils()
        Fform1.Label24.Text = ""
        Application.DoEvents()
        Fform1.Button35.Show()
        Fform1.Button61.Show()
        Application.DoEvents()
99:
    End Sub 'Sub Agreger

    ''' <summary>
    ''' Adds one empty layer after the existing ones, keeping the list boxes and the TabCalques,
    ''' TabCalquesCheck and TabCalquesCouleur arrays aligned by index, and selects it.
    ''' </summary>
    Private Sub AjouterCalqueContoursExterieurs()
        Dim NouvelleCouche As String
        Dim num As Long

        ' Without grouping, the new name is derived from the selected layer's name. With grouping,
        ' it is the name of the last column chosen in AfficherListeVariablesIdentification
        ' followed by ".S".
        If YaRegroupement = False Then
            num = FN_NumCalqueSelectionne()
            If num < 0 Then GoTo 99

            NouvelleCouche = FN_NomCalqueContoursExterieurs(TabCalques(num).NomCalque)
        ElseIf (YaRegroupement = True) Then
            NouvelleCouche = NomVariableRegroupement & ".S"
        End If

        Fform1.ListBox1.Items.Add(NouvelleCouche)
        Fform1.ListBox1.Refresh()
        Application.DoEvents()
        ' The layer count is taken from the list box after the add, so the new layer sits at index
        ' nCalques - 1.
        nCalques = Fform1.ListBox1.Items.Count

        ReDim Preserve TabCalques(nCalques - 1)
        ReDim Preserve TabCalquesCheck(nCalques - 1)
        ReDim Preserve TabCalquesCouleur(nCalques - 1)

        TabCalques(nCalques - 1).NomCalque = NouvelleCouche

        TabCalquesCouleur(nCalques - 1) = GestionCalques.FN_ChoixCouleurCalque()

        Fform1.CheckedListBox2.Items.Add(NouvelleCouche)
        Fform1.CheckedListBox2.SetItemChecked(nCalques - 1, True)
        Fform1.CheckedListBox2.SetSelected(nCalques - 1, True)
        Fform1.CheckedListBox2.Refresh()
        ' The new layer is left selected in both lists. DefinirRegionAgregation relies on this
        ' when it reads the selected layer.
        Fform1.ListBox1.SetSelected(nCalques - 1, True)
        Fform1.ListBox1.Refresh()
99:
    End Sub ' du Sub AjouterCalqueContoursExterieurs()

    ''' <summary>
    ''' Inserts the resource text T0104 between the base name and the extension: "zone.shp" gives
    ''' "zone" &amp; T0104 &amp; ".shp".
    ''' </summary>
    Private Function FN_NomCalqueContoursExterieurs(NomCalque As String) As String
        Dim Ext, TexteCalque, Texte As String

        Ext = ""
        TexteCalque = NomCalque
        ' The loop does not stop at the first match, so the last assignment comes from the
        ' leftmost ".". "zone.a.shp" gives "zone" and ".a.shp". A name with no "." keeps the whole
        ' name, with no extension.
        For i As Long = Len(NomCalque) To 1 Step -1
            If Mid(NomCalque, i, 1) = "." Then
                Ext = Mid(NomCalque, i)
                TexteCalque = Mid(NomCalque, 1, i - 1)
            End If
        Next
        Texte = RechercheResource("T0104")
        FN_NomCalqueContoursExterieurs = TexteCalque & Texte & Ext
    End Function

    ''' <summary>
    ''' Chooses the grouping file, either the one already known or one picked in a file dialog, and
    ''' hands it to StatLireFichierTexte.
    ''' </summary>
    Public Sub LireDonneesAgregation()
        Dim TitreFenetre, FiltreFichier As String

        If Fform1.RadioButton27.Checked = True Then
            YaNouveauFichierRegroupement = False
        Else
            ' RadioButton19 with a file already set reuses that file. The jump to label 3 skips
            ' the flag resets and the dialog.
            If (Fform1.RadioButton19.Checked And FichierRegroupement <> "") Then
                YaNouveauFichierRegroupement = True
                YaFichierRegroupement = True
                GoTo 3 'Fichier déjà choisi, on ne sélectionne rien
            Else
                YaNouveauFichierRegroupement = False
            End If
        End If

        ' Grouping stays off unless StatLireFichierTexte later finds at least one class.
        YaRegroupement = False
        YaFichierRegroupement = False
        Dim FichierRegrp As String  'Nom du fichier texte d'entrée
        Dim Dialog1 As New OpenFileDialog
        Dialog1.FileName = ""
        FiltreFichier = RechercheResource("T0106")
        TitreFenetre = RechercheResource("T0107")
        Dialog1.Filter = FiltreFichier
        Dialog1.Title = TitreFenetre


        If Dialog1.ShowDialog() = DialogResult.OK Then
            FichierRegrp = Dialog1.FileName
        Else
            ' On cancel, a message is shown and the routine leaves with both grouping flags
            ' cleared.
            FiltreFichier = RechercheResource("T0108")
            TitreFenetre = RechercheResource("T0109")
            MsgBox(FiltreFichier & vbCrLf & vbCrLf & TitreFenetre, vbCritical, "Lanlero")
            Exit Sub
        End If

        YaFichierRegroupement = True
        FichierRegroupement = FichierRegrp
3:      Application.DoEvents()
        StatLireFichierTexte(FichierRegroupement)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the grouping table from a tab-separated text file whose first line holds the column
    ''' names. The user picks the key column and then the class column, and ModalitesRegroupement
    ''' builds the class list.
    ''' </summary>
    Private Sub StatLireFichierTexte(FichierStat As String)
        Dim StreamStades As IO.Stream
        Dim StreamReaderStades As IO.StreamReader
        Dim text As String

        StreamStades = IO.File.OpenRead(FichierStat)  'ouverture du fichier
        StreamReaderStades = New IO.StreamReader(StreamStades)

        ' The first pass only counts lines to size TabloStatRegroupements. That count includes the
        ' header, so one row stays spare.
        NumLignesFichierRegroupement = 0
        '1) compter lignes
        While Not StreamReaderStades.EndOfStream
            StreamReaderStades.ReadLine()
            NumLignesFichierRegroupement = NumLignesFichierRegroupement + 1
        End While

        If NumLignesFichierRegroupement > 0 Then
            '2) lire les lignes une à une jusqu'à la dernière
            ReDim TabloStatRegroupements(NumLignesFichierRegroupement, 2)

            ' Closing the reader and reopening the file restarts reading at the first line for the
            ' second pass.
            StreamStades.Close()
            StreamReaderStades.Close()

            StreamStades = IO.File.OpenRead(FichierStat)  'ouverture du fichier
            ' The second pass decodes the file as UTF-8.
            StreamReaderStades = New IO.StreamReader(StreamStades, System.Text.Encoding.UTF8)
            text = StreamReaderStades.ReadLine()
            ' The header line fills ListBox4 with the column names, where the user picks the
            ' columns.
            StatLireNomVariablesFichierTexte(text)

            Dim NumVarInitiale1 As Long
            Dim NumVarFinale1 As Long

            ' The user picks the key column (TypeVar 1) and then the class column (TypeVar 2). The
            ' class column is asked only if a key column was chosen.
            AfficherListeVariablesIdentification(RechercheResource("T0110"), NumVarInitiale1, 1) 'choisissez la variable
            If NumVarInitiale1 > 0 Then AfficherListeVariablesIdentification(RechercheResource("T0111"), NumVarFinale1, 2) 'choisissez la variable
            ' Annulé (Button60) : pas de regroupement.
            If NumVarFinale1 = 0 Then StreamReaderStades.Close() : Exit Sub
            ' Counts data rows only. Each row is stored at its own index, starting from 1.
            NumLignesFichierRegroupement = 0
            Do
                text = StreamReaderStades.ReadLine()
                ' In VB, an empty line also compares equal to vbNullString, so reading stops at
                ' the first blank line as well as at the end of the file.
                If text = vbNullString Then Exit Do
                NumLignesFichierRegroupement = NumLignesFichierRegroupement + 1
                StatLireLigne(text, NumVarInitiale1, NumVarFinale1)
            Loop Until text = vbNullString

            ' Builds the class list only after every data row is stored, because the class list is
            ' read from TabloStatRegroupements.
            ModalitesRegroupement()

        End If
        StreamReaderStades.Close()
    End Sub

    ''' <summary>
    ''' Lists the distinct values of column 2 in first-seen order. For example, A, B, A gives A and
    ''' B with a count of 2.
    ''' </summary>
    Private Sub ModalitesRegroupement()
        Dim txt As String
        NumModalitesRegroupement = 0
        For i = 1 To NumLignesFichierRegroupement
            txt = TabloStatRegroupements(i, 2)
            For j = 1 To NumModalitesRegroupement
                If TabloModalitesRegroupement(j) = txt Then GoTo 10
            Next
            NumModalitesRegroupement = NumModalitesRegroupement + 1
            ReDim Preserve TabloModalitesRegroupement(NumModalitesRegroupement)
            TabloModalitesRegroupement(NumModalitesRegroupement) = txt
10:
        Next
        ' Sets grouping on when there is at least one class, and leaves the flag unchanged
        ' otherwise.
        If NumModalitesRegroupement > 0 Then YaRegroupement = True
    End Sub

    ''' <summary>
    ''' Splits one data row on tabs, removes every "&amp;", and stores the key and class fields in
    ''' the current row of the table.
    ''' </summary>
    Private Sub StatLireLigne(txt As String, NumVarInitiale As Long, NumVarFinale As Long)

        Dim kPos As Long
        Dim PosTabul(0) As Integer
        Dim Champs(0) As String
        Dim NumChamp As Integer

        StatRechercheTabulations(txt, kPos, PosTabul)

        StatRechercheChamps(txt, kPos, PosTabul, Champs, NumChamp)

        For i = 1 To NumChamp
            txt = Champs(i)

            txt = Replace(txt, "&", "")
            Champs(i) = txt
        Next

        ' Field numbers are 1-based, matching the +1 added in
        ' AfficherListeVariablesIdentification.
        TabloStatRegroupements(NumLignesFichierRegroupement, 1) = Champs(NumVarInitiale)
        TabloStatRegroupements(NumLignesFichierRegroupement, 2) = Champs(NumVarFinale)

    End Sub
    ''' <summary>
    ''' Splits the header the same way and lists the column names in ListBox4, in file order. The
    ''' list index plus 1 is the field number.
    ''' </summary>
    Private Sub StatLireNomVariablesFichierTexte(txt As String)

        Dim kPos As Long
        Dim PosTabul(0) As Integer
        Dim Champs(0) As String
        Dim NumChamp As Integer

        StatRechercheTabulations(txt, kPos, PosTabul)

        StatRechercheChamps(txt, kPos, PosTabul, Champs, NumChamp)

        For i = 1 To NumChamp
            txt = Champs(i)

            txt = Replace(txt, "&", "")
            Champs(i) = txt
        Next

        Fform1.ListBox4.Items.Clear()
        For i = 1 To NumChamp
            Fform1.ListBox4.Items.Add(Champs(i))
        Next

    End Sub

    ''' <summary>
    ''' Stores in PosTabul(1 to kPos-1) the 1-based positions of each tab, sets PosTabul(0) to 0 and
    ''' PosTabul(kPos) to the length plus 1. These act as sentinels, so kPos ends up as the field
    ''' count.
    ''' </summary>
    Private Sub StatRechercheTabulations(txt As String, ByRef kPos As Long, ByRef PosTabul() As Integer)
        Dim lT As Long

        kPos = 0
        lT = Len(txt)

        For i = 1 To lT
            If Mid(txt, i, 1) = vbTab Then
                kPos = kPos + 1
                ReDim Preserve PosTabul(kPos)
                PosTabul(kPos) = i
            End If
        Next
        PosTabul(0) = 0
        kPos = kPos + 1
        ReDim Preserve PosTabul(kPos)

        ' For "a<tab>bc", the result is PosTabul = 0, 2, 5 with kPos = 2. An empty line gives 0, 1
        ' with kPos = 1, which means one empty field.
        PosTabul(kPos) = lT + 1
    End Sub

    ''' <summary>
    ''' Each field lies between two consecutive positions. With 0, 2, 5 the fields are Mid(1, 1) =
    ''' "a" and Mid(3, 2) = "bc". Two tabs in a row give an empty field.
    ''' </summary>
    Private Sub StatRechercheChamps(txt As String, kPos As Long, PosTabul() As Integer,
                          ByRef Champ() As String, ByRef NumChamp As Integer)

        Dim Pos1, lch As Long

        NumChamp = 0

        For i = 1 To kPos
            NumChamp = NumChamp + 1
            ReDim Preserve Champ(NumChamp)
            Pos1 = PosTabul(i - 1) + 1
            lch = PosTabul(i) - PosTabul(i - 1) - 1
            Champ(NumChamp) = Mid$(txt, Pos1, lch)
        Next

    End Sub

    ''' <summary>
    ''' Shows the column chooser and returns the chosen column as a 1-based field number, or 0 if
    ''' cancelled. It also stores the chosen column's name in NomVariableRegroupement.
    ''' </summary>
    Private Sub AfficherListeVariablesIdentification(Texte As String, ByRef NumVarSelect As Long,
                                                     TypeVar As Long)

        Fform1.GroupBox4.Hide()
        Fform1.GroupBox5.Hide()
        Fform1.GroupBox6.Hide()
        Fform1.GroupBox18.Text = Texte
        Fform1.GroupBox18.Top = Fform1.GroupBox2.Top
        Fform1.GroupBox18.Left = Fform1.GroupBox2.Left
        Fform1.GroupBox18.Show()
        Application.DoEvents()
        ' The group box is blue for the key column and red for the class column.
        Select Case TypeVar
            Case 1
                Fform1.GroupBox18.ForeColor = Drawing.Color.Blue
            Case 2
                Fform1.GroupBox18.ForeColor = Drawing.Color.Red
        End Select

1:      Fform1.GroupBox18.Focus()

        ' With RadioButton28 checked, the first column becomes the key and the second column
        ' becomes the class, with no waiting.
        If Fform1.RadioButton28.Checked = True Then
            Select Case TypeVar
                Case 1
                    Fform1.ListBox4.SetSelected(0, True)
                    GoTo 8
                Case 2
                    Fform1.ListBox4.SetSelected(1, True)
                    GoTo 8
            End Select
        End If

        ' ControleBouton7 is 0 while the user is choosing. The loop keeps the UI responsive
        ' through DoEvents until another handler changes it, and a value of 2 means cancel.
        ControleBouton7 = 0

        While (ControleBouton7 = 0) 'attente info
            Application.DoEvents()
        End While
        ' Button60 (Annuler) : aucune colonne choisie.
        If ControleBouton7 = 2 Then NumVarSelect = 0 : Exit Sub

8:      NumVarSelect = Fform1.ListBox4.SelectedIndex
        ' Called for both columns, so after the second call this holds the class column's name,
        ' which AjouterCalqueContoursExterieurs uses for the layer name.
        NomVariableRegroupement = Fform1.ListBox4.SelectedItem
        Fform1.ListBox4.ClearSelected()
        ' If nothing is selected, the routine beeps and waits again from label 1.
        If NumVarSelect < 0 Then
            Beep()
            GoTo 1
        End If
        ControleBouton7 = 0

        Fform1.GroupBox4.Show()
        Fform1.GroupBox5.Show()
        Fform1.GroupBox6.Show()
        Fform1.GroupBox18.Show()
        Application.DoEvents()

        ' Converts the 0-based list index into the 1-based field number used by StatLireLigne.
        NumVarSelect = NumVarSelect + 1

    End Sub
    ''' <summary>
    ''' Prepares the prefix-length choice for CréerFichierAgrégation, taking the first polygon's key
    ''' as a sample.
    ''' </summary>
    Public Sub AfficherDialogueCodesRegroupements()
        Dim CodeRegroup As String
        Dim lCod As Long

        If FN_NumCalqueSelectionne() < 0 Then
            GoTo 99
        End If

        CalqueEnCours = TabCalques(FN_NumCalqueSelectionne())
        If CalqueEnCours.nPolygones > 0 Then

            ' Only the key part of the identifier is shown: "12345-2" shows "12345" and offers
            ' lengths 1 to 5.
            CodeRegroup = CalqueEnCours.FondPolygone(1).Iden
            lCod = InStr(1, CodeRegroup, "-")
            If lCod > 0 Then
                CodeRegroup = Mid(CodeRegroup, 1, lCod - 1)
            End If
            lCod = Len(CodeRegroup)

            Fform1.Label25.Text = CodeRegroup
            Fform1.ComboBox1.Items.Clear()
            Fform1.ComboBox1.Text = 1
            For k = 1 To lCod
                Fform1.ComboBox1.Items.Add(k)
            Next
            ' Places GroupBox23 at Button42's position, 13 pixels lower.
            Fform1.GroupBox23.Location = Fform1.Button42.Location
            Fform1.GroupBox23.Top = Fform1.GroupBox23.Top + 13
            Fform1.GroupBox23.Show()
            Application.DoEvents()
        End If
99:
    End Sub

    ''' <summary>
    ''' Writes a two-column table that maps each polygon key to its first ncar characters, then
    ''' loads it as a grouping table. Keys that share a prefix are then merged into one class.
    ''' </summary>
    Public Sub CréerFichierAgrégation()

        Dim ncar As Long
        Dim txt1, txt2, txt3 As String
        Dim nPolys As Long
        Dim iPoly As Long
        Dim Pos As Long
        Dim Fichier As String
        Dim Titre As String

        If FN_NumCalqueSelectionne() < 0 Then
            GoTo 99
        End If

        CalqueEnCours = TabCalques(FN_NumCalqueSelectionne())
        nPolys = CalqueEnCours.nPolygones
        If nPolys <= 0 Then GoTo 99

        'Création du fichier *.txt
        Titre = RechercheResource("T0251")
        ' The file is written next to FichierAIDigit and named with resource T0251.
        Fichier = System.IO.Path.GetDirectoryName(FichierAIDigit) & "\" & Titre & ".txt"

        ' ComboBox1 must hold a whole number, or CLng fails before the file is opened.
        ncar = CLng(Fform1.ComboBox1.Text)

        ' The writer is created without append, so an existing file of that name is replaced.
        Dim writerAgreg As New IO.StreamWriter(Fichier)
        txt1 = ""
        Dim entete1, entete2 As String
        entete1 = RechercheResource("T0249")
        entete2 = RechercheResource("T0250")
        txt3 = entete1 & vbTab & entete2 & vbCrLf
        With CalqueEnCours
            For iPoly = 1 To nPolys
                txt1 = .FondPolygone(iPoly).Iden
                Pos = InStr(1, txt1, "-")
                If Pos > 0 Then txt1 = Mid(txt1, 1, Pos - 1)
                ' For "12345-2" with ncar 2, the row is "12345", a tab, then "12". If ncar is
                ' larger than the key, the whole key is kept.
                txt2 = Mid(txt1, 1, ncar)
                txt1 = txt1 & vbTab & txt2
                txt3 = txt3 & txt1 & vbCrLf
            Next
        End With

        writerAgreg.Write(txt3) 'on écrit dans le fichier le tableau complet
        writerAgreg.Close()

        ' Reading the new file goes through the same column choice, where RadioButton28 can pick
        ' the key and prefix columns automatically.
        StatLireFichierTexte(Fichier)


99:
    End Sub


End Module
