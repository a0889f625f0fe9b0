''' <summary>
''' Manages the layers of a digitizing drawing. TabCalques, TabCalquesCheck and TabCalquesCouleur
''' hold each layer's data, visibility and colour, and are kept aligned by index with the items of
''' ListBox1 and CheckedListBox2; the selection in ListBox1 designates the active layer. A layer's
''' kind is read from the suffix of its name (".S", ".L" or ".P"), and a ".S" layer can be paired
''' through NomCalqueAssocie, on both sides, with a generated ".P" layer holding one centroid per
''' identifier key. Deleting, merging, renaming, moving and centroid generation change the arrays
''' and both lists together, then mostly redraw with DessinerFond and save with
''' EnregistrerDigitalisation. CopierVersUndo takes a copy of every layer that CopierDepuisUndo puts
''' back, and polygons and coordinates are read here from index 1.
''' </summary>
Module GestionCalques
    ''' <summary>
    ''' Returns -1 when ListBox1 has no selected item, so callers test for a negative value before
    ''' indexing TabCalques with the result.
    ''' </summary>
    Public Function FN_NumCalqueSelectionne() As Long
        ' retourne l'index du calque actif dans ListBox1
        ' index = 0 dans le tableau et 0 dans la listbox
        FN_NumCalqueSelectionne = Fform1.ListBox1.SelectedIndex
    End Function

    ''' <summary>
    ''' Equals the number of layers only while TabCalques and ListBox1 hold the same count, which
    ''' the methods of this module keep by growing or rebuilding both together.
    ''' </summary>
    Public Function FN_NbCalquesTotal() As Long
        ' retourne le nombre de calques existants 
        ' index = index de la listbox + 1
        FN_NbCalquesTotal = Fform1.ListBox1.Items.Count
    End Function

    ''' <summary>
    ''' Scans every item without stopping at a match, so when two items have the same name the last
    ''' index wins; -1 is returned when no item equals the name exactly, for example for "Roads.P"
    ''' when only "roads.P" is listed.
    ''' </summary>
    Public Function FN_NumCalqueAssocie(ByVal NomCalqueAssocie As String) As Long
        ' retourne l'index du calque correspondant au nom donné en paramètre
        FN_NumCalqueAssocie = -1
        ' The loop counts from 1 while the list is indexed from 0, hence the i - 1 on every
        ' access.
        For i As Long = 1 To Fform1.ListBox1.Items.Count

            If CStr(Fform1.ListBox1.Items(i - 1)) = NomCalqueAssocie Then FN_NumCalqueAssocie = i - 1
        Next
        Return FN_NumCalqueAssocie
    End Function

    ''' <summary>
    ''' Returns the name's suffix from its last dot, dot included, after trimming trailing spaces; a
    ''' name with no dot gives "" because InStr returns 0 and Mid(s, 1, 0) is empty.
    ''' </summary>
    Public Function FN_TypeCalqueSelectionne(ByVal Calque As Long) As String
        ' déterminer si le type de calque est Segments, Polygones ou Lignes.
        ' lire le suffixe du nom du calque, si c'est .S , .L , .P
        Dim NomComplet As String
        Dim s As String

        ' A negative index is the "no selection" value of FN_NumCalqueSelectionne; the null string
        ' returned compares equal to "" in VB, so type tests such as = ".S" simply fail.
        If Calque < 0 Then
            FN_TypeCalqueSelectionne = vbNullString
            Exit Function
        End If

        NomComplet = RTrim(TabCalques(Calque).NomCalque)
        If NomComplet = "" Then
            FN_TypeCalqueSelectionne = vbNullString
            Exit Function
        End If
        ' Reversing puts the last dot first: "a.b.S" reversed is "S.b.a", InStr finds the dot at
        ' 2, Mid keeps "S." and the second reversal gives ".S".
        s = StrReverse(NomComplet)
        FN_TypeCalqueSelectionne = StrReverse(Mid(s, 1, InStr(1, s, ".")))
    End Function

    ''' <summary>
    ''' Same suffix rule as FN_TypeCalqueSelectionne, applied to a name instead of a TabCalques
    ''' entry and without trimming trailing spaces.
    ''' </summary>
    Public Function FN_TypeCalqueParNom(ByVal NomCalque As String) As String
        ' déterminer si le type de calque est Segments, Polygones ou Lignes.
        ' lire le suffixe du nom du calque, si c'est .S , .L , .P
        Dim s As String
        If NomCalque = "" Then
            FN_TypeCalqueParNom = vbNullString
        Else
            s = StrReverse(NomCalque)
            FN_TypeCalqueParNom = StrReverse(Mid(s, 1, InStr(1, s, ".")))
        End If
    End Function

    ''' <summary>
    ''' Removes the selected layer and, when its NomCalqueAssocie names a listed layer, that
    ''' companion as well, compacting the three arrays and refilling both lists from them. In
    ''' "Manuel" mode a confirmation is asked first, except for names containing " Gen[" or the
    ''' T0104 resource text, which go without asking; any other Mode deletes without asking.
    ''' </summary>
    Public Sub SupprimerCalque(ByVal Mode As String)
        ' supprimer le calque actif dans la listbox1 
        Dim NomCalque As String
        Dim IndexCalque As Long
        Dim IndexAssocie As Long
        Dim Calq As Calque
        Dim Rep As String
        Dim Message As String
        Dim TexteAvantNom As String
        Dim TexteApresNom As String
        Dim j As Long
        Dim CItem As Object
        Dim IndexCoche As Long

        ' Nothing is deleted when no layer is selected; the jump goes straight to the end of the
        ' method.
        IndexCalque = FN_NumCalqueSelectionne()

        If IndexCalque < 0 Then GoTo SupprimerCalqueSortie

        Calq = New Calque
        ReInitialiserVarBoutons()

        NomCalque = TabCalques(IndexCalque).NomCalque
        CalqueEnCours = TabCalques(IndexCalque)
        Calq = TabCalques(IndexCalque)

        ' si le calque est un calque de centroïdes et qu'il existe toujours un calque de polygones 
        ' associé à ce calque de centroïdes, on le supprimera automatiquement.

        IndexAssocie = FN_NumCalqueAssocie(CalqueEnCours.NomCalqueAssocie)

        ' Confirmation is asked only when the name contains neither marker and Mode is exactly
        ' "Manuel".
        If InStr(1, NomCalque, " Gen[") = 0 And InStr(1, NomCalque, RechercheResource("T0104")) = 0 Then
            If Mode = "Manuel" Then
                TexteAvantNom = RechercheResource("T0140")
                TexteApresNom = RechercheResource("T0141")
                Message = RechercheResource("T0142")
                Message = TexteAvantNom & NomCalque & TexteApresNom & vbCrLf & Message
                ' MsgBox returns a MsgBoxResult, converted here to its number as text; Cancel is
                ' 2, so "2" leaves the method before any array or list is touched.
                Rep = MsgBox(Message, vbOKCancel + vbQuestion, "Lanlero")
                Fform1.PictureBox1.Refresh()
                If Rep = "2" Then Exit Sub
            End If
        End If

        ' The new arrays are sized like the old ones and filled from index 0 with the kept layers,
        ' j counting how many were kept; they are trimmed once the count is known.
        Dim NewTabCalques(UBound(TabCalques)) As Calque
        Dim NewTabCalquesCheck(UBound(TabCalques)) As Boolean
        Dim NewTabCalquesCouleur(UBound(TabCalques)) As Color

        nCalques = Fform1.ListBox1.Items.Count
        j = 0
        For i = 0 To nCalques - 1

            Calq = TabCalques(i)
            ' When the companion is not listed IndexAssocie is -1, which matches no i, so only the
            ' selected layer is skipped; with a companion, two layers are skipped and j ends two
            ' below the old count.
            If i = IndexCalque Or i = IndexAssocie Then
                '  no copy
            Else
                j = j + 1
                NewTabCalques(j - 1) = Calq
                NewTabCalquesCheck(j - 1) = TabCalquesCheck(i)
                NewTabCalquesCouleur(j - 1) = TabCalquesCouleur(i)
            End If
        Next i
        ' From here nCalques holds the number of layers left, used below to decide whether
        ' GroupBox6 stays visible.
        nCalques = j

        ' Both lists are emptied before the refill so that each item index again equals its array
        ' index.
        Fform1.ListBox1.Items.Clear()
        Fform1.CheckedListBox2.Items.Clear()

        ' Trimming to j - 1 drops the unused tail; with j = 0 every array becomes empty.
        ReDim Preserve NewTabCalques(j - 1)
        ReDim Preserve NewTabCalquesCheck(j - 1)
        ReDim Preserve NewTabCalquesCouleur(j - 1)
        ' ReDim without Preserve discards the old contents; the loop below copies the kept layers
        ' back in their former order.
        ReDim TabCalques(j - 1)
        ReDim TabCalquesCheck(j - 1)
        ReDim TabCalquesCouleur(j - 1)
        ' Each kept layer goes back to both lists at index i, and its check box is set from
        ' TabCalquesCheck so visibility survives the rebuild.
        For i = 0 To j - 1
            Calq = NewTabCalques(i)
            TabCalques(i) = Calq
            TabCalquesCheck(i) = NewTabCalquesCheck(i)
            TabCalquesCouleur(i) = NewTabCalquesCouleur(i)
            Fform1.ListBox1.Items.Add(Calq.NomCalque)
            Fform1.CheckedListBox2.Items.Add(Calq.NomCalque)
            If TabCalquesCheck(i) = True Then
                Fform1.CheckedListBox2.SetItemChecked(i, True)
            Else
                Fform1.CheckedListBox2.SetItemChecked(i, False)
            End If
        Next i

        ' With no layer left, GroupBox6 is hidden.
        If nCalques = 0 Then
            Fform1.GroupBox6.Hide()
        Else
            ' CItem starts at -1 and the loop leaves it on the last checked index, which becomes
            ' the new selection; for example with items 0 and 2 checked, layer 2 is selected, and
            ' with none checked nothing is.
            CItem = -1
            For Each IndexCoche In Fform1.CheckedListBox2.CheckedIndices
                CItem = IndexCoche
                IndexCalque = CType(CItem, Long)
            Next
            If CItem >= 0 Then
                Fform1.ListBox1.SetSelected(IndexCalque, True)
                Fform1.CheckedListBox2.SetSelected(IndexCalque, True)
            End If
        End If

        ' Lets the rebuilt lists repaint before the method returns.
        Application.DoEvents()

