Module ImporterAI
    'Importateur des cartes Illustrator (ai vectoriel)

    Public FondAI() As CalquesAI

    'structures unités courantes---------------------------------------------------------------------------------------
    Public Structure CalquesAI
        Dim NomCalqueAI As String 'nom du calque
        Dim NumUnitesCalqueAI As Long 'Nombre d'unités graphiques du calque
        Dim DataCalque() As DataAI 'Données du calque (unités graphiques)
    End Structure
    Public Structure DataAI
        Dim Iden As String 'Identifiant : pour un élément Polyline = "Polyligne"
        Dim NumCoordAI As Long 'Nombre de couples de coordonnées
        Dim CoordXAI() As Double 'Vecteur des coordonnées (Deg Décimaux)
        Dim CoordYAI() As Double 'Vecteur des coordonnées (Deg Décimaux)
    End Structure


    'Recherche des espaces
    Private Sub RechercheEspaces(ByVal txt As String, ByRef kPos As Long, ByRef PosEspaces() As Integer)
        'renvoi de kpos et PosEspaces
        Dim longueur As Long, i As Long

        longueur = Len(txt)
        kPos = 0
        For i = 1 To longueur
            If Mid(txt, i, 1) = " " Then
                kPos = kPos + 1
                ReDim Preserve PosEspaces(kPos)
                PosEspaces(kPos) = i
            End If
        Next i
    End Sub

    Private Function LireLigneAI(ByRef DebutLigne As Integer, ByRef FinLigne As Integer, ByRef ChaineFichier As String) As String
        'Lit du curseur à la ligne comprise et deplace ce dernier a la ligne suivante
        Dim ligne As String
        Dim ligne2 As String
        Dim DebutLigne2 As Integer

        ' The cursor is a 1-based character position. InStr gives the position of the CR, so the
        ' line text excludes the CRLF pair.
        FinLigne = InStr(DebutLigne, ChaineFichier, vbCrLf)  'renvoi de la position 1er caractère CRLF
        ligne = Mid(ChaineFichier, DebutLigne, FinLigne - DebutLigne) 'lecture de la ligne
        If InStr(1, ligne, "FlateDecode") > 0 Then
            'Alerte si compression
            AlerteIllustZeroCalque()
        End If
        ' Adding 2 steps over both CR and LF, so the cursor lands on the first character of the
        ' next line.
        DebutLigne = FinLigne + 2 'lignes suivante

        ' The end marker is matched in any case and checked before any look-ahead, so the last
        ' line needs no line after it. Callers compare against the upper-case form returned here.
        If UCase(ligne) = "%%EOF" Then
            Return "%%EOF"
        End If

        'lecture ligne suivante
        FinLigne = InStr(DebutLigne, ChaineFichier, vbCrLf)  'renvoi de la position 1er caractère CRLF
        ' After the last line there is no next one: it reads as empty, up to the end of the text.
        If FinLigne = 0 Then FinLigne = Len(ChaineFichier) + 1
        ligne2 = Mid(ChaineFichier, DebutLigne, FinLigne - DebutLigne) 'lecture de la ligne
        'recherche de la limite finale
        DebutLigne2 = FinLigne + 2 'lignes suivante

        ' A following "endstream" line makes every line up to and including the next one
        ' containing "stream" get skipped. "endstream" itself also contains "stream".
        If InStr(1, ligne2, "endstream") > 0 Then
            Do
                FinLigne = InStr(DebutLigne2, ChaineFichier, vbCrLf)  'renvoi de la position 1er caractère CRLF
                ligne2 = Mid(ChaineFichier, DebutLigne2, FinLigne - DebutLigne2) 'lecture de la ligne
                If InStr(1, ligne2, "FlateDecode") > 0 Then
                    'Alerte si compression
                    AlerteIllustZeroCalque()
                End If
                DebutLigne2 = FinLigne + 2     'lignes suivante
            Loop While InStr(1, ligne2, "stream") = 0

            FinLigne = InStr(DebutLigne2, ChaineFichier, vbCrLf)  'renvoi de la position 1er caractère CRLF
            ligne2 = Mid(ChaineFichier, DebutLigne2, FinLigne - DebutLigne2) 'lecture de la ligne
            If InStr(1, ligne2, "FlateDecode") > 0 Then
                'Alerte si compression
                AlerteIllustZeroCalque()
            End If
            DebutLigne = FinLigne + 2 'lignes suivante

            ' The line after the skipped block is joined to the current line with no separator,
            ' and the cursor moves past it.
            LireLigneAI = ligne & ligne2
        Else
            LireLigneAI = ligne
        End If


        ' RTrim and LTrim remove spaces only; the two Replace calls strip any CR or LF left
        ' inside.
        LireLigneAI = RTrim(LireLigneAI) 'suppression CrLf
        LireLigneAI = LTrim(LireLigneAI) 'suppresion espaces de début
        LireLigneAI = Replace(LireLigneAI, vbCr, "")
        LireLigneAI = Replace(LireLigneAI, vbLf, "")

    End Function

    ''' <summary>
    ''' End stops the whole application here, so a caller never gets control back once compression
    ''' is found.
    ''' </summary>
    Private Sub AlerteIllustZeroCalque()

        'pour le type de message voir GestionAffichages ===> ("T000x") = Chaine de caractère
        Dim chaine1 As String, chaine2 As String
        chaine1 = RechercheResource("T0157")
        chaine2 = RechercheResource("T0158")


        MsgBox(chaine1 & vbCrLf & chaine2, MsgBoxStyle.Critical, "Lanlero")
        End
    End Sub

    ''' <summary>
    ''' Only indexes 10 to 35 are filled and searched. The result stays False unless the CS3 marker
    ''' or one of those creator strings occurs anywhere in the file.
    ''' </summary>
    Private Function VersionAIReconnue(ByVal FondCarteAI As String) As Boolean
        'Version permettant de contenir les données dans un tableau de chaines
        Dim i As Long
        Dim VAI() As String

        'VERSION 8 et plus--------------------------
        ReDim VAI(35)
        VAI(10) = "%%Creator: Adobe Illustrator(R) 10"
        VAI(11) = "%%Creator: Adobe Illustrator(R) 11"
        VAI(12) = "%%Creator: Adobe Illustrator(R) 12"
        VAI(13) = "%%Creator: Adobe Illustrator(R) 13"
        VAI(14) = "%%Creator: Adobe Illustrator(R) 14"
        VAI(15) = "%%Creator: Adobe Illustrator(R) 15"
        VAI(16) = "%%Creator: Adobe Illustrator(R) 16"
        VAI(17) = "%%Creator: Adobe Illustrator(R) 17"
        VAI(18) = "%%Creator: Adobe Illustrator(R) 18"
        VAI(19) = "%%Creator: Adobe Illustrator(R) 19"
        VAI(20) = "%%Creator: Adobe Illustrator(R) 20"
        VAI(21) = "%%Creator: Adobe Illustrator(R) 21"
        VAI(22) = "%%Creator: Adobe Illustrator(R) 22"
        VAI(23) = "%%Creator: Adobe Illustrator(R) 23"
        VAI(24) = "%%Creator: Adobe Illustrator(R) 24"
        VAI(25) = "%%Creator: Adobe Illustrator(R) 25"
        VAI(26) = "%%Creator: Adobe Illustrator(R) 26"
        VAI(27) = "%%Creator: Adobe Illustrator(R) 27"
        VAI(28) = "%%Creator: Adobe Illustrator(R) 28"
        VAI(29) = "%%Creator: Adobe Illustrator(R) 29"
        VAI(30) = "%%Creator: Adobe Illustrator(R) 30"
        VAI(31) = "%%Creator: Adobe Illustrator(R) 31"
        VAI(32) = "%%Creator: Adobe Illustrator(R) 32"
        VAI(33) = "%%Creator: Adobe Illustrator(R) 33"
        VAI(34) = "%%Creator: Adobe Illustrator(R) 34"
        VAI(35) = "%%Creator: Adobe Illustrator(R) 35"

        If InStr(1, FondCarteAI, "Creator(Adobe Illustrator CS3)") > 0 Then
            'version antérieure crée -------------------------->> ILLUSTRATOR 8 
            VersionAIReconnue = True
        Else
            For i = 10 To 35
                If InStr(1, FondCarteAI, VAI(i)) > 0 Then
                    VersionAIReconnue = True
                    Exit For
                End If
            Next i
        End If

    End Function

    Public Sub ProjeterAI(ByRef FondCarteAI As String)
        'procedure de projection des coordonnées des objets contenus dans un fichier Illustrator

        'variable d'enregistrement
        Dim Projection As String
        Dim cX As Double, cY As Double
        Dim X0 As Double, Y0 As Double
        Dim LigneAI As String
        Dim Resultat As String


        Dim NumLigneAIEnCours As Integer, NumLigneAIFin As Integer   'positions des lignes de données en cours et du début de la ligne suivante
        Dim xAI As Double, yAI As Double


        Dim CoordonneesgeometriquesAI() As String 'coordonnées géométriques x et y complexes et paramètre m M l L
        Dim NombreElementsAI As Long
        Dim XminAI As Double
        Dim XmaxAI As Double
        Dim YmaxAI As Double
        Dim YminAI As Double
        Dim LongueurAI As Double
        Dim HauteurAI As Double
        Dim CentreXAI As Double
        Dim CentreYAI As Double
        Dim Xg As Double
        Dim Yg As Double
        Dim LongueurFichier As Long

        'vraies coordonnées AI
        NumLigneAIEnCours = 1 : NumLigneAIFin = 0 : Resultat = ""
        LongueurFichier = Len(FondCarteAI)
        ' These extreme starting values let the first point set all four bounds. With no point
        ' found, the centre works out to 0.
        XminAI = 1.0E99 : YminAI = 1.0E99 : XmaxAI = -1.0E99 : YmaxAI = -1.0E99

        'calcul des coordonnees réelles---------------------------
        Do While NumLigneAIFin <= LongueurFichier
            LigneAI = LireLigneAI(NumLigneAIEnCours, NumLigneAIFin, FondCarteAI)

            If LigneAI = "" Then
                'on passe à la ligne suivante (négligeable) si l'élément de la ligne est un blanc provient d'un lecture du fichier trop en avance
                Continue Do
            End If
            If LigneAI = "%%EOF" Then
                'on arrete la scrutation du fichier si EOF est atteint
                Exit Do
            End If

            Try
                'recherche du nombre de points par la recherche d'espaces repères (entre coordonnées et :m: ou :l:,...)

                CoordonneesgeometriquesAI = LigneAI.Split(" ")
                NombreElementsAI = UBound(CoordonneesgeometriquesAI) + 1    'nombre d'éléments du tableau décomposé

                'if gestion: seul les séparations de type " :m: x y " ou " :l: : x y" sont concernés par le travail qui suit
                If NombreElementsAI = 3 Then

                    Select Case CoordonneesgeometriquesAI(2)
                        Case "m", "M", "l", "L"

                            If IsNumeric(Val(CoordonneesgeometriquesAI(0))) And IsNumeric(Val(CoordonneesgeometriquesAI(1))) Then
                                xAI = Val(CoordonneesgeometriquesAI(0))
                                yAI = Val(CoordonneesgeometriquesAI(1))
                                'bornes grille
                                XminAI = System.Math.Min(XminAI, xAI)
                                YminAI = System.Math.Min(YminAI, yAI)
                                XmaxAI = System.Math.Max(XmaxAI, xAI)
                                YmaxAI = System.Math.Max(YmaxAI, yAI)
                            End If
                    End Select


                Else
                    'on passe à la séparation suivante

                End If


            Catch ex As Exception

            End Try


        Loop



        'dimension du rectangle entourant les éléments géométriques
        LongueurAI = XmaxAI - XminAI : HauteurAI = YmaxAI - YminAI
        ' Example: x from 2 to 10 gives a width of 8 and a centre of 6.
        CentreXAI = XminAI + LongueurAI / 2
        CentreYAI = YminAI + HauteurAI / 2

        Projection = ChoisirProjection(CentreXAI, CentreYAI, X0, Y0)

        ' The second pass rebuilds the whole file text from scratch. Blank lines are not carried
        ' into the result.
        NumLigneAIEnCours = 1 : NumLigneAIFin = 0 : Resultat = ""
        LongueurFichier = Len(FondCarteAI)

        'calcul et remplacement des vraies coordonnées AI
        Do While NumLigneAIFin <= LongueurFichier
            LigneAI = LireLigneAI(NumLigneAIEnCours, NumLigneAIFin, FondCarteAI)

            If LigneAI = "" Then
                'on passe à la ligne suivante (négligeable) si l'élément de la ligne est un blanc provient d'un lecture du fichier trop en avance
                Continue Do
            End If
            If LigneAI = "%%EOF" Then
                'on arrete la scrutation du fichier si EOF est atteint
                Exit Do
            End If

            Try
                'recherche du nombre de points par la recherche d'espaces repères (entre coordonnées et :m: ou :l:,...)

                CoordonneesgeometriquesAI = LigneAI.Split(" ")
                NombreElementsAI = UBound(CoordonneesgeometriquesAI) + 1    'nombre d'éléments du tableau décomposé

                'if gestion: seul les séparations de type " :m: x y " ou " :l: : x y" sont concernés par le travail qui suit
                If NombreElementsAI = 3 Then

                    'criblage des virgules eventuelles--------------------
                    CoordonneesgeometriquesAI(0) = Replace(CoordonneesgeometriquesAI(0), ",", ".") 'l'ancien séparateur des décimales pouvait être la virgule
                    CoordonneesgeometriquesAI(1) = Replace(CoordonneesgeometriquesAI(1), ",", ".") 'l'ancien séparateur des décimales pouvait être la virgule

                    Select Case CoordonneesgeometriquesAI(2)
                        Case "m", "M", "l", "L"

                            'Réportage cX , cY
                            cX = Val(CoordonneesgeometriquesAI(0))
                            cY = Val(CoordonneesgeometriquesAI(1))

                            ProjeterPoint(Projection, X0, Y0, cX, cY, Xg, Yg)


                            'sauvegarde des données--------------------------------------------------
                            Resultat = Resultat & Xg.ToString & " " & Yg.ToString & " " & CoordonneesgeometriquesAI(2) & vbCrLf
                        Case Else
                            ' Three-token lines whose last token is not a move or line operator
                            ' are copied unchanged.
                            Resultat = Resultat & LigneAI & vbCrLf
                    End Select


                Else
                    'on passe à la séparation suivante
                    Resultat = Resultat & LigneAI & vbCrLf
                End If


            Catch ex As Exception

            End Try


        Loop


        ' The read loop stops on the end marker without copying it, so it is appended here.
        Resultat = Resultat & "%%EOF" & vbCrLf
        'sauvegarde effective
        FondCarteAI = Resultat

    End Sub


    ''' <summary>
    ''' Shows GroupBox16 with the centre (CentreXAI, CentreYAI) until Button29 sets ControleBouton7,
    ''' and returns the projection chosen in ComboBox2 (Sans, Gnomonique, Mercator) with
    ''' its centre X0, Y0 in radians.
    ''' </summary>
    Private Function ChoisirProjection(CentreXAI As Double, CentreYAI As Double, ByRef X0 As Double, ByRef Y0 As Double) As String
        Dim Projection As String
        Dim KchoixProj As Long
        Dim CentreX As Double, CentreY As Double

        X0 = CentreXAI : CentreX = X0
        Y0 = CentreYAI : CentreY = Y0

        Do
            'Initialisation
            With Fform1
                'initialisation projections
                .ComboBox2.Items.Clear() : .ComboBox2.Items.Add(RechercheResource("T0377")) :
                .ComboBox2.Items.Add(RechercheResource("T0378")) :
                .ComboBox2.Items.Add(RechercheResource("T0379")) :
                ' The preselected entry is at index 1, which maps to "Gnomonique" below.
                .ComboBox2.SelectedIndex = .ComboBox2.FindStringExact(RechercheResource("T0378"))


                Application.DoEvents()
                .TextBox7.Text = Str(System.Math.Round(CentreXAI, 3)) 'coordonnée x du centre
                .TextBox8.Text = Str(System.Math.Round(CentreYAI, 3)) 'coordonnée y du centre

                ' The centre boxes are disabled, so the values read back for the gnomonic check
                ' are the computed centre.
                .TextBox7.Enabled = False
                .TextBox8.Enabled = False

                .GroupBox16.Show()

                ControleBouton7 = 0
                ' This pumps window messages until ControleBouton7 becomes non-zero, so the
                ' procedure blocks here until then.
                Do While ControleBouton7 = 0
                    Application.DoEvents()
                Loop

                .GroupBox16.Hide()
                KchoixProj = .ComboBox2.SelectedIndex

            End With

            Select Case KchoixProj
                Case 0
                    Projection = "Sans"
                Case 1
                    Projection = "Gnomonique"
                Case 2
                    Projection = "Mercator"
            End Select

            If Projection = "Gnomonique" Then
                ''vérification des coordonnées si coordonnées géographiques
                X0 = Val(Fform1.TextBox7.Text) : Y0 = Val(Fform1.TextBox8.Text)
                ' KchoixProj is reused as an out-of-range flag once the projection name is known.
                KchoixProj = 0
                ' A centre outside -180..180 on either axis beeps, restores the computed centre
                ' and shows the dialog again.
                If X0 < -180 Or X0 > 180 Then KchoixProj = 1
                If Y0 < -180 Or Y0 > 180 Then KchoixProj = 1
                If KchoixProj = 1 Then
                    'emission du son d'erreur
                    Beep()
                    'annulation de la projection
                    X0 = CentreX
                    Y0 = CentreY
                Else
                    Exit Do
                End If

            Else
                Exit Do
            End If

        Loop

        ' 57.295779 is degrees per radian, so the centre is in radians from here on. Only the
        ' gnomonic case reads X0 and Y0.
        X0 /= 57.295779
        Y0 /= 57.295779
        Return Projection
    End Function

    ''' <summary>
    ''' Projects the point (cX, cY) to (Xg, Yg) by the projection named Projection (from ChoisirProjection), which takes
    ''' degrees for the gnomonic and Mercator ones.
    ''' </summary>
    Private Sub ProjeterPoint(Projection As String, X0 As Double, Y0 As Double, cX As Double, cY As Double, ByRef Xg As Double, ByRef Yg As Double)
        If Projection = "Gnomonique" Then
            ' Only the gnomonic case converts points to radians. Mercator
            ' receives the raw values.
            cX /= 57.295779 : cY /= 57.295779
        End If
        Select Case Projection
            Case "Sans"
                Xg = cX : Yg = cY
            Case "Gnomonique"
                ' Y is passed before X, both for the point and for the centre.
                ProjectionGnomonique(cY, cX, Y0, X0, Yg, Xg)
            Case "Mercator"
                Xg = MERCATOR_merc_x(cX)
                Yg = MERCATOR_merc_y(cY)
        End Select
    End Sub

    ''' <summary>
    ''' What ProjeterAI does, on layers 1 to count in memory: the centre of XminTousCalques …
    ''' YmaxTousCalques is offered in GroupBox16, every vertex is projected, and the bounds are taken
    ''' again on the projected vertices.
    ''' </summary>
    Public Sub Projeter(count As Integer, layers() As Calque)
        Dim X0 As Double, Y0 As Double, Xg As Double, Yg As Double
        Dim Projection As String = ChoisirProjection((XminTousCalques + XmaxTousCalques) / 2, (YminTousCalques + YmaxTousCalques) / 2, X0, Y0)

        InitialiserMinMaxTousCalques()
        For k As Long = 1 To count
            For p As Long = 1 To layers(k).nPolygones
                With layers(k).FondPolygone(p)
                    For i As Long = 1 To .nPointsPoly
                        ProjeterPoint(Projection, X0, Y0, .Coord(i).X, .Coord(i).Y, Xg, Yg)
                        .Coord(i) = New PointF(Xg, Yg)
                        ElargirMinMaxTousCalques(.Coord(i))
                    Next
                End With
            Next
        Next
    End Sub

    ''' <summary>
    ''' Imports the Illustrator file Fichier: a version that VersionAIReconnue rejects ends Lanlero
    ''' with the messages of AlerteIllustZeroCalque; the drawing is projected by ProjeterAI, then
    ''' each "%AI5_BeginLayer" opens a layer named by its "(name) Ln" line, each "x y m" an element
    ''' named by the last "%AI3_Note:", each "x y l" adds a vertex. A layer whose name does not end
    ''' in .P, .L or .S gets the type chosen in GroupBox11; CreerFichierLanleroApresImportation then
    ''' asks the scale in GroupBox9 and brings the layers in.
    ''' </summary>
    Public Sub ImporterFichierAI(Fichier As String)
        Dim FondCarteAI As String = File.ReadAllText(Fichier, System.Text.Encoding.Default)
        ' LireLigneAI needs CRLF after every line, the last one too, whatever the system that wrote
        ' the file.
        FondCarteAI = Replace(Replace(Replace(FondCarteAI, vbCrLf, vbLf), vbCr, vbLf), vbLf, vbCrLf)
        If Right(FondCarteAI, 2) <> vbCrLf Then FondCarteAI = FondCarteAI & vbCrLf
        If Not VersionAIReconnue(FondCarteAI) Then AlerteIllustZeroCalque()
        ProjeterAI(FondCarteAI)

        InitialiserMinMaxTousCalques()
        Dim Calques() As Calque
        Dim NumCalquesAI As Integer = 0
        Dim Iden As String = ""
        Dim Ligne As String, kPos As Long, PosEspaces() As Integer
        Dim NumLigneAIEnCours As Integer = 1, NumLigneAIFin As Integer
        Do
            Ligne = LireLigneAI(NumLigneAIEnCours, NumLigneAIFin, FondCarteAI)
            If Ligne = "%%EOF" Then Exit Do
            RechercheEspaces(Ligne, kPos, PosEspaces)
            If Ligne = "%AI5_BeginLayer" Then
                NumCalquesAI = NumCalquesAI + 1
                ReDim Preserve Calques(NumCalquesAI)
            ElseIf Left(Ligne, 1) = "(" And Right(Ligne, 4) = ") Ln" And NumCalquesAI > 0 Then
                Calques(NumCalquesAI).NomCalque = Mid(Ligne, 2, Len(Ligne) - 5)
            ElseIf Left(Ligne, 10) = "%AI3_Note:" Then
                Iden = Mid(Ligne, 11)
            ElseIf kPos = 2 And NumCalquesAI > 0 And InStr(" m M l L", Right(Ligne, 2)) > 0 Then
                LireSommetAI(Calques(NumCalquesAI), Ligne, PosEspaces, Iden)
            End If
        Loop

        For k As Integer = 1 To NumCalquesAI
            Select Case FN_TypeCalqueParNom(Calques(k).NomCalque)
                Case ".P", ".L", ".S"
                Case Else
                    Fform1.Label13.Text = RechercheResource("T0147")
                    Fform1.Label14.Text = Calques(k).NomCalque
                    Fform1.Label15.Text = RechercheResource("T0551")
                    AttendrePanneau(Fform1.GroupBox11)
                    Calques(k).NomCalque = Calques(k).NomCalque & If(Fform1.RadioButton7.Checked, ".P", If(Fform1.RadioButton8.Checked, ".L", ".S"))
            End Select
        Next

        CreerFichierLanleroApresImportation(NumCalquesAI, Calques, Path.GetDirectoryName(Fichier))
    End Sub
End Module
