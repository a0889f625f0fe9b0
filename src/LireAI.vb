Imports System.IO
Module LireAI
    Private Function NommerFichierIllustrationEntree() As String
        Dim fich As New OpenFileDialog
        Dim sFinLanlero As String
        Dim sTypefich As String
        Dim sFileTitle As String
        Dim sChoix As String
        sTypefich = RechercheResource("T0115")
        sFileTitle = RechercheResource("T0177")
        RechercheResource("T0178")
        RechercheResource("T0179")
        RechercheResource("T0180")
        RechercheResource("T0181")
        RechercheResource("T0182")
        sChoix = RechercheResource("T0145")
        sFinLanlero = RechercheResource("T0146")
        Dim sNomSauvegarde As String = RechercheResource("T0183")
        RechercheResource("T0184")
        fich.FileName = ""
        fich.Filter = sTypefich
        fich.Title = sFileTitle
        ' Cancelling ends the program through End. So does choosing the backup file.
        If fich.ShowDialog = DialogResult.OK Then
            NomFichierIllustrationEntree = fich.FileName
            NommerFichierIllustrationEntree = NomFichierIllustrationEntree
            ' The backup path is the chosen file's folder plus the T0183 text. The chosen file is
            ' refused when it is that path, whichever separator each uses (T0183 begins with "\",
            ' the folder given under Mono has "/").
            Sauvegarde = System.IO.Path.GetDirectoryName(NomFichierIllustrationEntree) & sNomSauvegarde
            If Replace(NomFichierIllustrationEntree, "\", "/") = Replace(Sauvegarde, "\", "/") Then
                MsgBox(NomFichierIllustrationEntree & vbNewLine _
                    & "est un fichier de sauvegarde !" & vbNewLine & vbNewLine _
                   & "Pour utiliser ce fichier, copiez-le " & vbNewLine _
                   & "sous un autre nom dans le même dossier." & vbNewLine & vbNewLine _
                   & "Fin de Lanlero.", MsgBoxStyle.Critical, "Lanlero")
                End
            End If
        Else
            MsgBox(sChoix & vbNewLine & sFinLanlero, MsgBoxStyle.Critical, "Lanlero")
            End
        End If
    End Function
    ''' <summary>
    ''' Each line must end with CRLF. When none follows, InStr returns 0, Mid gets a negative length
    ''' and throws.
    ''' </summary>
    Private Function LireLigneAI(ByRef DebutLigne As Integer, ByRef FinLigne As Integer, ByRef ChaineFichier As String) As String
        'Lecture de deux lignes
        FinLigne = InStr(DebutLigne, ChaineFichier, vbNewLine)
        Dim Ligne1 As String = Mid(ChaineFichier, DebutLigne, FinLigne - DebutLigne)
        'voir si la ligne est un fichier flatedecode
        If InStr(1, Ligne1, "FlateDecode") > 0 Then
            AlerteIllustZeroCalque()
        End If

        ' Skips the two characters of vbNewLine. The second line is only peeked at, and DebutLigne
        ' stays at its start unless the endstream branch consumes it.
        DebutLigne = FinLigne + 2

        'lecture de la ligne suivante
        If UCase(Ligne1) = "%%EOF" Then
            LireLigneAI = "%%EOF"
        Else
            FinLigne = InStr(DebutLigne, ChaineFichier, vbNewLine)
            Dim ligne2 As String = Mid(ChaineFichier, DebutLigne, FinLigne - DebutLigne)
            Dim DebutLigne2 As Integer = FinLigne + 2
            ' "endstream" itself contains "stream", so the loop stops at the first line containing
            ' either word. The line after it is then joined to Ligne1.
            If InStr(1, ligne2, "endstream") > 0 Then
                'lire 2 lignes de plus
                'Illustrator CS2
                Do
                    FinLigne = InStr(DebutLigne2, ChaineFichier, vbNewLine)
                    ligne2 = Mid(ChaineFichier, DebutLigne2, FinLigne - DebutLigne2)
                    'voir si la ligne est un fichier flatedecode
                    If InStr(1, ligne2, "FlateDecode") > 0 Then
                        AlerteIllustZeroCalque()
                    End If
                    DebutLigne2 = FinLigne + 2
                Loop Until InStr(1, ligne2, "stream") <> 0
                FinLigne = InStr(DebutLigne2, ChaineFichier, vbNewLine)
                ligne2 = Mid(ChaineFichier, DebutLigne2, FinLigne - DebutLigne2)
                'voir si la ligne est un fichier flatedecode
                If InStr(1, ligne2, "FlateDecode") > 0 Then
                    AlerteIllustZeroCalque()
                End If
                DebutLigne = FinLigne + 2
                LireLigneAI = Ligne1 & ligne2
            Else
                LireLigneAI = Ligne1
            End If

            ' Trimming and removing CR/LF also cleans the join of the two lines.
            LireLigneAI = RTrim(LireLigneAI)
            LireLigneAI = LTrim(LireLigneAI)
            LireLigneAI = Replace(LireLigneAI, vbCr, "")
            LireLigneAI = Replace(LireLigneAI, vbLf, "")
        End If
    End Function
    Private Sub AlerteIllustZeroCalque()
        Dim Txt As String = RechercheResource("T0157") & vbNewLine _
        & RechercheResource("T0158")
        MsgBox(Txt, MsgBoxStyle.Critical, "Lanlero")
        End
    End Sub
    ''' <summary>
    ''' Records the 1-based positions of the spaces from PosEspaces(1) on, and index 0 is left
    ''' unused. Example: "a b c" gives kPos = 2, with spaces at 2 and 4. With no spaces, kPos = 0
    ''' and the array is untouched.
    ''' </summary>
    Private Sub RechercheEspaces(ByVal txt As String, ByRef kPos As Long, ByRef PosEspaces() As Integer)
        Dim ncar As Long = Len(txt)
        Dim k As Long
        kPos = 0
        For k = 1 To ncar
            If Mid(txt, k, 1) = " " Then
                kPos = kPos + 1
                ReDim Preserve PosEspaces(kPos)
                PosEspaces(kPos) = k
            End If
        Next
    End Sub
    Public Sub MinMaxTousCalques(ByVal CoordX As String, ByVal CoordY As String, ByRef ValCoordX As Double, ByRef ValCoordY As Double)
        ' Val reads only "." as the decimal separator whatever the culture. "12,5" becomes "12.5"
        ' and gives 12.5 instead of 12.
        CoordX = Replace(CoordX, ",", ".")
        ValCoordX = Val(CoordX)
        XminTousCalques = Math.Min(XminTousCalques, ValCoordX)
        XmaxTousCalques = Math.Max(XmaxTousCalques, ValCoordX)
        CoordY = Replace(CoordY, ",", ".")
        ValCoordY = Val(CoordY)
        YminTousCalques = Math.Min(YminTousCalques, ValCoordY)
        YmaxTousCalques = Math.Max(YmaxTousCalques, ValCoordY)
    End Sub
    Public Sub NettoyerTousPolygones()
        Dim k, j, ncalquesTotal As Long
        ncalquesTotal = FN_NbCalquesTotal()
        For kDuCalque = 1 To ncalquesTotal
            k = kDuCalque - 1 'k est l'indice de TabCalques
            CalqueEnCours = TabCalques(k)
            ' Layers reported as ".P" are skipped.
            If FN_TypeCalqueSelectionne(k) = ".P" Then Continue For
            j = CalqueEnCours.nPolygones
            If j <= 0 Then Continue For  'pas de polygone
            For kDuPoly = 1 To j
                ' Polygon numbers are passed starting from 1.
                NettoyerPolygone(kDuPoly)
            Next
            ' The write-back is what stores changes made to the copy in CalqueEnCours.
            TabCalques(k) = CalqueEnCours
        Next
    End Sub
    Public Function AppPath() As String
        Dim sPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' Keeps the path up to and including the backslash before "bin". Example:
        ' "D:\App\bin\Debug\x.exe" gives "D:\App\". Without "\bin", kPos is 0 and the result is
        ' empty.
        Dim kPos As Long = InStr(1, sPath, "\bin")
        AppPath = Mid(sPath, 1, kPos)
    End Function


    ''' <summary>
    ''' Reads FichierAIDigit (chosen in a dialog when not set) into the layers: the %bitmap image is
    ''' shown as Button1 does, each "%AI5_BeginLayer" opens a layer, each "x y m" an element named
    ''' by the last "%AI3_Note:", each "x y l" adds a vertex. A .S layer is paired with the .P
    ''' layer of the same name, as Button4 pairs it with its centroids.
    ''' </summary>
    Public Sub LireFichierAI()
        Dim DebutLigne As Integer = 1, FinLigne As Integer
        Dim Ligne As String, IdenEnCours As String = ""
        Dim kPos As Long, PosEspaces() As Integer
        If FichierAIDigit = "" Then FichierAIDigit = NommerFichierIllustrationEntree()
        Dim ChaineFichier As String = File.ReadAllText(FichierAIDigit)
        InitialiserMinMaxTousCalques()
        nCalques = 0
        ReDim TabCalques(-1)
        ReDim TabCalquesCheck(-1)
        ReDim TabCalquesCouleur(-1)
        Do
            Ligne = LireLigneAI(DebutLigne, FinLigne, ChaineFichier)
            If Ligne = "%%EOF" Then Exit Do
            RechercheEspaces(Ligne, kPos, PosEspaces)
            If Left(Ligne, 8) = "%bitmap:" Then
                NomFichierBitmap = Mid(Ligne, 9)
                ImageBitmap = New Bitmap(NomFichierBitmap)
                YaBitmap = True
                FacteurGrossissement = 1
                AfficherBitmap(True)
            ElseIf Ligne = "%AI5_BeginLayer" Then
                nCalques = nCalques + 1
                ReDim Preserve TabCalques(nCalques - 1)
                ReDim Preserve TabCalquesCheck(nCalques - 1)
                ReDim Preserve TabCalquesCouleur(nCalques - 1)
                TabCalquesCheck(nCalques - 1) = True
                TabCalquesCouleur(nCalques - 1) = GestionCalques.FN_ChoixCouleurCalque()
            ElseIf Left(Ligne, 1) = "(" And Right(Ligne, 4) = ") Ln" Then
                TabCalques(nCalques - 1).NomCalque = Mid(Ligne, 2, Len(Ligne) - 5)
            ElseIf Left(Ligne, 10) = "%AI3_Note:" Then
                IdenEnCours = Mid(Ligne, 11)
            ElseIf kPos = 2 And (Right(Ligne, 2) = " m" Or Right(Ligne, 2) = " l") Then
                LireSommetAI(TabCalques(nCalques - 1), Ligne, PosEspaces, IdenEnCours)
            End If
        Loop
        ' ListBox1 first: CheckedListBox2's ItemCheck handler reads it at the same index.
        For k As Long = 0 To nCalques - 1
            Fform1.ListBox1.Items.Add(TabCalques(k).NomCalque)
            Fform1.CheckedListBox2.Items.Add(TabCalques(k).NomCalque)
            Fform1.CheckedListBox2.SetItemChecked(k, True)
        Next
        For k As Long = 0 To nCalques - 1
            Dim NomCalque As String = TabCalques(k).NomCalque
            Dim kAssocie As Long = FN_NumCalqueAssocie(Left(NomCalque, Len(NomCalque) - 2) & ".P")
            If FN_TypeCalqueSelectionne(k) = ".S" And kAssocie >= 0 Then
                TabCalques(k).NomCalqueAssocie = TabCalques(kAssocie).NomCalque
                TabCalques(kAssocie).NomCalqueAssocie = NomCalque
            End If
        Next
        NettoyerTousPolygones()
    End Sub

    ''' <summary>
    ''' Adds the vertex of the line "x y m" or "x y l" (PosEspaces: its two spaces) to the layer, and
    ''' widens XminTousCalques … YmaxTousCalques: "m" opens a new element named Iden, "l" goes on
    ''' with the last one.
    ''' </summary>
    Public Sub LireSommetAI(ByRef LeCalque As Calque, Ligne As String, PosEspaces() As Integer, Iden As String)
        Dim X, Y As Double
        MinMaxTousCalques(Left(Ligne, PosEspaces(1) - 1), Mid(Ligne, PosEspaces(1) + 1, PosEspaces(2) - PosEspaces(1) - 1), X, Y)
        With LeCalque
            If UCase(Right(Ligne, 1)) = "M" Then
                .nPolygones = .nPolygones + 1
                ReDim Preserve .FondPolygone(.nPolygones)
                .FondPolygone(.nPolygones).Iden = Iden
            End If
            With .FondPolygone(.nPolygones)
                .nPointsPoly = .nPointsPoly + 1
                ReDim Preserve .Coord(.nPointsPoly)
                .Coord(.nPointsPoly) = New PointF(X, Y)
            End With
        End With
    End Sub

    ''' <summary>
    ''' Drops the repeated consecutive vertices of polygon k of CalqueEnCours and, on a .S layer, the
    ''' last vertex when it repeats the first. nPointsPoly and the bound of Coord follow.
    ''' </summary>
    Private Sub NettoyerPolygone(k As Long)
        Dim n As Long = 1
        With CalqueEnCours.FondPolygone(k)
            For i As Long = 2 To .nPointsPoly
                If .Coord(i) <> .Coord(n) Then
                    n = n + 1
                    .Coord(n) = .Coord(i)
                End If
            Next
            If FN_TypeCalqueParNom(CalqueEnCours.NomCalque) = ".S" And n > 1 AndAlso .Coord(n) = .Coord(1) Then n = n - 1
            .nPointsPoly = n
            ReDim Preserve .Coord(n)
        End With
    End Sub

End Module