' Target of the early exit taken when no layer is selected.
SupprimerCalqueSortie:
    End Sub

    ''' <summary>
    ''' Copies every layer, its check state and its colour into the Undo arrays and sets YaUndo, so
    ''' that CopierDepuisUndo can later restore that state.
    ''' </summary>
    Public Sub CopierVersUndo()
        Dim Calq As Calque
        Dim i As Long

        Calq = New Calque

        ' The count comes from ListBox1; with zero layers the Undo arrays become empty and
        ' UndonCalques is 0, which CopierDepuisUndo treats as nothing to restore.
        nCalques = Fform1.ListBox1.Items.Count

        ReDim UndoTabCalques(nCalques - 1)
        ReDim UndoTabCalquesCheck(nCalques - 1)
        ReDim UndoTabCalquesCouleur(nCalques - 1)
        For i = 0 To nCalques - 1
            ' CopierCalque allocates new polygon and coordinate arrays for each layer, so later
            ' edits to the polygons of TabCalques do not change the stored coordinates.
            CopierCalque(TabCalques(i), Calq)
            UndoTabCalques(i) = Calq
            UndoTabCalquesCheck(i) = TabCalquesCheck(i)
            UndoTabCalquesCouleur(i) = TabCalquesCouleur(i)
        Next

        UndonCalques = nCalques
        YaUndo = True

        ' Button14 is shown while a snapshot is held and hidden again by CopierDepuisUndo.
        Fform1.Button14.Show()
    End Sub

    ''' <summary>
    ''' Restores the snapshot, and ListBox1 and CheckedListBox2 from it, redraws, and then saves
    ''' through EnregistrerDigitalisation.
    ''' </summary>
    Public Sub CopierDepuisUndo()
        Dim Calq As Calque

        ' Without a snapshot the current layers are left as they are.
        If UndonCalques <= 0 Then
            Exit Sub
        End If

        ReInitialiserVarBoutons()

        Calq = New Calque
        ' The selected index is read before the lists are cleared, because clearing them drops the
        ' selection.
        Dim IndexCalque As Long = FN_NumCalqueSelectionne()
        Fform1.ListBox1.Items.Clear()
        Fform1.CheckedListBox2.Items.Clear()

        ' The current arrays are discarded and rebuilt at the snapshot's size, each entry going
        ' through CopierCalque so the Undo arrays keep their own copy.
        ReDim TabCalques(UndonCalques - 1)
        ReDim TabCalquesCheck(UndonCalques - 1)
        ReDim TabCalquesCouleur(UndonCalques - 1)
        For i = 0 To UndonCalques - 1
            CopierCalque(UndoTabCalques(i), Calq)
            TabCalques(i) = Calq
            TabCalquesCheck(i) = UndoTabCalquesCheck(i)
            TabCalquesCouleur(i) = UndoTabCalquesCouleur(i)
            Fform1.ListBox1.Items.Add(TabCalques(i).NomCalque)
            Fform1.CheckedListBox2.Items.Add(TabCalques(i).NomCalque)
            Fform1.CheckedListBox2.SetItemChecked(i, TabCalquesCheck(i))
        Next
        ' The old selection is kept when it still exists, otherwise clamped to the last layer:
        ' index 5 with 3 restored layers selects index 2.
        If IndexCalque >= 0 Then Fform1.ListBox1.SetSelected(Math.Min(IndexCalque, UndonCalques - 1), True)

        nCalques = UndonCalques
        ' nCalques is updated before redrawing so that DessinerFond and the save see the restored
        ' count.
        DessinerFond()

        Fform1.Button14.Hide()

        ' s'il y a eu une sauvegarde, l'enregistrer.
        EnregistrerDigitalisation()
        ' The flag goes down after the restore; the Undo arrays themselves are left as they are.
        YaUndo = False
    End Sub

    ''' <summary>
    ''' Copies names, polygon count and each polygon's Iden, Inactif, point count and coordinates
    ''' into newly allocated arrays of CalqueSortie, which is ByRef so the filled value reaches the
    ''' caller.
    ''' </summary>
    Private Sub CopierCalque(ByVal CalqueEntree As Calque, ByRef CalqueSortie As Calque)
        ' copier sans lien (VB ne fait que des QC (copies légères) donc il faut faire une vraie copie pour créer une nouvelle instance

        Dim j As Long
        Dim k As Long

        CalqueSortie.NomCalque = CalqueEntree.NomCalque
        CalqueSortie.NomCalqueAssocie = CalqueEntree.NomCalqueAssocie

        CalqueSortie.nPolygones = CalqueEntree.nPolygones
        k = CalqueEntree.nPolygones
        CalqueSortie.nPolygones = k
        ' ReDim without Preserve gives CalqueSortie a new table of slots 0 to k, so nothing of a
        ' layer copied into it earlier remains; slot 0 is not copied.
        ReDim CalqueSortie.FondPolygone(k)

        For i = 1 To k
            With CalqueSortie.FondPolygone(i)
                ' Only polygons with at least one point are copied; the others keep a default slot
                ' with empty Iden, Inactif False and no coordinate array.
                If CalqueEntree.FondPolygone(i).nPointsPoly > 0 Then
                    .Iden = CalqueEntree.FondPolygone(i).Iden
                    .Inactif = CalqueEntree.FondPolygone(i).Inactif
                    .nPointsPoly = CalqueEntree.FondPolygone(i).nPointsPoly
                    ' The coordinate table is sized from the source array's upper bound rather
                    ' than nPointsPoly, so every stored coordinate from index 1 upward is copied.
                    j = UBound(CalqueEntree.FondPolygone(i).Coord)
                    ReDim .Coord(j)
                    For m = 1 To j
                        .Coord(m).X = CalqueEntree.FondPolygone(i).Coord(m).X
                        .Coord(m).Y = CalqueEntree.FondPolygone(i).Coord(m).Y
                    Next
                End If
            End With
        Next i
    End Sub

    ''' <summary>
    ''' From the selected layer whose name contains ".S", creates a ".P" layer paired with it, fills
    ''' it through FN_CentroidesParCle with one centroid per identifier key, selects it, redraws,
    ''' saves, and reports how many surfaces received no centroid of their own.
    ''' </summary>
    Public Sub AjouterCalqueCentroide()
        Dim IndexCalque As Long
        Dim NomCalque As String
        Dim IndexSuffixe As Long
        Dim NomCalqueGenere As String
        Dim CalquePolygones As Calque

        Dim NombrePolygonesCalquePolygone As Long
        Dim Compteur As Long
        Dim Retour As String

        IndexCalque = FN_NumCalqueSelectionne()
        If IndexCalque < 0 Then GoTo CreerCalqueCentroidesFin

        NomCalque = TabCalques(IndexCalque).NomCalque
        ' InStr looks for ".S" anywhere in the name and is case-sensitive; a name without it
        ' leaves without creating anything.
        IndexSuffixe = InStr(1, NomCalque, ".S")
        If IndexSuffixe = 0 Then GoTo CreerCalqueCentroidesFin

        IndexSuffixe = InStr(1, NomCalque, ".S")
        ' The generated name replaces everything from ".S" on: "Roads.S" gives IndexSuffixe 6 and
        ' "Roads.P".
        NomCalqueGenere = Mid(NomCalque, 1, IndexSuffixe - 1) & ".P"

        ' An exact-case match of the generated name already in TabCalques stops the creation with
        ' a beep; FN_NomCalqueCentroides below repeats the test case-insensitively on ListBox1.
        For i = 1 To TabCalques.Length
            ' verifier si le calque polygone a été généré et existe déjà. 
            If TabCalques(i - 1).NomCalque = NomCalqueGenere Then
                Beep()
                GoTo CreerCalqueCentroidesFin
            End If
        Next i

        ' déterminer la nom du calque des centroïdes à afficher dans la listbox
        NomCalqueGenere = FN_NomCalqueCentroides(NomCalque)
        ' "" when a layer of that name exists, whatever its case.
        If NomCalqueGenere = "" Then Beep() : GoTo CreerCalqueCentroidesFin

        ' création du calque de centroïdes.   lire et garder l'adresse du calque de lignes
        CalquePolygones = TabCalques(FN_NumCalqueSelectionne())

        ' rajout du calque de polygones généré et vierge
        nCalques = Fform1.ListBox1.Items.Count + 1
        ' Preserve keeps every existing layer; the new layer takes the last index, nCalques - 1.
        ReDim Preserve TabCalques(nCalques - 1)
        ReDim Preserve TabCalquesCheck(nCalques - 1)
        ReDim Preserve TabCalquesCouleur(nCalques - 1)
        TabCalques(nCalques - 1).NomCalque = NomCalqueGenere
        ' Paired as Button4 pairs them, the two layers name each other in NomCalqueAssocie.
        TabCalques(nCalques - 1).NomCalqueAssocie = NomCalque
        TabCalques(IndexCalque).NomCalqueAssocie = NomCalqueGenere
        ' The colour is chosen once the array has grown, because FN_ChoixCouleurCalque skips the
        ' last slot of TabCalquesCouleur, which is this new layer's still-empty entry.
        TabCalquesCouleur(nCalques - 1) = FN_ChoixCouleurCalque()
        Fform1.ListBox1.Items.Add(NomCalqueGenere)
        Fform1.ListBox1.Refresh()

        ' Both lists had the same count before the addition, so the new item takes index nCalques
        ' - 1 in CheckedListBox2 too, where it is checked (visible) and selected.
        nCalques = Fform1.ListBox1.Items.Count

        Fform1.CheckedListBox2.Items.Add(NomCalqueGenere)
        Fform1.CheckedListBox2.SetItemChecked(nCalques - 1, True)
        Fform1.CheckedListBox2.SetSelected(nCalques - 1, True)
        Fform1.CheckedListBox2.Refresh()

        ' Selecting the new item in ListBox1 makes FN_NumCalqueSelectionne return the new layer,
        ' which the following lines use to find the layer to fill.
        Fform1.ListBox1.SetSelected(nCalques - 1, True)
        Fform1.ListBox1.Refresh()

        ' définir CalquePolygone comme le calque en cours
        CalqueEnCours = TabCalques(FN_NumCalqueSelectionne())

        ' The surface count is read before filling so it can be compared with the number of
        ' centroids made.
        NombrePolygonesCalquePolygone = CalquePolygones.nPolygones
        Compteur = FN_CentroidesParCle(CalquePolygones, CalqueEnCours)

        ' The centroid count returned becomes the layer's polygon count, and the filled layer is
        ' stored back at the selected index before drawing and saving.
        CalqueEnCours.nPolygones = Compteur
        TabCalques(FN_NumCalqueSelectionne()) = CalqueEnCours
        DessinerFond()
        EnregistrerDigitalisation()
        GestionBarreOutils()

        Retour = ""
        Dim s1 As String = RechercheResource("T0143")
        Dim s3 As String = RechercheResource("T0144")
        Dim s5 As String = RechercheResource("T0258")
        Dim s7 As String = RechercheResource("T0270")
        Dim s8 As String = RechercheResource("T0271")
        ' Each identifier key yields one centroid, so the difference counts surfaces sharing a key
        ' with a larger one: 10 surfaces over 7 keys report 3.
        If Compteur <> NombrePolygonesCalquePolygone Then
            Retour = CStr(NombrePolygonesCalquePolygone - Compteur) & s1 & vbCrLf
            Retour = Retour & s3 & vbCrLf & vbCrLf & vbCrLf & s5
        Else
            Retour = s7 & NombrePolygonesCalquePolygone.ToString & s8
        End If

        MsgBox(Retour, MsgBoxStyle.Information, "Lanlero")

