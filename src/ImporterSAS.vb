Module ImporterSAS
    Private Const Vrai As Long = -1, Faux As Long = 0

    Public Sub ImporterFichierSAS()

        Dim Rep As String

        Rep = System.IO.Path.GetDirectoryName(FichierSAS)

        Dim dir1 As Object = New System.IO.DirectoryInfo(Rep)
        Dim filesRep As Object = dir1.GetFiles

        Try
            Dim di As New IO.DirectoryInfo(Rep)
            ' The segment file paths built below point into DataImport, so the import stops
            ' altogether if it cannot be created.
            di.CreateSubdirectory("DataImport")
        Catch ex As Exception
            MsgBox(RechercheResource("T0296") & vbCrLf _
                   & vbCrLf & RechercheResource("T0297") & vbCrLf & ex.Message & vbCrLf & vbCrLf & RechercheResource("T0298"), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Lanlero")
            End
        End Try

        InitialiserMinMaxTousCalques()

        Dim NumCalquesAI As Integer = 0
        Dim NomFic1 As String
        Dim NomFic As String
        Dim Taille As Long
        Dim Lig As String
        Dim FondAI() As Calque
        For Each File As Object In filesRep
            Select Case UCase(System.IO.Path.GetExtension(File.name))

                Case ".TXT"

                    NomFic1 = Rep & "\" & File.name
                    Dim FInfo As New IO.FileInfo(NomFic1)
                    ' An empty file is skipped with a warning and produces no layer.
                    If FInfo.Length = 0 Then
                        Fform1.GroupBox17.Hide()
                        Application.DoEvents()

                        MsgBox(RechercheResource("T0306") & vbCrLf &
                               NomFic1 & vbCrLf & vbCrLf &
                               RechercheResource("T0307"), vbOKOnly + vbExclamation, "Lanlero")

                    Else
                        NomFic = System.IO.Path.GetFileNameWithoutExtension(File.name)
                        ' The second call removes an extra extension too, e.g. "ROUTES.L.txt"
                        ' gives "ROUTES", which is used only for the progress label.
                        NomFic = System.IO.Path.GetFileNameWithoutExtension(NomFic)
                        Fform1.Label23.Text = RechercheResource("T0301") & vbCrLf &
                                 NomFic & vbCrLf & RechercheResource("T0047")
                        Fform1.GroupBox17.Show()
                        Application.DoEvents()
                        Threading.Thread.Sleep(500)

                        Lig = File.Name
                        Taille = InStr(1, UCase(Lig), ".TXT") - 1
                        Dim NomB As String = Mid$(Lig, 1, Taille)

                        LireSAS(FondAI, NumCalquesAI, Rep & "\" & Lig)
                        ' Each file decides for its own layer: without segment numbers its elements
                        ' are numbered by identifier, in place, through a one-layer copy that holds
                        ' the same array of elements.
                        If NePasRechercherSegment = Faux Then AffecterSegment2(1, {Nothing, FondAI(NumCalquesAI)})
                        ' Indexed by layer number like FondAI, which LireSAS has just incremented.
                        ReDim Preserve TabNomFichiersSegments(NumCalquesAI)
                        TabNomFichiersSegments(NumCalquesAI) = (Rep & "\DataImport\" & NomB & "[NbPolygones].txt")

                    End If

            End Select

        Next
        Fform1.GroupBox17.Hide()

        Projeter(NumCalquesAI, FondAI)

        Fform1.Label23.Text = RechercheResource("T0046") & vbCrLf &
                                RechercheResource("T0047")
        Fform1.GroupBox17.Show()
        Application.DoEvents()

        EnregistrerSegmentsTexte2(NumCalquesAI, FondAI)

        CreerFichierLanleroApresImportation(NumCalquesAI, FondAI, Rep)

        Fform1.GroupBox17.Hide()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' One parsed line. Segment stays 0 when the line has fewer than four fields.
    ''' </summary>
    Structure LigneSAS

        Dim Iden As String
        Dim X As Double
        Dim Y As Double
        Dim Segment As Long

    End Structure
    Private Sub LireSAS(ByRef FondAI() As Calque, ByRef NumCalquesAI As Integer, ByVal FichierSAS As String)

        ' Création d'un fichier temporaire pour permettre une homologation
        Dim Reader As System.IO.TextReader = New System.IO.StreamReader(FichierSAS, System.Text.Encoding.Default)
        Dim Extrait As String = Reader.ReadToEnd
        ' CRLF, lone CR and lone LF all end up as CRLF, so every line read back from the temporary
        ' file ends in two characters, which the "+ 2" count below relies on.
        Extrait = Replace(Extrait, vbCrLf, vbCr)
        Extrait = Replace(Extrait, vbLf, vbCr)
        Extrait = Replace(Extrait, vbCr, vbCrLf)
        Dim FichierTempo As New System.IO.StreamWriter(CheminMesDocumentsLanlero & "Temp.txt", False, System.Text.Encoding.Default)
        FichierTempo.Write(Extrait)
        Reader.Close()
        FichierTempo.Close()

        ' lecture du fichier SAS
        Dim LigneLue As String
        Reader = New System.IO.StreamReader(CheminMesDocumentsLanlero & "Temp.txt", System.Text.Encoding.Default)

        Dim nbcaractLu As Long

        ' Lecture et calcul de la longueur du fichier SAS, en caractères comme le compte ci-dessous
        Dim Longueur As Long
        Longueur = Len(Extrait)

        ' Initialisation des variables lecture csv

        NumCalquesAI = NumCalquesAI + 1
        Dim NumPoly As Long = 0
        ReDim Preserve FondAI(NumCalquesAI)
        Dim NumLig As Long

        With FondAI(NumCalquesAI)

            .nPolygones = 0
            nbcaractLu = 0
            NumLig = 0
            Dim TabLigAI() As LigneSAS
            Dim DernierSegment As Long = 0

            'Lecture du fichier AI ligne par ligne en s'arrêtant si la longeur lue arrive à la longneur du fichier
            While nbcaractLu < Longueur

                ' Chaque ligne est lue d'un seule coup  et ajuster.
                LigneLue = Reader.ReadLine
                ' The 2 stands for the CRLF end of line, so the running count reaches Longueur
                ' after the last line.
                nbcaractLu = nbcaractLu + Len(LigneLue) + 2

                LigneLue = Replace(LigneLue, Chr(9), " ")      ' Remplace tabulations par espace
                Do While InStr(LigneLue, " " & " ") > 0
                    LigneLue = Replace(LigneLue, " " & " ", " ")   ' Supprime doubles espaces
                Loop
                LigneLue = LTrim(LigneLue)

                'Reglage de la taille de TabLigAI au nombre de coordonnées à 2 Values près
                NumLig = NumLig + 1
                ReDim Preserve TabLigAI(NumLig)

                ' Espace avant (si présent)
                Dim Ptr As Long = InStr(1, LigneLue, " ")
                ' Identifiant du Polygone
                Dim Champ As Long
                Dim Champ1 As String
                ' Without a space before the first field the identifier becomes "??ID??".
                If Ptr - 1 > 0 Then
                    Champ1 = Mid$(LigneLue, 1, Ptr - 1)
                    TabLigAI(NumLig).Iden = Champ1
                Else
                    Champ1 = "??ID??"
                    TabLigAI(NumLig).Iden = Champ1
                End If
                Ptr = Ptr + 1

                ' Coordonnée X
                Champ = InStr(CInt(Ptr), LigneLue, " ")
                Dim ChampX As String
                ' A missing X field is read as "0".
                If Ptr > 0 And Champ - Ptr > 0 Then
                    ChampX = Mid$(LigneLue, Ptr, Champ - Ptr)
                Else
                    ChampX = "0"
                End If

                Champ = Champ + 1

                ' Coordonnée Y
                Dim ChampY As String
                Dim Champ2 As Long = InStr(CInt(Champ), LigneLue, " ")
                If Champ > 0 Then
                    If Champ2 > 0 Then
                        ChampY = Mid$(LigneLue, Champ, Champ2 - Champ)

                        Champ2 = Champ2 + 1

                        ' Definition du numéro de segment
                        Champ1 = Mid$(LigneLue, Champ2)
                        ' The segment number is offset by the number of "." separator lines seen
                        ' since the last reset, so parts of a file split by such lines get
                        ' distinct segment numbers.
                        TabLigAI(NumLig).Segment = Val(Champ1) + DernierSegment

                    Else
                        ChampY = Mid$(LigneLue, Champ)
                        TabLigAI(NumLig).Segment = 0

                    End If
                Else
                    ChampY = "0"
                    TabLigAI(NumLig).Segment = 0

                End If

                ' Supprimer lignes sans coordonnées
                If ChampX = "." And ChampY = "." Then
                    DernierSegment = DernierSegment + 1
                    NumLig = NumLig - 1
                    Continue While
                End If

                ' Recherche du minimum et du maximum des Coord pour mettre en place la mise à l'échelle
                Dim XLu As Double
                Dim YLu As Double
                MinMaxTousCalques(ChampX, ChampY, XLu, YLu)
                TabLigAI(NumLig).X = XLu
                TabLigAI(NumLig).Y = YLu

                ' Corriger les numéros de segment s'ils regroupent plusieurs identifiants de polygones
                If TabLigAI(NumLig).Iden <> TabLigAI(1).Iden Then
                    ' When the identifier changes, the separator offset is removed from the new
                    ' polygon's segment number and the counter restarts at 0.
                    If TabLigAI(NumLig).Segment > 0 Then
                        TabLigAI(NumLig).Segment = TabLigAI(NumLig).Segment - DernierSegment
                        DernierSegment = 0
                    End If
                End If

                ' Lecture du premier ou du dernier polygone
                If TabLigAI(NumLig).Iden <> TabLigAI(1).Iden Or TabLigAI(NumLig).Segment <> TabLigAI(1).Segment Then
                    NumPoly = NumPoly + 1
                    ReDim Preserve .FondPolygone(NumPoly)
                    ' Coordinates are 1-based, so slot 0 is left unused.
                    ReDim Preserve .FondPolygone(NumPoly).Coord(NumLig - 1)
                    With .FondPolygone(NumPoly)
                        .Iden = TabLigAI(1).Iden
                        .nPointsPoly = NumLig - 1
                        .NumSegment = TabLigAI(1).Segment
                        For i As Long = 1 To NumLig - 1
                            .Coord(i).X = TabLigAI(i).X
                            .Coord(i).Y = TabLigAI(i).Y
                        Next

                        ' The line that broke the polygon is kept as the first line of the next
                        ' one.
                        TabLigAI(1) = TabLigAI(NumLig)
                        ReDim Preserve TabLigAI(1)

                        NumLig = 1

                    End With
                End If

            End While

            ' Lecture du Dernier polygone

            NumPoly = NumPoly + 1
            ReDim Preserve .FondPolygone(NumPoly)
            ReDim Preserve .FondPolygone(NumPoly).Coord(NumLig)
            With .FondPolygone(NumPoly)
                .Iden = TabLigAI(1).Iden
                .nPointsPoly = NumLig
                .NumSegment = TabLigAI(1).Segment
                For i As Long = 1 To NumLig
                    .Coord(i).X = TabLigAI(i).X
                    .Coord(i).Y = TabLigAI(i).Y
                Next
            End With

        End With

        Reader.Close()

        Try
            System.IO.File.Delete(CheminMesDocumentsLanlero & "Temp.txt")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Lanlero")
        End Try

        FondAI(NumCalquesAI).nPolygones = NumPoly

        ' Déterminer s'il s'agit d'un calque Point, Ligne ou Surface

        Dim NomCalque As String = System.IO.Path.GetFileNameWithoutExtension(FichierSAS)

        ' The name must end with "_P", and that must be its first "_P", e.g. "ROUTES_P" (length 8)
        ' has "_P" at position 7. The name is then uppercased.
        If InStr(1, UCase(NomCalque), "_P") = Len(NomCalque) - 1 Then

            NomCalque = UCase(NomCalque)
            NomCalque = Replace(NomCalque, "_P", ".P")
            FondAI(NumCalquesAI).NomCalque = NomCalque

        ElseIf InStr(1, UCase(NomCalque), "_L") = Len(NomCalque) - 1 Then

            NomCalque = UCase(NomCalque)
            NomCalque = Replace(NomCalque, "_L", ".L")
            FondAI(NumCalquesAI).NomCalque = NomCalque

        ElseIf InStr(1, UCase(NomCalque), "_S") = Len(NomCalque) - 1 Then

            NomCalque = UCase(NomCalque)
            NomCalque = Replace(NomCalque, "_S", ".S")
            FondAI(NumCalquesAI).NomCalque = NomCalque

        Else

            ' S'il ne s'agit pas d'un point ni d'une ligne confirmer par une recherche s'il s'agit d'une ligne ou d'une surface

            ' Rechercher si le fichier AI lu contien des lignes de plusieurs points (voir recherche du fichier codes VSM)
            Dim SommeVertex As Long = 0
            Dim SommeVertexLu As Long
            For i As Long = 1 To NumPoly
                SommeVertexLu = FondAI(NumCalquesAI).FondPolygone(i).nPointsPoly
                For j As Long = 1 To SommeVertexLu
                    SommeVertex += 1
                Next

            Next

            ' Si un polygone par segment (lignes non renseignées) ajouter P à Nom du calque
            If SommeVertex > NumPoly * 0.8 And SommeVertex <= NumPoly Then
                NomCalque = NomCalque & ".P"
                FondAI(NumCalquesAI).NomCalque = NomCalque
            Else

                ' Rechercher le nombre fermés
                Dim Boucle As Long = 0
                For i As Long = 1 To NumPoly
                    With FondAI(NumCalquesAI).FondPolygone(i)
                        SommeVertexLu = .nPointsPoly
                        ' Pour chaque polygone rechercher si les points premier et dernier sont identiques
                        If .Coord(1).X = .Coord(SommeVertexLu).X And .Coord(1).Y = .Coord(SommeVertexLu).Y Then
                            Boucle += 1
                        End If
                    End With
                Next
                ' Si les points premier et dernier sont identiques Ajouter un S au nom du fichier
                If Boucle > NumPoly * 0.8 And Boucle <= NumPoly Then
                    NomCalque = NomCalque & ".S"
                    FondAI(NumCalquesAI).NomCalque = NomCalque
                Else
                    ' Sinon Ajouter L au nom du fichier
                    NomCalque = NomCalque & ".L"
                    FondAI(NumCalquesAI).NomCalque = NomCalque
                End If

            End If

        End If

        ' idem traitements shp. sauf que les segments ont déjà été affectés parsuite à la lecture du vsm.

        Dim Segment As Long = 0

        For i As Long = 1 To NumPoly
            If FondAI(NumCalquesAI).FondPolygone(i).NumSegment > 0 Then Segment += 1
        Next

        ' Only when every polygon has a positive segment number, "-segment" is added to its
        ' identifier. Str puts a leading space before a positive number, which Mid$ drops, e.g.
        ' "A12" with segment 3 becomes "A12-3".
        If Segment = NumPoly Then
            For i As Long = 1 To NumPoly
                With FondAI(NumCalquesAI).FondPolygone(i)
                    .Iden = .Iden & "-" & Mid$(Str(.NumSegment), 2)
                End With
            Next
            ' The caller reads this flag right after each file, for that file's layer alone.
            NePasRechercherSegment = Vrai
        Else

            NePasRechercherSegment = Faux

        End If

    End Sub
End Module
