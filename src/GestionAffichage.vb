Option Explicit On
Imports System.Runtime
Imports System.IO
Imports System.Drawing.Imaging

Partial Module GestionAffichage
    Public Sub LancerLanlero()
        '**************************************************************************
        '**************************************************************************
        ReDim Initialiser.ListeCopieSegment(0)
        ''Dessiner rectangle Bitmap en zoom X1 ou X10
        ''Affichage du panneau boutons de la Form
        Fform1.PanelBoutons.Hide()
        Fform1.Button14.Hide()
        Fform1.Label7.Hide()
        ''Mise à zéro du facteur de grossissement et du centre de la fenêtre dans le mode
        ''Couleurs du Dessin
        Fform1.ColorDialog1.Color = Color.LightSlateGray
        FacteurGrossissement = 1
        ''Boutons de zoom
        Fform1.BtnZoomIn.Show()
        Fform1.BtnZoomOut.Show()
        Fform1.BtnZoom10X.Show()
        Fform1.BtnZoom1X.Show()
        ''Bitmap non chargé
        YaBitmap = False
        ''Initialisation des variables de digitalisation
        YaNouveauPolygone = False
        ' Must come before the centring below, which reads the new form width and height.
        Fform1.SetBounds(0, 0, My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
        Dim Point As New System.Drawing.Point
        ' Centred horizontally and 150 px above the vertical centre, e.g. form 1920 x 1080 and box
        ' 400 x 300 give (760, 240).
        Point.X = (Fform1.Width - Fform1.GroupBox7.Width) / 2
        Point.Y = ((Fform1.Height - Fform1.GroupBox7.Height) / 2) - 150
        Fform1.GroupBox7.Location = Point
        Fform1.GroupBox7.Hide()
        Fform1.GroupBox9.Hide()
        Fform1.GroupBox9.Top = ((Fform1.Height - Fform1.GroupBox9.Height) / 2) - 150
        Fform1.GroupBox9.Left = (Fform1.Width - Fform1.GroupBox9.Width) / 2
        Application.DoEvents()
        Fform1.GroupBox11.Hide()
        Fform1.GroupBox11.Top = ((Fform1.Height - Fform1.GroupBox11.Height) / 2) - 150
        Fform1.GroupBox11.Left = (Fform1.Width - Fform1.GroupBox11.Width) / 2
        Application.DoEvents()
        Fform1.GroupBox13.Hide()
        Fform1.GroupBox13.Top = ((Fform1.Height - Fform1.GroupBox13.Height) / 2) - 150
        Fform1.GroupBox13.Left = (Fform1.Width - Fform1.GroupBox13.Width) / 2
        Application.DoEvents()
        Fform1.GroupBox16.Hide()
        Fform1.GroupBox16.Top = ((Fform1.Height - Fform1.GroupBox16.Height) / 2) - 150
        Fform1.GroupBox16.Left = (Fform1.Width - Fform1.GroupBox16.Width) / 2
        Application.DoEvents()
        Fform1.GroupBox17.Hide()
        Fform1.GroupBox17.Top = ((Fform1.Height - Fform1.GroupBox17.Height) / 2) - 150
        Fform1.GroupBox17.Left = (Fform1.Width - Fform1.GroupBox17.Width) / 2
        Application.DoEvents()
        Fform1.Panel1.Hide()
        Fform1.PanelBoutons.Hide()
        Application.DoEvents()
        ' A 255 px column pinned to the right edge at full height. AfficherBitmap subtracts its
        ' width when centring Panel1.
        Fform1.GroupBox1.Width = 255
        Fform1.GroupBox1.Height = Fform1.Height
        Fform1.GroupBox1.Top = 0
        Fform1.GroupBox1.Left = Fform1.Width - Fform1.GroupBox1.Width
        Application.DoEvents()
        Fform1.GroupBox7.Show()
        ' Modal: the lines after this run only once Fform1 is closed.
        Fform1.ShowDialog()
        Application.DoEvents()
        Fform1.Panel1.Hide()
        Form2.Hide()
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub AfficherBitmap(ByVal AfficherImage As Boolean)
        ''Affichage du panel contenant ce futur PictureBox
        Fform1.Panel1.Show()
        Fform1.Label8.Show()
        ''Creation du PictureBox à la bonne dimension (+12 : Panel +16 : Bordures)
        Fform1.PictureBox1.Width = ImageBitmap.Width * FacteurGrossissement
        Fform1.PictureBox1.Height = ImageBitmap.Height * FacteurGrossissement
        ''Limit pas plus que Fform1
        Dim Taille_X As Object = ImageBitmap.Width * FacteurGrossissement
        Dim Taille_Y As Object = ImageBitmap.Height * FacteurGrossissement
        ' Width is capped at the form width minus 300, leaving room for GroupBox1. Heights above
        ' Height - 120 are cut to Height - 130.
        If Taille_X > Fform1.Width - 300 Then
            Taille_X = Fform1.Width - 300
        End If
        If Taille_Y > Fform1.Height - 120 Then
            Taille_Y = Fform1.Height - 130
        End If
        ' Cleared first so that a False argument leaves the box without an image.
        Fform1.PictureBox1.Image = Nothing
        If AfficherImage = True Then
            ''Charge le Bitmap
            Fform1.PictureBox1.Image = ImageBitmap
        End If
        Fform1.Panel1.Width = Taille_X + 17
        Fform1.Panel1.Height = Taille_Y + 17
        ''Centrage horizontale du contenu de Fform1 avec Panel1
        Fform1.Panel1.Left = (Fform1.Width - Fform1.Panel1.Width - Fform1.GroupBox1.Width - 20) / 2
        ''Affiche le PictureBox
        Fform1.PictureBox1.Show()
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub OuvrirFichierBitmap(ByRef NomFichierBitmap As String, ByRef PathFichierAI As String)
        '********************************************************************
        ''Variables locales
        ''Chaînes de caractère
        Dim FiltresTypeImages As String
        Dim strTitleFenetre As String, strMess1 As String, strMess2 As String, strMess3 As String
        ''Objets
        Dim fd As OpenFileDialog = New OpenFileDialog()
        '********************************************************************
        ''Traduire les noms de fichiers et le libellé du Filter de tri des images par Extensions
        FiltresTypeImages = RechercheResource("T0233")
        strTitleFenetre = RechercheResource("T0234")
        strMess1 = RechercheResource("T0235")
        strMess2 = RechercheResource("T0236")
        strMess3 = RechercheResource("T0237")
        ' Joined without a separator, so AppPath must end with one. The same holds for
        ' PathFichierAI below.
        Dim strInitialDir As String = Divers.AppPath() & "DataTest"
        fd.InitialDirectory = strInitialDir
        fd.FileName = ""
        ' The translated text must use the dialog's "description|*.ext" pairs, or setting Filter
        ' throws.
        fd.Filter = FiltresTypeImages
        fd.Title = strTitleFenetre
        ' NomFichierBitmap changes only on OK.
        If fd.ShowDialog = DialogResult.OK Then
            ''Renvoie le nom complet du fichier sélectionné et lancer le Draw de ce fichier
            NomFichierBitmap = fd.FileName
            If PathFichierAI <> "" Then
                ''Copier le fichier bitmap dans le path du fichier .AI du Projet de Digitalisation
                ' An image of the same name is replaced; the image already in the folder stays as it is.
                If NomFichierBitmap <> PathFichierAI & Path.GetFileName(NomFichierBitmap) Then File.Copy(NomFichierBitmap, PathFichierAI & Path.GetFileName(NomFichierBitmap), True)
                MsgBox(strMess1 & vbCrLf & vbCrLf & " '" & NomFichierBitmap & "'" & vbCrLf & vbCrLf & strMess1 & vbCrLf & vbCrLf & PathFichierAI, vbInformation, "Lanlero")
                ''Mets à jour le nom du fichier Bitmap dans le Path du .AI
                NomFichierBitmap = PathFichierAI & Path.GetFileName(NomFichierBitmap)
            End If
            YaBitmap = True
            ''Bouton Image d'ouverture du bitmap
            Fform1.Button1.Hide()
        Else
            ''Chargement du Bitmap abandonnée
            MsgBox(strMess2 & vbCrLf & strMess3, vbCritical, "Lanlero")
            ' Cancel ends the whole application right after the message, so this Sub never returns
            ' in that case.
            YaBitmap = False
            End
        End If
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub TracerArc()
        ''Tracère les Arcs (Cintres) de l'outil "Arc de Cercler"
        ''Trace une Ligne 2 Couleurs pour le Cintre
        Dim Pen As New Pen(Color.Red)
        Pen.Width = 2
        Dim Ligne As New PointF()
        Dim Ligne1 As New PointF()
        Dim Graphics1 As System.Drawing.Graphics
        ' Drawing made through CreateGraphics is not kept, so the next repaint of PictureBox1
        ' removes it.
        Graphics1 = Fform1.PictureBox1.CreateGraphics()
        Ligne = PtAnte
        Ligne1 = PtEnCours
        Graphics1.DrawLine(Pen, Ligne, Ligne1)
        MarquerPoint(Ligne, "bleu")
        MarquerPoint(Ligne1, "bleu")
        Graphics1.Dispose() : Pen.Dispose()
        ''End
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub DessinerPolygone(ByVal PolygoneADessiner As Long, ByVal NumCalqueDuPolygone As Long)
        Dim Affichage As Object = Fform1.PictureBox1.CreateGraphics()
        ''Dessin des polygones sur le Calque Numéro-->"NumCalqueDuPolygone"
        CalqueEnCours = TabCalques(NumCalqueDuPolygone)
        ''Dessine le polygone
        Dim xPoints As Long
        xPoints = CalqueEnCours.FondPolygone(PolygoneADessiner).nPointsPoly
        Dim PointsPolygones() As PointF
        ' One slot more than the points, used to close the surface outline.
        ReDim PointsPolygones(xPoints)
        Dim n As Long
        For n = 1 To xPoints
            ' Coord is 1-based and the array is 0-based. Points are scaled and shifted 1 px
            ' up-left, e.g. (10, 20) at zoom 3 gives (29, 59).
            PointsPolygones(n - 1).X = (CalqueEnCours.FondPolygone(PolygoneADessiner).Coord(n).X * FacteurGrossissement) - 1
            PointsPolygones(n - 1).Y = (CalqueEnCours.FondPolygone(PolygoneADessiner).Coord(n).Y * FacteurGrossissement) - 1
        Next
        ' Fill or open line follows the type of the selected layer, not of NumCalqueDuPolygone.
        If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne) = ".S" Then
            ''Ajuster le Poly au Points parfait + Diff0
            PointsPolygones(xPoints) = PointsPolygones(0)
            Affichage.FillPolygon(Brushes.PaleGreen, PointsPolygones)
            ''Tracer la ligne 
            Dim Pen As New Pen(Color.DarkSlateBlue)
            Pen.Width = 2
            Pen.DashStyle = Drawing2D.DashStyle.Dot
            Affichage.DrawPolygon(Pen, PointsPolygones)
            Pen.Dispose()
        Else
            Dim Pen As New Pen(Color.DarkSlateBlue)
            Pen.Width = 2
            Pen.DashStyle = Drawing2D.DashStyle.Dot
            ' Drops the spare slot, which would otherwise add a line to (0, 0). A point (one
            ' vertex) has no line: DrawLines needs at least two points.
            ReDim Preserve PointsPolygones(xPoints - 1)
            If xPoints > 1 Then Affichage.DrawLines(Pen, PointsPolygones)
            Pen.Dispose()
        End If
        ''Tracer les Points
        For n = 0 To xPoints - 1
            MarquerPoint(PointsPolygones(n), "bleu")
        Next
        Affichage.Dispose()
        ''End
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub DessinerFond()
        ''Sortie
        If ImageBitmap Is Nothing Then Exit Sub
        ' Skips repainting while a layer is being moved (flag value 1).
        If YaDeplacementCalqueEnCours = 1 Then Exit Sub
        ''Gère les boutons de Calques 
        GererBoutonsCalques()

        ''Variables locales
        ''Variables Chaînes de caractère
        Dim strMess As String, strMess1 As String, strMess2 As String, strMess3 As String
        Dim strTitleMess As String
        ''Init
        Dim ColorMatrice As ColorMatrix
        Dim Attributes As ImageAttributes

        ColorMatrice = New ColorMatrix
        DefinirColorMatrixTransparente(ColorMatrice)
        Attributes = New ImageAttributes()
        Attributes.SetColorMatrix(ColorMatrice, ColorMatrixFlag.Default, ColorAdjustType.Default)
        ''Traduire les Messages erreurs 
        strTitleMess = RechercheResource("T0238")
        strMess1 = RechercheResource("T0239")
        strMess2 = RechercheResource("T0240")
        strMess3 = RechercheResource("T0241")
        strMess = strTitleMess & vbCrLf
        ' Str puts a leading space before positive numbers, so zoom 3 reads " 3" between the two
        ' texts.
        strMess = strMess & strMess1 & Str(FacteurGrossissement) & strMess2 & vbCrLf
        ''Placer le label de Zoom
        AfficherValeurZoom()
        '' DEBUT DIM GRAPHIS
        Dim Graphics1 As Graphics
        Dim GraphicsBuf As Graphics
        Dim Bitmap1 As Bitmap
        Dim BitmapBuf As Bitmap
        If IsNothing(Bitmap1) = False Then Bitmap1.Dispose()
        If IsNothing(BitmapBuf) = False Then BitmapBuf.Dispose()
        If IsNothing(Graphics1) = False Then Graphics1.Dispose()
        If IsNothing(GraphicsBuf) = False Then GraphicsBuf.Dispose()
        ''End
        Dim nouvelleLargeur As Integer
        Dim nouvelleHauteur As Integer
        ''MODIFICATION DE L'ETAPE DE CHARGEMENT DU BITMAP EN PROJECT DATA APP PATH
        ''DEBUT:
        ''Nouvelle dimensions
        nouvelleLargeur = ImageBitmap.Width * FacteurGrossissement
        nouvelleHauteur = ImageBitmap.Height * FacteurGrossissement
        Try
            Bitmap1 = New Bitmap(nouvelleLargeur, nouvelleHauteur)
            BitmapBuf = New Bitmap(nouvelleLargeur, nouvelleHauteur)
        Catch
            ' The factor is lowered here, and then BtnZoomOut is clicked, whose own handler also
            ' runs before this Sub exits.
            If FacteurGrossissement > 1.0 Then FacteurGrossissement -= 1
            strMess = strMess & strMess3 & vbCrLf
            MsgBox(strMess, MsgBoxStyle.Exclamation, "Lanlero")
            ''Restauration du curseur Fform1
            Fform1.PictureBox1.Cursor = Nothing
            Application.DoEvents()
            Fform1.PictureBox1.Cursor = CurseurMontre
            Application.DoEvents()
            If IsNothing(Bitmap1) = False Then Bitmap1.Dispose()
            If IsNothing(BitmapBuf) = False Then BitmapBuf.Dispose()
            If IsNothing(Graphics1) = False Then Graphics1.Dispose()
            If IsNothing(GraphicsBuf) = False Then GraphicsBuf.Dispose()
            Fform1.BtnZoomOut.PerformClick()
            Exit Sub
        End Try
        Graphics1 = System.Drawing.Graphics.FromImage(Bitmap1)
        Graphics1.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        GraphicsBuf = System.Drawing.Graphics.FromImage(BitmapBuf)
        ''End
        Dim nCalquesTotal As Long
        Dim NumCalqueSelectionne As Long
        nCalquesTotal = FN_NbCalquesTotal()
        NumCalqueSelectionne = FN_NumCalqueSelectionne()
        ''Dessone le 1° Bitmap qui servir pour le Canevas
        For n As Long = nCalquesTotal To 1 Step -1
            ' Unselected layers are painted last-to-first, and only when checked. The selected
            ' layer is painted afterwards so it is always on top, even if its box is unchecked.
            If n - 1 <> NumCalqueSelectionne Then
                If TabCalquesCheck(n - 1) Then
                    DessinerCalque(n - 1, Graphics1)
                End If
            End If
        Next
        ' Layer numbers are zero-based here (n - 1). A negative selection means no layer, and
        ' nothing extra is drawn.
        If NumCalqueSelectionne >= 0 Then DessinerCalque(NumCalqueSelectionne, Graphics1)
        ''Dessine RectSource(Bitmap Canevas) vers RectDestination avec transparence
        Dim SrcWidth As Integer = ImageBitmap.Width
        Dim SrcHeight As Integer = ImageBitmap.Height
        Dim RectDestination As New Rectangle(0, 0, SrcWidth * FacteurGrossissement, SrcHeight * FacteurGrossissement)
        ''End
        ''Copie du Canevas Bitmap --> BitmapBuff
        ''MODIFICATION DE L'ETAPE DE CHARGEMENT DU BITMAP EN PROJECT DATA APP PATH
        '' BEGIN:
        If Fform1.CheckBox2.Checked = True Then
            Try
                GraphicsBuf.DrawImage(ImageBitmap, RectDestination, 0, 0, SrcWidth, SrcHeight, GraphicsUnit.Pixel)
            Catch
                ''Diminue le zoom
                If FacteurGrossissement > 1.0 Then FacteurGrossissement -= 1
                strMess = strMess & strMess3 & vbCrLf
                MsgBox(strMess, MsgBoxStyle.Exclamation, "Lanlero")
                ''Restauration du curseur Fform1
                Fform1.PictureBox1.Cursor = Nothing
                Application.DoEvents()
                Fform1.PictureBox1.Cursor = CurseurMontre
                Application.DoEvents()
                If IsNothing(Bitmap1) = False Then Bitmap1.Dispose()
                If IsNothing(BitmapBuf) = False Then BitmapBuf.Dispose()
                If IsNothing(Graphics1) = False Then Graphics1.Dispose()
                If IsNothing(GraphicsBuf) = False Then GraphicsBuf.Dispose()
                Fform1.BtnZoomOut.PerformClick()
                Exit Sub
            End Try
        End If
        'Taille de l'image Bitmap affichée
        Dim w As Integer = ImageBitmap.Width * FacteurGrossissement
        Dim h As Integer = ImageBitmap.Height * FacteurGrossissement
        '' Rectangle avec les dimensions du Bitmap
        Dim rect As New Rectangle(0, 0, w, h)
        Try
            ' The layer canvas is composited over the scan through Attributes, so the scan is
            ' drawn first and the layers second.
            GraphicsBuf.DrawImage(Bitmap1, rect, 0, 0, w, h, GraphicsUnit.Pixel, Attributes)
        Catch
            ''Diminue le zoom
            If FacteurGrossissement > 1.0 Then FacteurGrossissement -= 1
            strMess = strMess & strMess3 & vbCrLf
            MsgBox(strMess, MsgBoxStyle.Exclamation, "Lanlero")
            ''Restauration du curseur Fform1
            Fform1.PictureBox1.Cursor = Nothing
            Application.DoEvents()
            Fform1.PictureBox1.Cursor = CurseurMontre
            Application.DoEvents()
            ''End
            If IsNothing(Bitmap1) = False Then Bitmap1.Dispose()
            If IsNothing(BitmapBuf) = False Then BitmapBuf.Dispose()
            If IsNothing(Graphics1) = False Then Graphics1.Dispose()
            If IsNothing(GraphicsBuf) = False Then GraphicsBuf.Dispose()
            Fform1.BtnZoomOut.PerformClick()
            Exit Sub
        End Try
        ''  End
        ' The previous drawing is released; the scan itself (ImageBitmap) is kept.
        Dim AncienneImage As Image = Fform1.PictureBox1.Image
        Fform1.PictureBox1.Image = BitmapBuf
        If AncienneImage IsNot Nothing AndAlso AncienneImage IsNot ImageBitmap Then AncienneImage.Dispose()
        ''Libère la mémoire des Bitmaps et Graphics
        If IsNothing(Bitmap1) = False Then Bitmap1.Dispose()
        If IsNothing(Graphics1) = False Then Graphics1.Dispose()
        If IsNothing(GraphicsBuf) = False Then GraphicsBuf.Dispose()
        If YaGeoreferencement = True Then
            Application.DoEvents()
            ''Affiche ou cache les points calculés pour le géoréférencement
            AfficherPointsGeoRef()
            Application.DoEvents()
        End If
        '''''''''''''''''''END
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub GestionBarreOutils()
        ''Affichage de la Barre d'Outils
        ''Condition --> Calque crée et Selectionné
        If FN_NumCalqueSelectionne() < 0 Then Exit Sub
        ''Masquer les Boutons
        Fform1.PanelBoutons.Hide()
        Application.DoEvents()
        ''Affichage des Différente Barres d'Outils
        ''BarreOutil GeoRefer
        If Fform1.GroupBox12.Visible = True Then
            Fform1.GroupBox6.Hide()
            Exit Sub
        ElseIf Fform1.GroupBox2.Visible = True Then
            Fform1.GroupBox6.Hide()
            Exit Sub
        Else
            ''Masquer tous les Boutons
            MasquerTousBoutons()
            Fform1.Button14.Hide()
            ''Premier Lancement de l'Appli ?
            If FN_NbCalquesTotal() < 1 Then
                Fform1.PanelBoutons.Show()
                Exit Sub
            End If
            If CalqueEnCours.nPolygones = 0 Then
                MasquerTousBoutons()
                Fform1.BtnZoomIn.Show()
                Fform1.BtnZoomOut.Show()
                Fform1.BtnZoom10X.Show()
                Fform1.BtnZoom1X.Show()
                Fform1.BtnNewDigit.Show()
                If YaUndo Then
                    Fform1.Button14.Show()
                Else
                    Fform1.Button14.Hide()
                End If
                Fform1.PanelBoutons.Show()
                Exit Sub
            End If
            ''Calque Surface Selectionné
            If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne) = ".S" Then
                MasquerTousBoutons()
                Fform1.BtnZoomIn.Show()
                Fform1.BtnZoomOut.Show()
                Fform1.BtnZoom10X.Show()
                Fform1.BtnZoom1X.Show()
                Fform1.BtnNewDigit.Show()
                Fform1.BtnStopDigit.Hide()
                Fform1.BtnMovePt.Show()
                Fform1.BtnAddPt.Show()
                Fform1.BtnRemPt.Show()
                Fform1.BtnRemElem.Show()
                Fform1.BtnIdenElem.Show()
                Fform1.BtnSearch.Show()
                Fform1.BtnAlignerPoints.Show()
            End If
            ''Calque Linéaire Selectionné
            If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne) = ".L" Then
                MasquerTousBoutons()
                Fform1.BtnZoomIn.Show()
                Fform1.BtnZoomOut.Show()
                Fform1.BtnZoom10X.Show()
                Fform1.BtnZoom1X.Show()
                Fform1.BtnNewDigit.Show()
                Fform1.BtnStopDigit.Hide()
                Fform1.BtnMovePt.Show()
                Fform1.BtnAddPt.Show()
                Fform1.BtnRemPt.Show()
                Fform1.BtnRemElem.Show()
                Fform1.BtnIdenElem.Show()
                Fform1.BtnSearch.Show()
                Fform1.BtnAlignerPoints.Show()
            End If
            ''Calque Ponctuel Selectionné
            If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne) = ".P" Then
                MasquerTousBoutons()
                Fform1.BtnZoomIn.Show()
                Fform1.BtnZoomOut.Show()
                Fform1.BtnZoom10X.Show()
                Fform1.BtnZoom1X.Show()
                Fform1.BtnNewDigit.Show()
                Fform1.BtnStopDigit.Hide()
                Fform1.BtnMovePt.Show()
                Fform1.BtnAddPt.Hide()
                Fform1.BtnRemPt.Hide()
                Fform1.BtnRemElem.Show()
                Fform1.BtnIdenElem.Show()
                Fform1.BtnSearch.Show()
                Fform1.BtnAlignerPoints.Hide()
            End If
            ''Calque Ponctuel Associé à un Calque SURFACE ou LINEAIRE Selectionné
            If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne) = ".P" Then
                ' -1 means no associated layer. A point layer tied to a surface or line layer only
                ' allows moving points.
                If FN_NumCalqueAssocie(TabCalques(FN_NumCalqueSelectionne).NomCalqueAssocie) <> -1 Then
                    MasquerTousBoutons()
                    Fform1.BtnZoomIn.Show()
                    Fform1.BtnZoomOut.Show()
                    Fform1.BtnZoom10X.Show()
                    Fform1.BtnZoom1X.Show()
                    Fform1.BtnNewDigit.Hide()
                    Fform1.BtnStopDigit.Hide()
                    Fform1.BtnMovePt.Show()
                    Fform1.BtnAddPt.Hide()
                    Fform1.BtnRemPt.Hide()
                    Fform1.BtnRemElem.Hide()
                    Fform1.BtnIdenElem.Hide()
                    Fform1.BtnSearch.Hide()
                    Fform1.BtnAlignerPoints.Hide()
                End If
            End If
            ''Calcul de Surface selectionné sur Clique du bouton "Modifier Points Selectionnés"
            If YaModifierPoint = 1 Then
                MasquerTousBoutons()
                Fform1.BtnZoomIn.Show()
                Fform1.BtnZoomOut.Show()
                Fform1.BtnZoom10X.Show()
                Fform1.BtnZoom1X.Show()
                Fform1.BtnNewDigit.Hide()
                Fform1.BtnStopDigit.Hide()
                Fform1.BtnMovePt.Hide()
                Fform1.BtnAddPt.Hide()
                Fform1.BtnRemPt.Hide()
                Fform1.BtnRemElem.Hide()
                Fform1.BtnIdenElem.Hide()
                Fform1.BtnSearch.Hide()
                Fform1.BtnAlignerPoints.Hide()
                Fform1.Button14.Hide()
            End If
            ''Réinit Apppliquer
            ''bouton Actif = Opération "Ajouter Points" ou Opération "Supprimer Points"
            If YaAjouterPoints = 1 Or YaAjouterPoints = 2 Then
                MasquerTousBoutons()
                Fform1.BtnZoomIn.Show()
                Fform1.BtnZoomOut.Show()
                Fform1.BtnZoom10X.Show()
                Fform1.BtnZoom1X.Show()
                Fform1.BtnNewDigit.Hide()
                Fform1.BtnStopDigit.Hide()
                Fform1.BtnMovePt.Hide()
                Fform1.BtnAddPt.Hide()
                Fform1.BtnRemPt.Hide()
                Fform1.BtnRemElem.Hide()
                Fform1.BtnIdenElem.Hide()
                Fform1.BtnSearch.Hide()
                Fform1.BtnAlignerPoints.Hide()
                Fform1.Button14.Hide()
            End If
            ''Affichage des Boutons Zoom dès chargement du Bitmap
            If YaBitmap = True Then
                Fform1.BtnZoomIn.Show()
                Fform1.BtnZoomOut.Show()
                Fform1.BtnZoom10X.Show()
                Fform1.BtnZoom1X.Show()
            Else
                Fform1.BtnZoomIn.Hide()
                Fform1.BtnZoomOut.Hide()
                Fform1.BtnZoom10X.Hide()
                Fform1.BtnZoom1X.Hide()
            End If
            If YaNouveauPolygone = True Then
                MasquerTousBoutons()
                Fform1.BtnZoomIn.Hide()
                Fform1.BtnZoomOut.Hide()
                Fform1.BtnZoom10X.Hide()
                Fform1.BtnZoom1X.Hide()
                Fform1.BtnNewDigit.Hide()
                Fform1.BtnStopDigit.Hide()
                Fform1.BtnMovePt.Hide()
                Fform1.BtnAddPt.Hide()
                Fform1.BtnRemPt.Hide()
                Fform1.BtnRemElem.Hide()
                Fform1.BtnIdenElem.Hide()
                Fform1.BtnSearch.Hide()
                Fform1.BtnAlignerPoints.Hide()
                Fform1.Button14.Hide()
                ' During a new trace only Stop is offered, and only on surface and line layers.
                If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne) <> ".P" Then Fform1.BtnStopDigit.Show()
            End If
            ''Affichage ou masquage du bouton Undo
            If YaUndo = True Then
                Fform1.Button14.Show()
            Else
                Fform1.Button14.Hide()
            End If
            Fform1.PanelBoutons.Show()
        End If
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub ReInitialiserVarBoutons()
        ' Returns every editing mode to idle before the buttons are reset.
        YaNouveauPolygone = False
        YaModifierPoint = 0
        YaAjouterPoints = 0
        YaSupprimerPoints = 0
        YaRetirerElement = 0
        YaModifierIdentifiant = 0
        YaAlignerPoints = False
        ReinitialiserBoutons()
        Fform1.Label7.Hide()
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub AfficherValeurZoom()
        Dim strZoom As String
        strZoom = RechercheResource("T0020")
        ' With zoom 3 this gives "<text> [ Zoom 3x ]", since Str adds the leading space.
        Fform1.Label8.Text = strZoom & " [ Zoom" & Str(FacteurGrossissement) & "x ]"
    End Sub
    '**************************************************************************
    Private Sub DefinirColorMatrixTransparente(ByRef ColorMatrice As ColorMatrix)
        ' Identity matrix except Matrix33, which scales alpha to 0.4, so the layers are drawn
        ' translucent over the scan.
        ColorMatrice.Matrix00 = 1
        ColorMatrice.Matrix01 = 0
        ColorMatrice.Matrix02 = 0
        ColorMatrice.Matrix03 = 0
        ColorMatrice.Matrix04 = 0
        ColorMatrice.Matrix10 = 0
        ColorMatrice.Matrix11 = 1
        ColorMatrice.Matrix12 = 0
        ColorMatrice.Matrix13 = 0
        ColorMatrice.Matrix14 = 0
        ColorMatrice.Matrix20 = 0
        ColorMatrice.Matrix21 = 0
        ColorMatrice.Matrix22 = 1
        ColorMatrice.Matrix23 = 0
        ColorMatrice.Matrix24 = 0
        ColorMatrice.Matrix30 = 0
        ColorMatrice.Matrix31 = 0
        ColorMatrice.Matrix32 = 0
        ColorMatrice.Matrix33 = 0.4
        ColorMatrice.Matrix34 = 0
        ColorMatrice.Matrix40 = 0
        ColorMatrice.Matrix41 = 0
        ColorMatrice.Matrix42 = 0
        ColorMatrice.Matrix43 = 0
        ColorMatrice.Matrix44 = 1
    End Sub
    '**************************************************************************
    ' LES RESOURCES ET LEURS TRADUCTIONS SONT ENREGISTRES DANS UN ARRAY : ResourceTraduction
    ' Reader -> Store
    Public Sub LireTraduction()

        Dim nFile As String
        Dim LineFic As String
        'LANCER LE FICHIER Sprache.spr , CONTENANT LES RESOURCES DE TRADUCTIONS, Attention File unicode / utf8
        ' Sprache.spr lies in the program's folder, beside Lanlero.exe.
        nFile = Application.StartupPath & "\Sprache.spr"

        Dim oStreamReader As IO.Stream = File.OpenRead(nFile)
        ' Under .NET, Encoding.Default is UTF-8, so Sprache.spr is read as UTF-8 whatever the
        ' system code page.
        Dim myreader As New StreamReader(oStreamReader, System.Text.Encoding.Default)

        With myreader
            nRessource = 0
            Do
                LineFic = .ReadLine
                nRessource = nRessource + 1
                ' Writes indices 1 to lines + 1 with no resizing, so ResourceTraduction must
                ' already be large enough before this runs. Index 0 stays unused.
                ResourceTraduction(nRessource) = LineFic
            Loop Until LineFic = vbNullString
            nRessource = nRessource - 1
            ' Drops the terminating entry, so valid lines sit at 1..nRessource, the bound
            ' RechercheResource loops over.
            ReDim Preserve ResourceTraduction(nRessource)
            .Close()
        End With
        oStreamReader.Close()
        ' Only the "_A" suffix is set here, so every lookup uses that set of keys.
        LangueShort = "_A"
    End Sub
    '**************************************************************************
    Public Function RechercheResource(ByVal NomResource As String) As String
        Dim NumChar As Long
        RechercheResource = ""
        ' Before LireTraduction has run, every lookup returns "" silently, with no message.
        If (nRessource = 0) Then
            Exit Function
        End If
        Dim Ressource As String
        Ressource = NomResource & LangueShort
        Dim RessourceCherchee As String = ""
        For nRes As Long = 1 To nRessource
            ' Prefix match at position 1, case-sensitive, and the first matching line wins. A
            ' longer key that starts with the same characters also matches.
            If InStr(1, ResourceTraduction(nRes), Ressource, vbBinaryCompare) = 1 Then
                RessourceCherchee = ResourceTraduction(nRes)
                ' The text starts after the first tab, e.g. "T0020_A<tab>Image" gives "Image". A
                ' line with no tab makes InStr return 0, so the whole line, key included, is
                ' returned.
                NumChar = InStr(1, RessourceCherchee, vbTab, vbBinaryCompare) + 1
                RessourceCherchee = Mid(RessourceCherchee, NumChar)
                RechercheResource = RessourceCherchee
                Exit Function
            End If
        Next nRes
        If RessourceCherchee = "" Then
            ' Cancel (2) ends the whole process. OK returns "" and the caller carries on with
            ' empty text.
            If MsgBox("Erreur sur la ressource " & NomResource, vbOKCancel, "Lanlero") = MsgBoxResult.Cancel Then
                End
            End If
        End If
    End Function
    '**************************************************************************
    '*****************************************************
    Public Sub ReinitialiserBoutons()
        ' Only direct Button children of PanelBoutons are recoloured. Other controls are left
        ' unchanged.
        For Each objControl As Control In Fform1.PanelBoutons.Controls
            If TypeOf objControl Is Button Then
                objControl.ForeColor = Color.LightBlue
            End If
        Next
        Fform1.GroupBox10.Hide()
        Application.DoEvents()
        Fform1.GroupBox6.Text = RechercheResource("T0094")
        Application.DoEvents()
        Fform1.Button51.Hide()
        Application.DoEvents()
        Fform1.Button14.Hide()
        Application.DoEvents()
    End Sub
    '**************************************************************************
    '**************************************************************************
    Private Sub MasquerTousBoutons()
        ' Only direct Button children are hidden. Other controls in PanelBoutons stay visible.
        For Each objControl As Control In Fform1.PanelBoutons.Controls
            If TypeOf objControl Is Button Then
                objControl.Hide()
            End If
        Next
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub TracerDigitalisationEnCours(ByVal CalqueEnCours As Calque, ByVal nPolygoneEnCours As Long, ByVal nPointsTotal As Long)
        ''Vars Objects
        Dim Affichage As Object
        Dim Pen As Pen
        Dim Ligne As New PointF()
        Dim Ligne1 As New PointF()
        ''Variables Tableaux
        Dim PointsDessines() As PointF
        ''Variables locales
        Dim i As Long
        ' Index 0 stays unused. Unlike DessinerPolygone, there is no 1 px shift here.
        ReDim PointsDessines(nPointsTotal)
        For i = 1 To nPointsTotal
            PointsDessines(i).X = (CalqueEnCours.FondPolygone(nPolygoneEnCours).Coord(i).X) * FacteurGrossissement
            PointsDessines(i).Y = (CalqueEnCours.FondPolygone(nPolygoneEnCours).Coord(i).Y) * FacteurGrossissement
        Next i
        ''Definit la couleur des lignes ou segments à dessiner
        Pen = New Pen(Color.Red)
        Pen.Width = 2
        Ligne = New PointF
        Ligne1 = New PointF
        ''Raffiche le Bitmap (Vider l'ancien polygone et segment)
        Fform1.PictureBox1.Refresh()
        Application.DoEvents()
        ''Suivre la digitalisation
        ' Create graphics object for drawing.
        Affichage = Fform1.PictureBox1.CreateGraphics()
        ''Le polygone se trace à partir du 2° point jusqu'à NbPoints
        '--> JUSQU'A INDICE 1 <--
        Ligne = PointsDessines(1)
        Select Case nPointsTotal
            Case 1
                ''Affiche le 1° Point Bleu
                MarquerPoint(Ligne, "bleu")
                Affichage.Dispose() : Pen.Dispose()
                ''End
                Exit Sub
            Case 2
                ''Lignes 
                Ligne1 = PointsDessines(2)
                Affichage.drawline(Pen, Ligne, Ligne1)
                ''Le tracé entre P1 et P2 est présenté -->Tracé Bleu
                ''S'il y a accrochage le Point d'accrochage est Vert "Couleur = L"
                MarquerPoint(Ligne, "bleu")
                MarquerPoint(Ligne1, "vert")
                Affichage.Dispose() : Pen.Dispose()
                ''End
                Exit Sub
        End Select
        Dim n As Long
        ' Each step re-marks the previous point blue, so only the last one ends green, e.g. 4
        ' points give P1 to P3 blue and P4 green.
        For n = 2 To nPointsTotal
            Ligne1 = PointsDessines(n)
            ''Lignes
            Affichage.drawline(Pen, Ligne, Ligne1)
            ''Le tracé entre P1 et P2 est présenté -->Tracé Bleu
            ''S'il y a accrochage le Point d'accrochage est Vert "Couleur = L"
            MarquerPoint(Ligne, "bleu")
            MarquerPoint(Ligne1, "vert")
            ''End
            Ligne = Ligne1
        Next
        Affichage.Dispose() : Pen.Dispose()
        ''End
    End Sub

End Module