' Target of every early exit: no selection, no ".S" in the name, or a ".P" name already in use.
CreerCalqueCentroidesFin:
    End Sub

    ''' <summary>
    ''' Button22's rule: into CalqueEnCours, from its slot 1, one centroid per identifier key of
    ''' CalquePolygones (the surface layer), that of the key's largest polygon. Returns their number.
    ''' </summary>
    Private Function FN_CentroidesParCle(ByVal CalquePolygones As Calque, ByRef CalqueEnCours As Calque) As Long
        Dim NombrePolygonesCalquePolygone As Long
        Dim Compteur As Long
        Dim IndexTiret As Long
        Dim IdenCourant As String
        Dim IdenCentroide As String
        Dim TailleCourante As Double
        Dim NombreIdensUniques As Long
        Dim ListeIdens() As String
        Dim ListeIndex() As Long
        Dim ListeTailles() As Double
        Dim ListeIndexIdens As Long
        Dim TailleRef As Double
        Dim IndexPolygonePlusGrand As Long

        ' déterminer le nombre de polygone par identifiant
        ' ajouter au calque de polygones le polygone de + grande taille par identifiant
        NombrePolygonesCalquePolygone = CalquePolygones.nPolygones
        ' At most one key per polygon, so the lists are sized to the polygon count and used from
        ' index 1.
        ReDim ListeIdens(NombrePolygonesCalquePolygone)
        ReDim ListeIndex(NombrePolygonesCalquePolygone)
        ReDim ListeTailles(NombrePolygonesCalquePolygone)
        NombreIdensUniques = 0
        ' First pass: for each key, the index and area of its largest polygon. Polygons 1 "A-1"
        ' (area 4), 2 "A-2" (area 9) and 3 "B" (area 2) give A at polygon 2 and B at polygon 3; on
        ' equal areas the earlier polygon stays, since only a strictly larger area replaces it.
        For i = 1 To NombrePolygonesCalquePolygone
            TailleCourante = FN_PolygonArea(CalquePolygones.FondPolygone(i))
            IdenCourant = CalquePolygones.FondPolygone(i).Iden
            IndexTiret = InStr(1, IdenCourant, "-")
            If IndexTiret > 1 Then
                IdenCentroide = Mid(IdenCourant, 1, IndexTiret - 1)
            Else
                IdenCentroide = IdenCourant
            End If
            For j = 1 To NombreIdensUniques
                ' Reset on each turn, so after a search with no match it is 0 and the key is added
                ' as new; before the first key exists the loop does not run and the value is still
                ' 0.
                ListeIndexIdens = 0
                If ListeIdens(j) = IdenCentroide Then
                    ListeIndexIdens = j
                    Exit For
                End If
            Next
            If ListeIndexIdens = 0 Then
                NombreIdensUniques = NombreIdensUniques + 1
                ListeIdens(NombreIdensUniques) = IdenCentroide
                ListeIndex(NombreIdensUniques) = i
                ListeTailles(NombreIdensUniques) = TailleCourante
            Else
                TailleRef = ListeTailles(ListeIndexIdens)
                If TailleCourante > TailleRef Then
                    ' bingo. on remplace le vieux par le nouveau
                    ListeIndex(ListeIndexIdens) = i
                    ListeTailles(ListeIndexIdens) = TailleCourante
                End If
            End If
        Next

        ' Trimming drops the unused tail; index 0 stays unused.
        ReDim Preserve ListeIdens(NombreIdensUniques)
        ReDim Preserve ListeIndex(NombreIdensUniques)
        ReDim Preserve ListeTailles(NombreIdensUniques)

        Compteur = 0
        ' Second pass in polygon order: a centroid is added only at the polygon chosen for its
        ' key, so centroids come in the order of their chosen polygons (A from 2, then B from 3 in
        ' the example).
        For i = 1 To NombrePolygonesCalquePolygone
            IdenCourant = CalquePolygones.FondPolygone(i).Iden
            IndexTiret = InStr(1, IdenCourant, "-")
            If IndexTiret > 1 Then
                IdenCentroide = Mid(IdenCourant, 1, IndexTiret - 1)
            Else
                IdenCentroide = IdenCourant
            End If
            For j = 1 To NombreIdensUniques
                If ListeIdens(j) = IdenCentroide Then
                    IndexPolygonePlusGrand = ListeIndex(j)
                    Exit For
                End If
            Next
            ' Every key was registered in the first pass, so the search always sets
            ' IndexPolygonePlusGrand to that key's chosen polygon.
            If i = IndexPolygonePlusGrand Then
                AjouterCentroides(Compteur, CalquePolygones, CalqueEnCours, i)
                ' AjouterCentroides has already raised Compteur through ByRef, so Compteur is the
                ' slot of the centroid just made, which inherits the surface's Inactif mark.
                If CalquePolygones.FondPolygone(i).Inactif = True Then
                    CalqueEnCours.FondPolygone(Compteur).Inactif = True
                End If
            End If
        Next i
        FN_CentroidesParCle = Compteur
    End Function

    ''' <summary>
    ''' Element i of surface layer k has received its identifier: when k has a companion point
    ''' layer, the centroid of the element's key joins it, unless the companion holds that key's.
    ''' </summary>
    Public Sub AjouterCentroideAssocie(k As Long, i As Long)
        Dim kc As Long = FN_NumCalqueAssocie(TabCalques(k).NomCalqueAssocie)
        ' Acts only on ".S" layers whose companion is listed; every other layer returns without a
        ' change.
        If FN_TypeCalqueSelectionne(k) <> ".S" Or kc < 0 Then Exit Sub
        Dim Centroides As Calque = TabCalques(kc)
        Dim n As Long = Centroides.nPolygones
        ' The centroid is written one slot past the current count, n being raised through ByRef;
        ' if it is refused below, nPolygones keeps its old value so the extra slot is not counted.
        AjouterCentroides(n, TabCalques(k), Centroides, i)
        ' The new centroid is refused when an active centroid already has its Iden; for example
        ' with 3 centroids, n becomes 4, and an active slot 2 with the same Iden leaves the
        ' companion at 3.
        For j As Long = 1 To n - 1
            If Not Centroides.FondPolygone(j).Inactif And Centroides.FondPolygone(j).Iden = Centroides.FondPolygone(n).Iden Then Exit Sub
        Next
        Centroides.nPolygones = n
        TabCalques(kc) = Centroides
    End Sub

    ''' <summary>
    ''' With CheckBox5 ticked, after an edit of surface layer k, the centroids of its companion are
    ''' computed again from it by Button22's rule.
    ''' </summary>
    Public Sub RecalculerCentroides(k As Long)
        Dim kc As Long = FN_NumCalqueAssocie(TabCalques(k).NomCalqueAssocie)
        ' Recalculation happens only with CheckBox5 ticked, on an ".S" layer whose companion is
        ' listed.
        If Not Fform1.CheckBox5.Checked Or FN_TypeCalqueSelectionne(k) <> ".S" Or kc < 0 Then Exit Sub
        Dim Centroides As Calque = TabCalques(kc)
        ' The table is refilled from slot 1: no old slot, nor its Inactif mark, is kept.
        ReDim Centroides.FondPolygone(0)
        ' FN_CentroidesParCle counts from 0 and fills from slot 1, so the companion ends with
        ' exactly one centroid per key of layer k.
        Centroides.nPolygones = FN_CentroidesParCle(TabCalques(k), Centroides)
        TabCalques(kc) = Centroides
    End Sub

    Private Sub AjouterCentroides(ByRef nCentroides As Long, ByVal CalquePolygones As Calque, ByRef CalqueEnCours As Calque, ByVal PolygoneEnCours As Long)
        ' ajouter un centroide au calque de centroides

        nCentroides = nCentroides + 1

        ' Preserve keeps the centroids already made; the new slot gets a one-point coordinate
        ' table (slots 0 and 1).
        ReDim Preserve CalqueEnCours.FondPolygone(nCentroides)
        ReDim Preserve CalqueEnCours.FondPolygone(nCentroides).Coord(1)
        With CalqueEnCours.FondPolygone(nCentroides)
            .nPointsPoly = 1
            ' CalculerCentroide also sets PointHorsPolygone as it returns, so the next line must
            ' follow it directly to record that point's flag.
            .Coord(1) = CalculerCentroide(CalquePolygones, PolygoneEnCours)
            .CentreHorsPolygone = PointHorsPolygone
        End With

        ' l'iden du centroide est soit exactement l'iden d'origine soit l'iden d'origine suffixé de "-1"

        Dim Iden As String
        Dim IndexTiret As Long
        Dim IdenCentroide As String

        Iden = CalquePolygones.FondPolygone(PolygoneEnCours).Iden
        IndexTiret = InStr(1, Iden, "-")
        If IndexTiret > 1 Then
            IdenCentroide = Mid(Iden, 1, IndexTiret - 1)
        Else
            IdenCentroide = Iden
        End If
        ' The centroid's Iden is the key plus "-1": "12-3" gives "12-1", "12" gives "12-1" and
        ' "-5" gives "-5-1".
        IdenCentroide = IdenCentroide & "-1"
        CalqueEnCours.FondPolygone(nCentroides).Iden = IdenCentroide
    End Sub

    ''' <summary>
    ''' Shoelace formula over points 1 to nPointsPoly, the last joined to the first; Math.Abs makes
    ''' the area the same for either winding. The square (0,0), (2,0), (2,2), (0,2) gives cross
    ''' products 0, 4, 4 and 0, a sum of 8 and an area of 4; with no points the result is 0.
    ''' </summary>
    Public Function FN_PolygonArea(ByVal p As Polygone) As Double
        ' aire du polygone (formule du lacet), en valeur absolue
        Dim Aire As Double = 0
        For k As Long = 1 To p.nPointsPoly
            Aire += FN_ProduitCroise(p, k)
        Next
        FN_PolygonArea = Math.Abs(Aire / 2)
    End Function

    Private Function FN_ProduitCroise(ByVal p As Polygone, ByVal k As Long) As Double
        ' produit croisé du sommet k et du suivant (le dernier sommet est suivi du premier)
        Dim Suivant As PointF = p.Coord(k Mod p.nPointsPoly + 1)
        ' The coordinates are converted to Double before multiplying, so the products are computed
        ' in Double and not in Single.
        FN_ProduitCroise = CDbl(p.Coord(k).X) * Suivant.Y - CDbl(Suivant.X) * p.Coord(k).Y
    End Function

    ''' <summary>
    ''' Centre de gravité de la surface i, en coordonnées de l'image. PointHorsPolygone devient True
    ''' quand ce centre tombe hors de la surface (surface en croissant ou en lacet).
    ''' </summary>
    Public Function CalculerCentroide(ByVal c As Calque, ByVal i As Long) As PointF
        Dim Aire, Cx, Cy, f As Double
        With c.FondPolygone(i)
            ' Aire accumulates twice the signed area and Cx, Cy the first moments, using the same
            ' cross products as FN_PolygonArea.
            For k As Long = 1 To .nPointsPoly
                f = FN_ProduitCroise(c.FondPolygone(i), k)
                Aire += f
                Cx += (CDbl(.Coord(k).X) + .Coord(k Mod .nPointsPoly + 1).X) * f
                Cy += (CDbl(.Coord(k).Y) + .Coord(k Mod .nPointsPoly + 1).Y) * f
            Next
            ' With zero area the formula below would divide by zero, so the plain mean of the
            ' points is used; a polygon with no points gets (0, 0).
            If Aire = 0 Then
                ' surface nulle (un point, des sommets alignés) : moyenne des sommets
                Cx = 0 : Cy = 0
                For k As Long = 1 To .nPointsPoly
                    Cx += .Coord(k).X / .nPointsPoly
                    Cy += .Coord(k).Y / .nPointsPoly
                Next
                CalculerCentroide = New PointF(Cx, Cy)
            Else
                ' Aire is twice the signed area, so dividing by 3 * Aire is the usual division by
                ' six times the area, and the sign cancels for either winding. The 2 by 2 square
                ' gives Cx = 16 + 8 = 24 and Aire = 8, so X = 24 / 24 = 1, and likewise Y = 1.
                CalculerCentroide = New PointF(Cx / (3 * Aire), Cy / (3 * Aire))
            End If
        End With
        ' PointHorsPolygone is module-level state that the caller reads right after this call; a
        ' point outside, or a polygon with no points, sets it True.
        PointHorsPolygone = Not FN_PointDansPolygone(CalculerCentroide, c.FondPolygone(i))
    End Function

    Public Function FN_PointDansPolygone(ByVal pt As PointF, ByVal p As Polygone) As Boolean
        ' règle pair-impair : une demi-droite partant de pt vers la droite coupe le contour un
        ' nombre impair de fois quand pt est dedans
        Dim a, b As PointF
        FN_PointDansPolygone = False
        For k As Long = 1 To p.nPointsPoly
            a = p.Coord(k)
            b = p.Coord(k Mod p.nPointsPoly + 1)
            ' The crossing test requires a.Y and b.Y on opposite sides of pt.Y, so b.Y - a.Y is
            ' never zero when the division runs, and AndAlso skips it otherwise. For (1, 1) in the
            ' 2 by 2 square only the edge at x = 2 lies right of the point: one crossing, inside.
            If (a.Y > pt.Y) <> (b.Y > pt.Y) AndAlso pt.X < a.X + (b.X - a.X) * (pt.Y - a.Y) / (b.Y - a.Y) Then
                FN_PointDansPolygone = Not FN_PointDansPolygone
            End If
        Next
    End Function

    ''' <summary>
    ''' Builds the ".P" name from the part of the name before its first dot and returns "" when
    ''' ListBox1 already lists that name in any letter case.
    ''' </summary>
    Private Function FN_NomCalqueCentroides(ByVal NomCalque As String) As String
        ' définir un nom de calque de centroïdes à partir du nom du calque 
        ' de l'utilisateur

        Dim s1 As String
        Dim s2 As String
        Dim K As Long
        Dim Nom As String
        Dim i As Long

        s1 = ""
        s2 = ""

        ' The scan runs from the end and every dot overwrites s1, so the last assignment is at the
        ' first dot: "a.b.S" gives "a" and "a.P"; a name with no dot gives ".P".
        For K = Len(NomCalque) To 1 Step -1
            If Mid(NomCalque, K, 1) = "." Then
                s2 = Mid(NomCalque, K)
                s1 = Mid(NomCalque, 1, K - 1)
            End If
        Next K

        Nom = s1 & ".P"

        For i = 1 To Fform1.ListBox1.Items.Count
            ' UCase on both sides makes the test case-insensitive: "ROADS.P" already listed blocks
            ' "Roads.P".
            If UCase(CStr(Fform1.ListBox1.Items(i - 1))) = UCase(Nom) Then
                FN_NomCalqueCentroides = ""
                Exit Function
            End If
        Next

        FN_NomCalqueCentroides = Nom
    End Function

    ''' <summary>
    ''' Splits at the first dot, as the backward scan keeps overwriting: "a.b.S" gives radical "a"
    ''' and suffix ".b.S", whereas FN_TypeCalqueSelectionne reads from the last dot. With no dot
    ''' both ByRef outputs are left unchanged, which is why callers preset them.
    ''' </summary>
    Public Sub RadicalSuffixeCalque(ByVal NomCalqueSelectionne As String, ByRef RadicalCalqueSelectionne As String, ByRef SuffixeCalqueSelectionne As String)
        For K As Long = Len(NomCalqueSelectionne) To 1 Step -1
            If Mid(NomCalqueSelectionne, K, 1) = "." Then
                RadicalCalqueSelectionne = Mid(NomCalqueSelectionne, 1, K - 1)
                SuffixeCalqueSelectionne = Mid(NomCalqueSelectionne, K)
            End If
        Next K
    End Sub


    ''' <summary>
    ''' Shows or hides the layer buttons from the layer counts per type, the visible group boxes and
    ''' the type of the selected layer; later tests override earlier ones, and the last decision for
    ''' Button22, Button34 and Button36 comes from nCalquesS and the selected layer's type.
    ''' </summary>
    Public Sub GererBoutonsCalques()
        Dim IndexCalque As Long
        Dim NomCalque As String

        ' masquer ou afficher les boutons des calques en fonction du nombre de calques

        CompterCalquesParType()
        ' Button38 is shown only when at least one type has two or more layers.
        If nCalquesP <= 1 And nCalquesL <= 1 And nCalquesS <= 1 Then
            Fform1.Button38.Hide()
        Else
            Fform1.Button38.Show()
        End If

        ' While GroupBox12 or GroupBox2 is visible every layer button is hidden and the method
        ' stops before the later tests.
        If Fform1.GroupBox12.Visible = True Then
            Fform1.Button2.Hide()
            Fform1.Button3.Hide()
            Fform1.Button22.Hide()
            Fform1.Button34.Hide()
            Fform1.Button36.Hide()
            Fform1.Button23.Hide()
            Fform1.Button42.Hide()
            Fform1.Button11.Hide()
            Fform1.Refresh()
            Exit Sub
        End If

        If Fform1.GroupBox2.Visible = True Then
            Fform1.Button2.Hide()
            Fform1.Button3.Hide()
            Fform1.Button22.Hide()
            Fform1.Button34.Hide()
            Fform1.Button36.Hide()
            Fform1.Button23.Hide()
            Fform1.Button42.Hide()
            Fform1.Button11.Hide()
            Fform1.Refresh()
            Exit Sub
        End If


        If Fform1.ListBox1.Items.Count < 1 Then
            Fform1.Button2.Show()
            Fform1.Button3.Hide()
            Fform1.Button22.Hide()
            Fform1.Button34.Hide()
            Fform1.Button36.Hide()
            Fform1.Button23.Hide()
            Fform1.Button42.Hide()
            Fform1.Button11.Hide()
        Else
            Fform1.Button2.Show()
            Fform1.Button3.Show()
            If FN_TypeCalqueSelectionne(IndexCalque) = ".S" Then
                Fform1.Button22.Show()
            Else
                Fform1.Button22.Hide()
            End If
            Fform1.Button34.Show()
            Fform1.Button36.Show()
            Fform1.Button23.Show()
            Fform1.Button42.Show()
            Fform1.Button11.Show()
        End If

        ' When a layer is selected, Button22 is hidden if the ".P" name for it is already listed,
        ' and Button34 and Button36 follow its type.
        IndexCalque = FN_NumCalqueSelectionne()
        If IndexCalque > -1 Then
            CalqueEnCours = TabCalques(IndexCalque)
            NomCalque = CalqueEnCours.NomCalque
            NomCalque = FN_NomCalqueCentroides(NomCalque)
            If NomCalque = "" Then
                Fform1.Button22.Hide()
            Else
                Fform1.Button22.Show()
            End If

            If FN_TypeCalqueSelectionne(IndexCalque) = ".S" Then
                Fform1.Button34.Show()
                Fform1.Button36.Show()
            Else
                Fform1.Button34.Hide()
                Fform1.Button36.Hide()
            End If
        End If


        ' When nothing is selected IndexCalque is -1, FN_TypeCalqueSelectionne returns the null
        ' string and these three buttons end hidden.
        If nCalquesS = 0 Then
            Fform1.Button22.Hide()
        Else
            If FN_TypeCalqueSelectionne(IndexCalque) = ".S" Then
                Fform1.Button22.Show()
            Else
                Fform1.Button22.Hide()
            End If
        End If

        If nCalquesS = 0 Then
            Fform1.Button34.Hide()
        Else
            If FN_TypeCalqueSelectionne(IndexCalque) = ".S" Then
                Fform1.Button34.Show()
            Else
                Fform1.Button34.Hide()
            End If
        End If

        If nCalquesS = 0 Then
            Fform1.Button36.Hide()
        Else
            If FN_TypeCalqueSelectionne(IndexCalque) = ".S" Then
                Fform1.Button36.Show()
            Else
                Fform1.Button36.Hide()
            End If
        End If

        ' Button42 needs at least one ".S" and one ".P" layer, and Button11 at least one ".S" or
        ' ".L" layer; otherwise each is hidden.
        If nCalquesS = 0 Or nCalquesP = 0 Then
            Fform1.Button42.Hide()
        End If

        If nCalquesS = 0 And nCalquesL = 0 Then
            Fform1.Button11.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected layer with the text of TextBox5, keeping its own suffix, and renames
    ''' its companion with the same radical and the companion's suffix, updating the
    ''' NomCalqueAssocie links both ways.
    ''' </summary>
    Public Sub ChangerNomCalque()
        Dim Result As String
        Dim RadicalCalque As String
        Dim SuffixeCalque As String

        Dim sNewRad As String
        Dim sNewSuff As String
        Dim NouveauNom As String
        Dim IndexCalque As Long
        Dim NomActuel As String
        Dim RadicalCalqueSelectionne As String
        Dim SuffixeCalqueSelectionne As String
        Dim NomAssocie As String
        Dim IAssocie As Long
        Dim NomAssocieNouveau As String
        Dim Calq As Calque = New Calque

        Result = Fform1.TextBox5.Text
        If Result = "" Then
            Beep()
            Exit Sub
        End If

        RadicalCalque = ""
        SuffixeCalque = ""
        RadicalSuffixeCalque(Result, RadicalCalque, SuffixeCalque)
        ' A typed suffix is dropped in favour of the layer's own: "Rues.P" typed becomes "Rues"; a
        ' text starting with a dot, such as ".x", gives an empty radical and stays as typed.
        If RadicalCalque <> "" Then Result = RadicalCalque

        IndexCalque = FN_NumCalqueSelectionne()
        If IndexCalque < 0 Then
            Beep()
            Exit Sub
        End If

        NomActuel = TabCalques(IndexCalque).NomCalque
        RadicalCalqueSelectionne = ""
        SuffixeCalqueSelectionne = ""
        RadicalSuffixeCalque(NomActuel, RadicalCalqueSelectionne, SuffixeCalqueSelectionne)

        ' The current layer's suffix is appended and the result cleaned by VerifNomCalque:
        ' "Roads.S" renamed with "Rues" becomes "Rues.S".
        NouveauNom = Result & SuffixeCalqueSelectionne
        NouveauNom = VerifNomCalque(NouveauNom)

        ' verifier si il existe un calque associé. si c'est le cas, le calque associé
        ' change lui aussi de nom en remplaçant uniquement le radical. on conserve le suffixe.

        NomAssocie = TabCalques(IndexCalque).NomCalqueAssocie
        If NomAssocie <> "" Then
            ' Any exception inside the companion update is caught and ignored, so the rename of
            ' the selected layer below still runs.
            Try
                sNewRad = ""
                sNewSuff = ""
                RadicalSuffixeCalque(NomAssocie, sNewRad, sNewSuff)
                ' The companion keeps its own suffix: "Roads.P" becomes "Rues.P" when the radical
                ' is "Rues".
                NomAssocieNouveau = Result & sNewSuff
                IAssocie = FN_NumCalqueAssocie(NomAssocie)
                Fform1.ListBox1.Items(IAssocie) = NomAssocieNouveau
                Calq = TabCalques(IAssocie)
                Calq.NomCalque = NomAssocieNouveau
                Calq.NomCalqueAssocie = NouveauNom
                TabCalques(IAssocie) = Calq
            Catch ex As Exception

            End Try
        End If

        Try
            Fform1.ListBox1.Items(IndexCalque) = NouveauNom
            Calq = TabCalques(IndexCalque)
            Calq.NomCalque = NouveauNom
            ' With no companion, NomAssocieNouveau was never assigned and the link becomes
            ' Nothing, which compares equal to "" in the tests of this module.
            Calq.NomCalqueAssocie = NomAssocieNouveau
            TabCalques(IndexCalque) = Calq
            ' Saving happens only after both layers carry their new names.
            EnregistrerDigitalisation()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sens is "VersLeHaut" or "VersLeBas". The selected layer is swapped with its neighbour in
    ''' ListBox1, in CheckedListBox2 (name and check state), and in TabCalques, TabCalquesCheck and
    ''' TabCalquesCouleur, so all stay aligned by index.
    ''' </summary>
    Public Sub DeplacerCalque(ByVal Sens As String)
        Dim IndexCalqueSelectionne As Object
        Dim IndexCalqueDestination As Long
        Dim NomCalque As String
        Dim NomCalqueDestination As String
        Dim CalqueEchange As Calque
        Dim Checked1 As Object
        Dim Checked2 As Object
        Dim CouleurEchange As Object

        ' The index is held in an Object, so the comparisons and array accesses below with it are
        ' late-bound.
        IndexCalqueSelectionne = Fform1.ListBox1.SelectedIndex

        ' Tester les anormalités
        If IndexCalqueSelectionne < 0 Then
            Beep()
            Exit Sub
        End If

        ' The first layer cannot move up and the last cannot move down; those cases beep and leave
        ' without a change.
        If Sens = "VersLeHaut" Then
            If IndexCalqueSelectionne <= 0 Then
                Beep()
                Exit Sub
            End If
        End If
        If Sens = "VersLeBas" Then
            If IndexCalqueSelectionne >= Fform1.ListBox1.Items.Count - 1 Then
                Beep()
                Exit Sub
            End If
        End If

        ' Tout est OK ( ou presque )
        NomCalque = TabCalques(IndexCalqueSelectionne).NomCalque
        ' Check state of the moving layer, read before its item is overwritten by the swap.
        Checked1 = Fform1.CheckedListBox2.GetItemCheckState(IndexCalqueSelectionne)

        Select Case Sens
            Case "VersLeHaut"
                IndexCalqueDestination = IndexCalqueSelectionne - 1
                If IndexCalqueDestination < 0 Then
                    Beep()
                    Exit Sub
                End If
            Case "VersLeBas"
                IndexCalqueDestination = IndexCalqueSelectionne + 1
                If IndexCalqueDestination > Fform1.ListBox1.Items.Count - 1 Then
                    Beep()
                    Exit Sub
                End If
        End Select

        ' The flag is 1 only during the swap and set back to 0 before the selection, redraw and
        ' save.
        YaDeplacementCalqueEnCours = 1


        NomCalqueDestination = TabCalques(IndexCalqueDestination).NomCalque
        Checked2 = Fform1.CheckedListBox2.GetItemCheckState(IndexCalqueDestination)

        ' Intervertir les 2 NomCalques
        Fform1.CheckedListBox2.Items(IndexCalqueSelectionne) = NomCalqueDestination
        Fform1.CheckedListBox2.Items(IndexCalqueDestination) = NomCalque
        Fform1.CheckedListBox2.SetItemCheckState(IndexCalqueSelectionne, Checked2)
        ' CBool of a CheckState gives False only for Unchecked (0); Checked (1) and Indeterminate
        ' (2) both give True.
        TabCalquesCheck(IndexCalqueSelectionne) = CBool(Checked2)
        Fform1.CheckedListBox2.SetItemCheckState(IndexCalqueDestination, Checked1)
        TabCalquesCheck(IndexCalqueDestination) = CBool(Checked1)
        Fform1.ListBox1.Items(IndexCalqueSelectionne) = NomCalqueDestination
        Fform1.ListBox1.Items(IndexCalqueDestination) = NomCalque
        ' The selection follows the moved layer, so a repeated move keeps moving it.
        Fform1.ListBox1.SelectedIndex = IndexCalqueDestination
        CalqueEchange = TabCalques(IndexCalqueSelectionne)
        TabCalques(IndexCalqueSelectionne) = TabCalques(IndexCalqueDestination)
        TabCalques(IndexCalqueDestination) = CalqueEchange
        ' The colours are swapped too, so each layer keeps its colour at its new position.
        CouleurEchange = TabCalquesCouleur(IndexCalqueSelectionne)
        TabCalquesCouleur(IndexCalqueSelectionne) = TabCalquesCouleur(IndexCalqueDestination)
        TabCalquesCouleur(IndexCalqueDestination) = CType(CouleurEchange, Color)

        YaDeplacementCalqueEnCours = 0

        Fform1.ListBox1.SetSelected(IndexCalqueDestination, True)

        ' Dessiner le fond de la surface de création
        EnregistrerDigitalisation()
        DessinerFond()

        GestionBarreOutils()

    End Sub

    ''' <summary>
    ''' Returns the full path of the chosen file. The checked radio button sets the title and
    ''' filter. OKFichierSHP, OKFichierGPKG and OKFichierGEOJSON are set only for their own format
    ''' and keep their previous value otherwise.
    ''' </summary>
    Public Function NommerFichierImporter() As String
        ' choix du format de fichier à importer et l'IHM associée

        Dim Repertoire As String
        Dim Resource0 As String
        Dim Resource1 As String

        Dim Dialog1 As OpenFileDialog = New OpenFileDialog

        ' With no radio button checked the dialog opens with default title and filter.
        Dialog1.FileName = ""

        Resource0 = RechercheResource("T0145")
        Resource1 = RechercheResource("T0146")

        If Fform1.RadioButton20.Checked = True Then
            Dialog1.Title = RechercheResource("T0311") & " (.MIF)"
            Dialog1.Filter = "MIF/MID (*.mif)|*.mif"
        ElseIf Fform1.RadioButton21.Checked = True Then
            Dialog1.Title = RechercheResource("T0312") & " (.TXT)"
            Dialog1.Filter = "Texte (*.txt)|*.txt"
        ElseIf Fform1.RadioButton16.Checked = True Then
            Dialog1.FileName = ""
            Dialog1.Title = RechercheResource("T0313") & " (.AI)"
            Dialog1.Filter = "Illustration (*.ai)|*.ai"
        ElseIf Fform1.RadioButton32.Checked = True Then
            OKFichierSHP = "SHP"
            Dialog1.FileName = ""
            Dialog1.Title = RechercheResource("T0257") & " (.SHP)"
            Dialog1.Filter = "SHP (*.shp)|*.shp"
        ElseIf Fform1.RadioButton13.Checked = True Then
            OKFichierGPKG = "GPKG"
            Dialog1.FileName = ""
            Dialog1.Title = RechercheResource("T0439") & " (.GPKG)"
            Dialog1.Filter = "GPKG (*.gpkg)|*.gpkg"
        ElseIf Fform1.RadioButton14.Checked = True Then
            OKFichierGEOJSON = "GEOJSON"
            Dialog1.FileName = ""
            Dialog1.Title = RechercheResource("T0550") & " (.GEOJSON)"
            Dialog1.Filter = "GeoJSON (*.geojson)|*.geojson"
        End If

        ' Cancelling shows a message and End stops the whole program, so a caller never receives
        ' an empty path.
        If Dialog1.ShowDialog = DialogResult.OK Then
            Repertoire = Dialog1.FileName
        Else
            MsgBox(Resource0 & vbCrLf & vbCrLf & Resource1, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Lanlero")
            End
        End If

        Return Repertoire
    End Function

    ''' <summary>
    ''' Keeps only the letters A-Z and a-z, digits, dots and underscores, after dropping a backslash
    ''' followed by three digits; the suffix letters s, l and p after a dot are upper-cased. A name
    ''' made only of other characters comes back "", which FusionnerCalques treats as invalid.
    ''' </summary>
    Public Function VerifNomCalque(ByVal NomCalque As String) As String
        ' vérifier et corriger si nécessaire le nom de calque
        ' autorisé uniquement les caractères alphanumériques

        Dim s As String
        Dim Len1 As Long
        Dim Asc1 As Long
        Dim IndexBarreInverse As Long

        ' A first backslash followed by three digits is removed with them: "Roads\012.S" gives
        ' "Roads.S".
        IndexBarreInverse = InStr(1, NomCalque, "\")
        If IndexBarreInverse > 0 Then
            ' Like "###" matches exactly three digits.
            If Mid(NomCalque, IndexBarreInverse + 1, 3) Like "###" Then
                NomCalque = Mid(NomCalque, 1, IndexBarreInverse - 1) & Mid(NomCalque, IndexBarreInverse + 4)
            End If
        End If

        Len1 = Len(NomCalque)
        s = ""

        ' caract A-Z a-z 0-9 .
        Dim c As String
        For i = 1 To Len1
            c = Mid(NomCalque, i, 1)
            ' Codes 46 (dot), 48-57, 65-90, 97-122 and 95 (underscore) are kept; spaces and
            ' accented letters are dropped: "Rue été.s" gives "Ruet.S".
            Asc1 = Asc(c)
            If Asc1 = 46 Or (Asc1 >= 48 And Asc1 <= 57) Or _
            (Asc1 >= 65 And Asc1 <= 90) Or _
            (Asc1 >= 97 And Asc1 <= 122) Then s = s & c
            If Asc1 = 95 Then s = s & c
        Next

        ' Replace changes every occurrence, not only the final suffix: "a.sb.l" gives "a.Sb.L".
        s = Replace(s, ".s", ".S")
        s = Replace(s, ".l", ".L")
        s = Replace(s, ".p", ".P")

        VerifNomCalque = s
    End Function

    ''' <summary>
    ''' Counts the layers whose name ends with ".P", ".L" or ".S" into nCalquesP, nCalquesL and
    ''' nCalquesS; names with another suffix or none are not counted.
    ''' </summary>
    Private Sub CompterCalquesParType()

        Dim IndexCalque As Long
        Dim TypeCalque As String

        nCalquesP = 0
        nCalquesL = 0
        nCalquesS = 0

        For i = 1 To FN_NbCalquesTotal()
            IndexCalque = i - 1
            CalqueEnCours = TabCalques(IndexCalque)
            TypeCalque = FN_TypeCalqueSelectionne(IndexCalque)
            Select Case TypeCalque
                Case ".P"
                    nCalquesP = nCalquesP + 1
                Case ".L"
                    nCalquesL = nCalquesL + 1
                Case ".S"
                    nCalquesS = nCalquesS + 1
            End Select
        Next i
    End Sub


    ''' <summary>
    ''' Adds to ListBox5 the names of layers whose suffix matches the type chosen by RadioButton24,
    ''' RadioButton25 or RadioButton26; with none chosen the type is "", which matches layers whose
    ''' name has no dot.
    ''' </summary>
    Public Sub ListerCalquesAFusionner()
        Dim NombreCalques As Long
        Dim IndexCalque As Long
        Dim NomCalque As String
        Dim TypeDeCalque As String

        TypeDeCalque = ""
        If Fform1.RadioButton24.Checked = True Then
            TypeDeCalque = ".S"
        End If
        If Fform1.RadioButton25.Checked = True Then
            TypeDeCalque = ".L"
        End If
        If Fform1.RadioButton26.Checked = True Then
            TypeDeCalque = ".P"
        End If

        NombreCalques = FN_NbCalquesTotal()
        For i = 1 To NombreCalques
            IndexCalque = i - 1
            CalqueEnCours = TabCalques(IndexCalque)
            If FN_TypeCalqueSelectionne(IndexCalque) = TypeDeCalque Then
                CalqueEnCours = TabCalques(IndexCalque)
                NomCalque = CalqueEnCours.NomCalque
                Fform1.ListBox5.Items.Add(NomCalque)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Creates a layer named from TextBox9 with the suffix of the chosen type, appends it to the
    ''' arrays and both lists, and copies in turn the polygons of every layer selected in ListBox5
    ''' after those already copied, then shows a summary, saves and redraws.
    ''' </summary>
    Public Sub FusionnerCalques()
        Dim RadicalCalque As String
        Dim SuffixeCalque As String
        Dim NomCalque As String
        Dim Rep As Boolean
        Dim Rs1 As String
        Dim Rs2 As String
        Dim Rs3 As String
        Dim NombreCalquesSelectionnes As Long
        Dim CITEM As Object
        Dim IndexCalque As Long
        Dim IndexAddition As Long
        Dim CalqueAFusionner As Calque = New Calque
        Dim CalqueFusionne As Calque = New Calque

        NomCalque = Fform1.TextBox9.Text
        NomCalque = VerifNomCalque(NomCalque)
        If NomCalque = "" Then
            Beep()
            Fform1.TextBox1.Focus()
            Exit Sub
        End If

        ' The typed suffix is replaced: "Merged.x" becomes "Merged.S" with RadioButton24 checked;
        ' RadicalSuffixeCalque splits at the first dot.
        RadicalCalque = NomCalque
        SuffixeCalque = ""
        RadicalSuffixeCalque(NomCalque, RadicalCalque, SuffixeCalque)
        If Fform1.RadioButton24.Checked = True Then NomCalque = RadicalCalque & ".S"
        If Fform1.RadioButton25.Checked = True Then NomCalque = RadicalCalque & ".L"
        If Fform1.RadioButton26.Checked = True Then NomCalque = RadicalCalque & ".P"

        ' An already listed name stops the merge with a message and an empty TextBox9, before any
        ' array changes.
        Rep = FN_NomCalqueExisteDeja(NomCalque)

        Rs1 = RechercheResource("T0147")
        Rs2 = RechercheResource("T0148")
        Rs3 = RechercheResource("T0149")

        If Rep = True Then
            Rs1 = Rs1 & vbCrLf & NomCalque & vbCrLf
            Rs2 = Rs2 & vbCrLf & vbCrLf
            Rs3 = Rs3 & vbCrLf
            MsgBox(Rs1 & Rs2 & Rs3, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Lanlero")
            Fform1.TextBox9.Text = ""
            Fform1.TextBox9.Refresh()
            Exit Sub
        End If

        ' The arrays grow before the lists, whose drawing of the new item reads its colour.
        nCalques = Fform1.ListBox1.Items.Count + 1
        ReDim Preserve TabCalques(nCalques - 1)
        ReDim Preserve TabCalquesCheck(nCalques - 1)
        ReDim Preserve TabCalquesCouleur(nCalques - 1)
        TabCalques(nCalques - 1).NomCalque = NomCalque
        TabCalquesCouleur(nCalques - 1) = FN_ChoixCouleurCalque()
        Fform1.ListBox1.Items.Add(NomCalque)
        Fform1.CheckedListBox2.Items.Add(NomCalque)

        ' The new layer is selected and checked so it is active and visible once filled.
        Fform1.ListBox1.SetSelected(nCalques - 1, True)
        Fform1.CheckedListBox2.SetItemChecked(nCalques - 1, True)

        NombreCalquesSelectionnes = Fform1.ListBox5.SelectedItems.Count
        IndexAddition = 0

        CalqueFusionne = TabCalques(nCalques - 1)
        CalqueAFusionner.nPolygones = 0

        With CalqueFusionne

            For Each CITEM In Fform1.ListBox5.SelectedItems
                NomCalque = CStr(CITEM)
                ' The search runs over the first nCalques - 1 layers, leaving out the new one, and
                ' the last exact match sets the index.
                For j As Long = 1 To nCalques - 1
                    If NomCalque = TabCalques(j - 1).NomCalque Then
                        IndexCalque = j - 1
                    End If
                Next j

                CalqueAFusionner = TabCalques(IndexCalque)

                ' recopier le contenu du polygone originel vers le nouveau
                Dim DecalagePolygones As Long
                Dim NombrePolygonesFusionnes As Long
                Dim NombrePolygonesAFusionner As Long

                ' Polygons are appended after those already merged: a first layer with 3 polygons
                ' fills slots 1 to 3, and a second with 2 lands in slots 4 and 5.
                DecalagePolygones = CalqueFusionne.nPolygones

                NombrePolygonesFusionnes = CalqueFusionne.nPolygones
                NombrePolygonesAFusionner = CalqueAFusionner.nPolygones
                CalqueFusionne.nPolygones = NombrePolygonesFusionnes + NombrePolygonesAFusionner

                ' Preserve keeps the polygons copied from earlier layers while the table grows by
                ' the new ones.
                ReDim Preserve CalqueFusionne.FondPolygone(NombrePolygonesFusionnes + NombrePolygonesAFusionner)
                For SPA As Long = 1 To NombrePolygonesAFusionner
                    CalqueFusionne.FondPolygone(SPA + DecalagePolygones).Iden = CalqueAFusionner.FondPolygone(SPA).Iden
                    CalqueFusionne.FondPolygone(SPA + DecalagePolygones).Inactif = CalqueAFusionner.FondPolygone(SPA).Inactif
                    CalqueFusionne.FondPolygone(SPA + DecalagePolygones).nPointsPoly = CalqueAFusionner.FondPolygone(SPA).nPointsPoly
                    ' The coordinate table is sized from the source's upper bound, so every stored
                    ' coordinate from index 1 is copied, as in CopierCalque.
                    Dim NombreDePointsSurPolygoneFusionne As Long = UBound(CalqueAFusionner.FondPolygone(SPA).Coord)
                    ReDim CalqueFusionne.FondPolygone(SPA + DecalagePolygones).Coord(NombreDePointsSurPolygoneFusionne)
                    For NDP As Long = 1 To NombreDePointsSurPolygoneFusionne
                        CalqueFusionne.FondPolygone(SPA + DecalagePolygones).Coord(NDP).X = CalqueAFusionner.FondPolygone(SPA).Coord(NDP).X
                        CalqueFusionne.FondPolygone(SPA + DecalagePolygones).Coord(NDP).Y = CalqueAFusionner.FondPolygone(SPA).Coord(NDP).Y
                    Next NDP
                Next SPA

            Next
        End With

        ' The merged layer is written back to its slot in TabCalques before the save.
        TabCalques(nCalques - 1) = CalqueFusionne

        Rs1 = RechercheResource("T0150")
        Rs2 = RechercheResource("T0151")
        Rs3 = RechercheResource("T0152")

        Dim TexteCalquesOrigine As String
        Dim TexteSuppression As String
        Dim TexteFusionSurfaces As String

        TexteCalquesOrigine = RechercheResource("T0153")
        TexteSuppression = RechercheResource("T0154")
        TexteFusionSurfaces = RechercheResource("T0155")
        Dim TexteCopieSurfaces As String = RechercheResource("T0156")


        ' The summary text depends on the type: ".P" and ".S" each get their own message, and ".L"
        ' shows none.
        If Fform1.RadioButton26.Checked = True Then

            Rs1 += vbCrLf : Rs2 += vbCrLf : Rs3 += vbCrLf & vbCrLf
            TexteCalquesOrigine += vbCrLf
            TexteSuppression += ""
            MsgBox(Rs1 & Rs2 & Rs3 & TexteCalquesOrigine & TexteSuppression, MsgBoxStyle.Information, "Lanlero")
        End If

        If Fform1.RadioButton24.Checked = True Then
            Rs1 = TexteFusionSurfaces & vbCrLf
            Rs2 = TexteCopieSurfaces & vbCrLf
            Rs3 += vbCrLf & vbCrLf
            TexteCalquesOrigine += vbCrLf
            TexteSuppression += ""
            MsgBox(Rs1 & Rs2 & Rs3 & TexteCalquesOrigine & TexteSuppression, MsgBoxStyle.Information, "Lanlero")
        End If

        Fform1.GroupBox4.Show()
        Fform1.GroupBox5.Show()
        Fform1.GroupBox6.Show()
        Fform1.GroupBox19.Hide()
        Application.DoEvents()

        ' Save, redraw and toolbar update follow the changes to the arrays and lists.
        EnregistrerDigitalisation()
        DessinerFond()
        ' modifier les boutons et lignes de menus associées.
        GestionBarreOutils()
    End Sub

    ''' <summary>
    ''' True when any ListBox1 item equals the name; used by FusionnerCalques to refuse a name
    ''' already in use.
    ''' </summary>
    Private Function FN_NomCalqueExisteDeja(ByVal NomCalque As String) As Boolean
        For Each s As Object In Fform1.ListBox1.Items
            If s = NomCalque Then
                FN_NomCalqueExisteDeja = True
                Exit Function
            End If
        Next
        FN_NomCalqueExisteDeja = False
    End Function

    ''' <summary>
    ''' Shows in Label29, for three seconds, the number of points and of polygons of the selected
    ''' layer and the rounded mean of points per polygon, counting only active polygons with at
    ''' least one point.
    ''' </summary>
    Public Sub AfficherNombrePointsCalqueSelectionne()
        ' dénombrement de l'ensemble de points du calque 
        ' sélectionné dans la listbox1
        Dim IndexCalque As Long
        Dim NombrePointsTotal As Long
        Dim PolygonesCalque As Long
        Dim s0 As String
        Dim s As String
        Dim s1 As String
        Dim x As Double
        Dim x2 As String

        IndexCalque = FN_NumCalqueSelectionne()
        If IndexCalque < 0 Then
            Beep()
            Exit Sub
        End If

        CalqueEnCours = TabCalques(IndexCalque)

        NombrePointsTotal = 0
        PolygonesCalque = 0

        For i = 1 To CalqueEnCours.nPolygones
            With CalqueEnCours.FondPolygone(i)
                If .Inactif = False Then
                    If .nPointsPoly > 0 Then
                        NombrePointsTotal = NombrePointsTotal + .nPointsPoly
                        PolygonesCalque += 1
                    End If
                End If
            End With
        Next i

        ' The spaces of the format are literal group separators: 1234567 is shown as "1 234 567".
        s0 = NombrePointsTotal.ToString("### ### ###")
        s = RechercheResource("T0443") & s0 & RechercheResource("T0325")

        s1 = PolygonesCalque.ToString("### ### ###")
        s = s & vbCrLf & RechercheResource("T0375") & " " & s1 & RechercheResource("T0374")

        If PolygonesCalque > 0 Then
            ' 10 points over 3 polygons give 3.33, rounded to 3; Math.Round rounds halves to even,
            ' so 2.5 gives 2.
            x = NombrePointsTotal / PolygonesCalque
        Else
            x = 0 ' pas de calcul nécessaire
        End If

        x = Math.Round(x, 0)
        x2 = x.ToString("### ###")

        s = s & vbCrLf & x2 & RechercheResource("T0325") & " " & RechercheResource("T0376")

        Fform1.Label29.Text = s
        Fform1.Label29.Top = Fform1.ListBox1.Top + Fform1.ListBox1.Height + 15
        Fform1.Label29.Left = Fform1.CheckedListBox2.Left
        Fform1.Label29.Show()
        ' DoEvents lets the label paint before Sleep blocks the interface thread for three
        ' seconds; the second DoEvents repaints after hiding it.
        Application.DoEvents()

        System.Threading.Thread.Sleep(3000)

        Fform1.Label29.Hide()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Sums nPointsPoly over active polygons with at least one point, the same count as the point
    ''' total of AfficherNombrePointsCalqueSelectionne.
    ''' </summary>
    Public Function FN_CompterElementsCalques(ByVal CalqueACompter As Calque) As Long
        ' Cette fonction calcule le nombre d'éléments actif du calque donné en argument.
        Dim NombrePointsTotal As Long = 0
        For i = 1 To CalqueACompter.nPolygones
            With CalqueACompter.FondPolygone(i)
                If Not .Inactif AndAlso .nPointsPoly > 0 Then
                    NombrePointsTotal = NombrePointsTotal + .nPointsPoly
                End If
            End With
        Next i

        FN_CompterElementsCalques = NombrePointsTotal
    End Function

    ''' <summary>
    ''' Shows one modal message per layer in ListBox1 order, with its name and its active point
    ''' count.
    ''' </summary>
    Public Sub AfficherNombreElementsCalques()
        Dim Elements As Long
        Dim CalqueCourant As Calque

        ' Affichage du nom du calque (CalquesCourant.NomCalque) et du nombre d'éléments 
        ' dans ce calque (CalquesCourant.nPolygones).

        For i = 0 To Fform1.ListBox1.Items.Count - 1
            CalqueCourant = TabCalques(i)
            Elements = FN_CompterElementsCalques(CalqueCourant)
            MsgBox(CalqueCourant.NomCalque & "   " & Elements.ToString, MsgBoxStyle.ApplicationModal, "Lanlero")
        Next i

    End Sub


    ''' <summary>
    ''' Returns the first palette colour, from index 1 to 31, whose name no layer colour uses, or
    ''' palette entry 31 when all are taken.
    ''' </summary>
    Public Function FN_ChoixCouleurCalque() As Color
        ' renvoit la première couleur utilisable parmi la palette de couleur
        ' déterminée par le tableau CouleursCalques().

        Dim CouleurLibre(31) As Boolean
        Dim Couleurs(31) As Color
        Dim CouleurTabCalque As String
        Dim CouleurPalette As String

        For i = 1 To 31
            Couleurs(i) = Color.FromName(CouleursCalques(i))
        Next i

        FN_ChoixCouleurCalque = Couleurs(31)

        ' The last slot of TabCalquesCouleur is left out: AjouterCalqueCentroide and
        ' FusionnerCalques call this right after growing the array, so that slot is the new
        ' layer's own entry, not yet set.
        For j = 0 To UBound(TabCalquesCouleur) - 1
            CouleurTabCalque = TabCalquesCouleur(j).Name
            For i = 1 To 31
                CouleurPalette = CouleursCalques(i)
                ' Colours are compared by Name, so palette entries whose name appears twice are
                ' marked together.
                If CouleurPalette = CouleurTabCalque Then
                    CouleurLibre(i) = True
                End If
            Next i
        Next j

        ' The first unmarked entry wins: with entries 1 and 2 in use, entry 3 is returned.
        For i = 1 To 31
            If CouleurLibre(i) = False Then
                FN_ChoixCouleurCalque = Couleurs(i)
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Must run before FN_ChoixCouleurCalque, which reads these names. Entry 0 is not set, and a
    ''' name repeated later in the palette (MediumVioletRed, ForestGreen, Teal) is never returned
    ''' for its later entry, since the earlier entry is free whenever the later one is.
    ''' </summary>
    Public Sub CouleursCalquesDefinir()
        CouleursCalques(1) = Color.CadetBlue.Name
        CouleursCalques(2) = Color.OrangeRed.Name
        CouleursCalques(3) = Color.Fuchsia.Name
        CouleursCalques(4) = Color.Green.Name
        CouleursCalques(5) = Color.MediumPurple.Name
        CouleursCalques(6) = Color.Chocolate.Name
        CouleursCalques(7) = Color.DarkTurquoise.Name
        CouleursCalques(8) = Color.Firebrick.Name
        CouleursCalques(9) = Color.Teal.Name
        CouleursCalques(10) = Color.MediumOrchid.Name
        CouleursCalques(11) = Color.Blue.Name
        CouleursCalques(12) = Color.Crimson.Name
        CouleursCalques(13) = Color.DeepPink.Name
        CouleursCalques(14) = Color.ForestGreen.Name
        CouleursCalques(15) = Color.Navy.Name

        CouleursCalques(16) = Color.SaddleBrown.Name
        CouleursCalques(17) = Color.LightSeaGreen.Name
        CouleursCalques(18) = Color.MediumVioletRed.Name
        CouleursCalques(19) = Color.Olive.Name
        CouleursCalques(20) = Color.DarkOrchid.Name
        CouleursCalques(21) = Color.DarkBlue.Name
        CouleursCalques(22) = Color.DarkGoldenrod.Name
        CouleursCalques(23) = Color.MediumVioletRed.Name
        CouleursCalques(24) = Color.ForestGreen.Name
        CouleursCalques(25) = Color.DarkSlateBlue.Name
        CouleursCalques(26) = Color.Sienna.Name
        CouleursCalques(27) = Color.Teal.Name
        CouleursCalques(28) = Color.Purple.Name
        CouleursCalques(29) = Color.OliveDrab.Name
        CouleursCalques(30) = Color.Indigo.Name
        CouleursCalques(31) = Color.Black.Name

    End Sub


End Module
