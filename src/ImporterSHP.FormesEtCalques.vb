' Reads shapefile geometry into the in-memory layer tables and turns it into a drawing that the
' program then reopens. The SHX index locates each record in the SHP file, and the records are
' matched one by one with the DBF rows already loaded in IdenDBF. Every vertex read widens the
' shared extent XminTousCalques … YmaxTousCalques, so InitialiserMinMaxTousCalques must run before
' the first layer is read, and CreerFichierLanleroApresImportation only after the last. That
' writer scales all layers into one page, writes a blank background image beside it, and reloads
' the result. The remaining routines prefix a DBF column, export the DBF or per-layer segment
' counts as tab-separated text, number the parts sharing an identifier, and project coordinates
' gnomonically.
Imports System.IO

Partial Module ImporterSHP

    ''' <summary>
    ''' Leaves both readers just past their 100-byte headers, at the first index entry and the first
    ''' record. From the SHP header it keeps only the file length and the shape type of the whole
    ''' file.
    ''' </summary>
    Private Sub InitialiserSHX_SHP(FichierSHP As String, ByRef FileStreamSHP As FileStream, FichierSHX As String, ByRef FileStreamSHX As FileStream, ByRef BinaryReaderSHX As BinaryReader, ByRef BinaryReaderSHP As BinaryReader, ByRef ShapeType As Long, ByRef LongueurFichierSHP As Long)

        ' The SHX header is skipped unread, because each index entry is fetched by position in
        ' LireSHP.
        OuvrirStreamSHX(FichierSHX, FileStreamSHX, BinaryReaderSHX)

        'Entête SHX (100 octets)
        BinaryReaderSHX.ReadBytes(100)

        'On ouvre le SHP
        OuvrirStreamSHP(FichierSHP, FileStreamSHP, BinaryReaderSHP)

        'On lit les 24 premiers octets d'entête 
        BinaryReaderSHP.ReadBytes(24)
        ' The file length is stored big-endian in 16-bit words, so doubling it gives bytes; for
        ' example, 5000 words means a 10000-byte file.
        LongueurFichierSHP = BigEndian32(BinaryReaderSHP.ReadBytes(4))
        LongueurFichierSHP = LongueurFichierSHP * 2
        ' The version and the shape type are little-endian, unlike the length, so they use
        ' ReadInt32 directly.
        Dim VersionFichierSHP As Long = BinaryReaderSHP.ReadInt32()
        ShapeType = BinaryReaderSHP.ReadInt32()
        ' 24 + 4 + 4 + 4 + 64 bytes make up the whole 100-byte header, so the next read starts at
        ' the first record.
        BinaryReaderSHP.ReadBytes(64)

    End Sub

    ''' <summary>
    ''' Adds one layer for a point, line or surface shapefile and fills it with one element per
    ''' point or part. The DBF rows in IdenDBF and the SHX entries are read in step, so the i-th DBF
    ''' row names the i-th record.
    ''' </summary>
    Private Sub LireSHP(NomFichierShp As String, NomFichierShx As String, ByRef FondAI() As Calque, ByRef NumCalquesAI As Integer)

        Dim LongueurFichierSHP As Long
        Dim ShapeType As Long
        Dim FileStreamSHX As FileStream
        Dim BinaryReaderSHX As BinaryReader
        Dim FileStreamSHP As FileStream
        Dim BinaryReaderSHP As BinaryReader
        InitialiserSHX_SHP(NomFichierShp, FileStreamSHP, NomFichierShx, FileStreamSHX, BinaryReaderSHX, BinaryReaderSHP, ShapeType, LongueurFichierSHP)

        Dim TypeShape As String = ""
        ' The accepted types are 1 (point), 3 and 13 (polyline), and 5, 15 and 25 (polygon). Only
        ' these open a new layer, and NumCalquesAI is grown before the table so that the new layer
        ' is the last index.
        If ShapeType = 1 Or ShapeType = 3 Or ShapeType = 5 Or ShapeType = 13 Or ShapeType = 15 Or ShapeType = 25 Then
            NumCalquesAI = NumCalquesAI + 1
            ReDim Preserve FondAI(NumCalquesAI)
            FondAI(NumCalquesAI).nPolygones = 0
        ElseIf ShapeType = 8 Then
            TypeShape = "8 MultiPoint"
        ElseIf ShapeType = 11 Then
            TypeShape = "11 PointZ"
        ElseIf ShapeType = 18 Then
            TypeShape = "18 MultiPointZ"
        ElseIf ShapeType = 21 Then
            TypeShape = "21 PointM"
        ElseIf ShapeType = 23 Then
            TypeShape = "23 PolyLineM"
        ElseIf ShapeType = 28 Then
            TypeShape = "28 MultiPointM"
        ElseIf ShapeType = 31 Then
            TypeShape = "31 MultiPatch"
        End If

        ' A listed unsupported type shows a message and ends the whole application at once;
        ' nothing is read.
        If TypeShape <> "" Then
            MsgBox(RechercheResource("T0269") + TypeShape + vbNewLine + vbNewLine + RechercheResource("T0146"), MsgBoxStyle.Critical, "Lanlero")
            End
        End If

        ' The .P/.L/.S suffix is what CreerFichierLanleroApresImportation reads back from the
        ' last two characters to pick the drawing type.
        Dim NomLayer As String = System.IO.Path.GetFileNameWithoutExtension(NomFichierShp)
        ' The suffix follows the geometry, not the Z or M variant, so type 13 gives ".L" just as
        ' type 3 does.
        If ShapeType = 1 Then
            NomLayer = NomLayer + ".P"
            FondAI(NumCalquesAI).NomCalque = NomLayer
        ElseIf ShapeType = 3 Or ShapeType = 13 Then
            NomLayer = NomLayer + ".L"
            FondAI(NumCalquesAI).NomCalque = NomLayer
        ElseIf ShapeType = 5 Or ShapeType = 15 Or ShapeType = 25 Then
            NomLayer = NomLayer + ".S"
            FondAI(NumCalquesAI).NomCalque = NomLayer

        End If

        Fform1.GroupBox17.Show()
        Fform1.Refresh()
        Application.DoEvents()

        Dim NombreElementsCalque As Long = 0
        Dim LongueurTotaleContenus As Object = 0

        ' 1000 is both the starting size of the element table and the step by which LireElementSHP
        ' grows it; the table is trimmed after the loop.
        nUnitesEnCoursMax = 1000
        ReDim FondAI(NumCalquesAI).FondPolygone(nUnitesEnCoursMax)

        'Niveau d'affichage de l'avancement de la lecture du dbf 
        Dim nPasAffichage As Long = 0
        Dim PreDbfRecord As String

        ' The step keeps the progress label to a few hundred refreshes at most. With 20000
        ' records, for example, the step is 500 and the label changes 40 times.
        If NombreEnregistrementsDBF > 100000 Then
            nPasAffichage = 10000
        ElseIf NombreEnregistrementsDBF > 10000 Then
            nPasAffichage = 500
        ElseIf NombreEnregistrementsDBF > 1000 Then
            nPasAffichage = 50
        ElseIf NombreEnregistrementsDBF > 500 Then
            nPasAffichage = 10
        Else
            nPasAffichage = 1
        End If

        ' Each pass must consume exactly one 8-byte SHX entry, whichever branch runs, or every
        ' later DBF row would be matched to the wrong record.
        For IndexDbf As Long = 1 To NombreEnregistrementsDBF
            ' An exception in one record drops that record and the loop goes on with the next row.
            Try
                PreDbfRecord = IdenDBF(IndexDbf)

                'on affiche un etat d'avancement 
                If Int(IndexDbf / nPasAffichage) = (IndexDbf / nPasAffichage) Then
                    ' Str puts a leading space before a positive number, and Mid(..., 2) removes
                    ' it from the percentage.
                    Fform1.Label23.Text = "n°" + Str(IndexDbf) + " /" + Str(NombreEnregistrementsDBF) + " (" + Mid(Str(CInt((IndexDbf / NombreEnregistrementsDBF) * 100)), 2) + "%)     Id :" + PreDbfRecord
                    Application.DoEvents()
                End If

                'lecture du pointeur offset du fichier shp depuis le fichier shx
                If PreDbfRecord <> "" Then
                    'On lit l'enregistrement suivant
                    Dim OffsetContent As Long = BigEndian32(BinaryReaderSHX.ReadBytes(4))
                    ' Index offsets count 16-bit words from the start of the SHP file, so an
                    ' offset of 50 gives byte 100, the first record.
                    OffsetContent = OffsetContent * 2  '16 bits words offsets->Byte offsets

                    Dim ContentLength As Long = BigEndian32(BinaryReaderSHX.ReadBytes(4)) * 2 '16 bits words ->Byte

                    'positionnement du pointeur dans le fichier shp
                    BinaryReaderSHP.BaseStream.Seek(OffsetContent, SeekOrigin.Begin)
                    ' The record header is big-endian; the record number is read only to move past
                    ' it to the content, where LireElementSHP starts.
                    Dim SegmentNumero As Long = BigEndian32(BinaryReaderSHP.ReadBytes(4)) 'Enregistrement #
                    Dim SegmentContentLength As Long = BigEndian32(BinaryReaderSHP.ReadBytes(4)) * 2    '16 bits words ->Byte
                    LongueurTotaleContenus = LongueurTotaleContenus + SegmentContentLength

                    LireElementSHP(BinaryReaderSHP, ShapeType, NombreElementsCalque, PreDbfRecord, NumCalquesAI, FondAI)

                Else
                    ' Un enregistrement sans identifiant n'est pas lu, mais son entrée d'index (8 octets)
                    ' est passée, pour que l'enregistrement suivant retrouve la sienne.
                    BinaryReaderSHX.ReadBytes(8)
                End If

            Catch

            End Try

        Next IndexDbf

        'on reajuste la taille du tableau contenant la liste des points
        ReDim Preserve FondAI(NumCalquesAI).FondPolygone(NombreElementsCalque)

        'on met à jour le nb total de vertex
        FondAI(NumCalquesAI).nPolygones = NombreElementsCalque

        ' Both files are closed only after the last DBF row, since their readers are shared across
        ' all iterations.
        FermerStreamsSHX(FileStreamSHX, BinaryReaderSHX)
        FermerStreamsSHP(FileStreamSHP, BinaryReaderSHP)

        Fform1.GroupBox17.Hide()
        Application.DoEvents()
        Fform1.Label23.Text = RechercheResource("T0046")
        Fform1.Label23.Text = Fform1.Label23.Text + vbNewLine
        Fform1.Label23.Text = Fform1.Label23.Text + RechercheResource("T0047")

    End Sub

    ''' <summary>
    ''' The opposite extreme sentinels make the first ElargirMinMaxTousCalques call take that vertex
    ''' as both the minimum and the maximum.
    ''' </summary>
    Public Sub InitialiserMinMaxTousCalques()

        XminTousCalques = 1.0E+99
        YminTousCalques = 1.0E+99
        XmaxTousCalques = -1.0E+99
        YmaxTousCalques = -1.0E+99

    End Sub

    ''' <summary>
    ''' Shows the panel until one of its buttons sets ControleBouton7, then hides it.
    ''' </summary>
    Public Sub AttendrePanneau(Panneau As Control)
        Panneau.Show()
        ' The flag is reset first, so a click left over from an earlier panel cannot end this wait
        ' at once.
        ControleBouton7 = 0
        ' Application.DoEvents keeps the form responsive, so the button handlers can run and
        ' change ControleBouton7 while this loop spins.
        Do While ControleBouton7 = 0
            Application.DoEvents()
        Loop
        Panneau.Hide()
    End Sub

    ''' <summary>
    ''' Widens XminTousCalques … YmaxTousCalques to take in the vertex P.
    ''' </summary>
    Public Sub ElargirMinMaxTousCalques(P As PointF)
        XminTousCalques = Math.Min(XminTousCalques, P.X)
        XmaxTousCalques = Math.Max(XmaxTousCalques, P.X)
        YminTousCalques = Math.Min(YminTousCalques, P.Y)
        YmaxTousCalques = Math.Max(YmaxTousCalques, P.Y)
    End Sub

    ''' <summary>
    ''' Writes every layer as a scaled path file beside the source, then hands it to LireAI so the
    ''' imported shapes are reloaded. The scale is picked so that the longer side of the common
    ''' extent fits the screen, unless the Illustrator panel overrides it.
    ''' </summary>
    Public Sub CreerFichierLanleroApresImportation(NumCalquesAI As Integer, FondAI() As Calque, Repertoire As String)

        ' Keeps the text after the last separator. For example, "C:\data\roads" gives "roads", and
        ' so does "/data/roads" on this system. With no separator the whole string is kept.
        Dim L_path As Long = Len(Repertoire)
        Dim FichierSeul As String = ""
        ' The scan walks backwards one character at a time and prepends each one until it meets a
        ' separator.
        For i As Long = L_path To 1 Step -1
            Dim Carac As String = Mid(Repertoire, i, 1)
            If Carac = "\" Or Carac = "/" Then Exit For
            FichierSeul = Carac + FichierSeul
        Next i

        Dim FichierBoutDePapier As String

        ' The shapefiles converted from a GeoPackage or GeoJSON lie in a scratch folder, which is
        ' deleted after the import: the digitisation goes beside the converted file.
        If OKFichierGEOJSON = "GEOJSON" Then Repertoire = Path.GetDirectoryName(FichierGEOJSON)
        If OKFichierGPKG = "GPKG" Then
            Repertoire = Path.GetDirectoryName(FichierGPKG)
            FichierAIDigit = Repertoire + "\" + FichierSeul + "[import].AI"
            FichierBoutDePapier = Repertoire + "\" + FichierSeul + "[pseudo_scan].jpg"
        Else
            FichierAIDigit = Repertoire + "\" + FichierSeul + "[import].AI"
            FichierBoutDePapier = Repertoire + "\" + FichierSeul + "[pseudo_scan].jpg"
        End If
        ' The image is written and read by the drawing library, which takes the path as this
        ' system writes it (a no-op on Windows).
        FichierBoutDePapier = Path.GetFullPath(FichierBoutDePapier)

        Dim Larg As Double = XmaxTousCalques - XminTousCalques
        Dim Hauteur As Double = YmaxTousCalques - YminTousCalques
        Dim Format_Largeur_Hauteur As Double = Larg / Hauteur

        Dim ML0_Larg As String = RechercheResource("T0163")      'Largeur %  
        Dim ML0_fin As String = RechercheResource("T0164")       'mètres/     
        Dim ML0_H As String = RechercheResource("T0165")         'Hauteur %   
        Dim ML_Tot As String = RechercheResource("T0166")        'Largeur compatible avec la hauteur de l'écran (%lg%pixels)   
        Dim ML_Exag As String = RechercheResource("T0167")       'soit une exagération de %ex%  pour les altitudes 
        Dim ML_Tot2 As String = RechercheResource("T0168")       'Hauteur compatible avec la largeur de l'écran (%lg%pixels)    

        'on place les dimensions Terrain en haut et à droite de l'ecran
        Fform1.Label10.Text = ML0_Larg + Str(Int(Larg)) + ML0_fin
        Fform1.Label11.Text = ML0_H + Str(Int(Hauteur)) + ML0_fin

        ' The usable area leaves room for the side panel GroupBox1 plus 60 pixels across, and 150
        ' pixels down.
        Dim LargeurEcran As Double = Int(Screen.PrimaryScreen.Bounds.Width - Fform1.GroupBox1.Width - 60)
        Dim HauteurEcran As Double = Int(Screen.PrimaryScreen.Bounds.Height - 150)

        Dim SqueezeMax As Double
        ' The longer side decides the scale. With an extent of 5000 × 2000 and a usable width of
        ' 1000, SqueezeMax = 0.2 and the label reads 20 %.
        If Format_Largeur_Hauteur > 1 Then
            SqueezeMax = LargeurEcran / Larg
            Fform1.RadioButton5.Text = ML_Tot + Str(LargeurEcran) + ML0_fin + vbNewLine + ML_Exag + Str(Math.Round(SqueezeMax * 100, 0)) + " %)"
        Else
            SqueezeMax = HauteurEcran / Hauteur
            Fform1.RadioButton5.Text = ML_Tot2 + Str(HauteurEcran) + ML0_fin + vbNewLine + ML_Exag + Str(Math.Round(SqueezeMax * 100, 0)) + " %)"
        End If
        ' Une emprise réduite à un point (largeur et hauteur nulles) garde l'échelle 1.
        If Double.IsInfinity(SqueezeMax) Then SqueezeMax = 1

        ' An Illustrator drawing is already on a page: GroupBox9 (these labels) asks whether to keep
        ' its size, adapt it to the screen, or multiply it by NumericUpDown1 %.
        If Fform1.RadioButton16.Checked Then
            AttendrePanneau(Fform1.GroupBox9)
            ' RadioButton4 keeps one unit per pixel, and RadioButton6 takes the percentage, so 150
            ' gives 1.5; otherwise the screen fit stays.
            If Fform1.RadioButton4.Checked Then SqueezeMax = 1
            If Fform1.RadioButton6.Checked Then SqueezeMax = Fform1.NumericUpDown1.Value / 100
        End If

        ' The extra 30 pixels are a 15-pixel margin on each side, matching the +15 added to every
        ' coordinate below. At 5000 × 2000 and 0.2, the image is 1030 × 430.
        Dim w0 As Integer = CInt(Larg * SqueezeMax + 30)
        Dim h0 As Object = Hauteur * SqueezeMax + 30
        ' The background is a blank bitmap of the drawing size, saved before the path file that
        ' refers to it.
        bit = New Drawing.Bitmap(w0, h0)
        bit.Save(FichierBoutDePapier)

        Dim FichierAI As StreamWriter = New StreamWriter(FichierAIDigit)
        EcrirePrologue(FichierAI, "Digit")
        If FichierBoutDePapier <> Nothing Then
            FichierAI.WriteLine("%bitmap:" + FichierBoutDePapier)
        End If

        For CalqueNum As Long = 1 To NumCalquesAI

            With FondAI(CalqueNum)
                Dim NomCouche As String = FondAI(CalqueNum).NomCalque
                Dim L1 As Long = Len(NomCouche)
                ' The last two characters are the ".P", ".L" or ".S" suffix given when the layer
                ' was read; other names match no case and write no geometry.
                Dim TypeCalque As String = Mid(NomCouche, L1 - 1, 2)

                Dim Entete As String = "%AI5_BeginLayer" + vbNewLine + "(" + NomCouche + ") Ln"
                Entete = Entete + vbNewLine + "1 0 1 1 0 0 0 79 128 255 Lb"
                FichierAI.WriteLine(Entete)

                Dim L_Poly As Long = FondAI(CalqueNum).nPolygones
                If L_Poly > 0 Then
                    For PolyNum As Long = 1 To L_Poly
                        With .FondPolygone(PolyNum)
                            Dim M_nPointsPoly As Long = .nPointsPoly
                            If M_nPointsPoly > 0 Then
                                Select Case TypeCalque
                                    Case ".S"
                                        If M_nPointsPoly < 3 Then Continue For
                                    Case ".L"
                                        If M_nPointsPoly < 2 Then Continue For
                                    Case ".P"
                                        If M_nPointsPoly < 1 Then Continue For
                                End Select

                                Dim Iden As String = "%AI3_Note:" + .Iden
                                FichierAI.WriteLine(Iden)

                                Dim X1 As String = ChaineNombre((.Coord(1).X - XminTousCalques) * SqueezeMax + 15)
                                ' This flips the Y axis, since image rows grow downwards: it
                                ' equals (Ymax − y) × scale + 15. With Ymax − Ymin = 2000 and
                                ' scale 0.2, y = Ymax gives 15 and y = Ymin gives 415.
                                Dim Y1 As String = ChaineNombre(((.Coord(1).Y - YminTousCalques) * -1 + (YmaxTousCalques - YminTousCalques)) * SqueezeMax + 15)
                                Dim Ligne As String = X1 + " " + Y1 + " m"
                                ' Any doubled space is collapsed, so each line keeps a single
                                ' space between the two numbers and the operator.
                                Ligne = Replace(Ligne, "  ", " ")
                                FichierAI.WriteLine(Ligne)
                                Select Case TypeCalque
                                    Case ".S"
                                        For i As Long = 2 To M_nPointsPoly
                                            X1 = ChaineNombre((.Coord(i).X - XminTousCalques) * SqueezeMax + 15)
                                            Y1 = ChaineNombre(((.Coord(i).Y - YminTousCalques) * -1 + (YmaxTousCalques - YminTousCalques)) * SqueezeMax + 15)
                                            Ligne = X1 + " " + Y1 + " l"
                                            Ligne = Replace(Ligne, "  ", " ")
                                            FichierAI.WriteLine(Ligne)
                                        Next i
                                        ' The ring is closed by repeating its first vertex, and
                                        ' then the lowercase s ends it; lines end with uppercase S
                                        ' and are left open.
                                        X1 = ChaineNombre((.Coord(1).X - XminTousCalques) * SqueezeMax + 15)
                                        Y1 = ChaineNombre(((.Coord(1).Y - YminTousCalques) * -1 + (YmaxTousCalques - YminTousCalques)) * SqueezeMax + 15)
                                        Ligne = X1 + " " + Y1 + " l"
                                        Ligne = Replace(Ligne, "  ", " ")
                                        FichierAI.WriteLine(Ligne)
                                        FichierAI.WriteLine("s")
                                    Case ".L"
                                        For i As Long = 2 To M_nPointsPoly
                                            X1 = ChaineNombre((.Coord(i).X - XminTousCalques) * SqueezeMax + 15)
                                            Y1 = ChaineNombre(((.Coord(i).Y - YminTousCalques) * -1 + (YmaxTousCalques - YminTousCalques)) * SqueezeMax + 15)
                                            Ligne = X1 + " " + Y1 + " l"
                                            Ligne = Replace(Ligne, "  ", " ")
                                            FichierAI.WriteLine(Ligne)
                                        Next i
                                        FichierAI.WriteLine("S")
                                    Case ".P"
                                        ' A point is a single moveto followed by the stroke
                                        ' operator.
                                        FichierAI.WriteLine("S")
                                End Select
                            End If
                        End With
                    Next PolyNum
                End If

                ' Un calque sans élément est fermé comme les autres.
                Dim fin As String = "%AI5_EndLayer--"
                fin = "LB" + vbNewLine + fin
                FichierAI.WriteLine(fin)

            End With
        Next CalqueNum

        EcrireTrailer(FichierAI)

        ' Closing flushes the writer, which must happen before LireAI reopens the file just below.
        FichierAI.Close()

        ' The drawing is read back from FichierAIDigit, so the layers on screen come from this
        ' file rather than from FondAI.
        LireAI.LireFichierAI()

        'on cache la petite fenetre attente de lecture carto
        Fform1.GroupBox17.Hide()
        Application.DoEvents()

        'on affiche la fenetre tableau
        Fform1.GroupBox1.Show()
        Application.DoEvents()

        ' The toolbar and layer buttons are refreshed after the reload, so they reflect the layers
        ' just read, and the background is drawn last.
        GestionBarreOutils()
        GererBoutonsCalques()

        'on affiche le fond
        DessinerFond()

    End Sub

    ''' <summary>
    ''' Angles are in radians, as Math.Sin and Math.Cos expect, and the results are on a unit
    ''' sphere. DEN is the cosine of the angular distance from the centre (Lat0, Lon0), so the
    ''' formulas hold only for points less than 90° away, where DEN &gt; 0. The centre itself gives
    ''' NUM = 0 and DEN = sin² + cos² = 1, so (0, 0).
    ''' </summary>
    Public Sub ProjectionGnomonique(Lat As Double, Lon As Double, Lat0 As Double, Lon0 As Double, ByRef ProjY As Double, ByRef ProjX As Double)

        Dim NUM As Double
        Dim DEN As Double
        'projection gnomonique
        NUM = Math.Cos(Lat) * Math.Sin(Lon - Lon0)
        DEN = Math.Sin(Lat) * Math.Sin(Lat0) + Math.Cos(Lat) * Math.Cos(Lat0) * Math.Cos(Lon - Lon0)
        ProjX = NUM / DEN

        NUM = Math.Sin(Lat) * Math.Cos(Lat0) - Math.Cos(Lat) * Math.Sin(Lat0) * Math.Cos(Lon - Lon0)
        DEN = Math.Sin(Lat) * Math.Sin(Lat0) + Math.Cos(Lat) * Math.Cos(Lat0) * Math.Cos(Lon - Lon0)
        ProjY = NUM / DEN

    End Sub

    Public Sub ModifierPrefixSequence()

        ' The prefix is upper-cased, and the last DBF column is rebuilt from the one before it for
        ' every row.
        Prefixe = UCase(Fform1.TextBox6.Text)

        'Prefixer la variable selectionnée 
        For ligne As Long = 1 To NombreEnregistrementsDBF
            TabDbf(NombreDeVariablesDbf, ligne) = Prefixe + TabDbf(NombreDeVariablesDbf - 1, ligne)
        Next ligne

        Dim NbreLignesModif As Long = 50
        Dim numcolonne As Integer

        ' Only the first 50 grid rows are rewritten. If the grid has fewer rows, the out-of-range
        ' exception ends the loop and is ignored.
        Try
            numcolonne = NombreDeVariablesDbf
            ' The grid stays hidden while the cells change and is shown again at the end.
            Fform1.DataGridView1.Hide()
            Application.DoEvents()
            For ligne As Integer = 1 To NbreLignesModif
                ' Grid indices are zero-based while TabDbf rows and columns start at 1, hence the
                ' −1 on both.
                Fform1.DataGridView1.CurrentCell = Fform1.DataGridView1(numcolonne - 1, ligne - 1)
                Fform1.DataGridView1.CurrentCell.Value = Prefixe + TabDbf(numcolonne - 1, ligne)
                Fform1.DataGridView1.CurrentCell.ReadOnly = True
            Next ligne
        Catch

        End Try

        Try
            Fform1.DataGridView1.FirstDisplayedScrollingColumnIndex = numcolonne - 1
            Application.DoEvents()
        Catch

        End Try

        Fform1.DataGridView1.Show()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Writes one tab-separated header line, "Iden" followed by the field names kept in row 0 of
    ''' TabDbf, and then one line per DBF row.
    ''' </summary>
    Public Sub EnregistrerDbfTexte(NomFichierTexte As String)

        Dim FichierText As StreamWriter = New StreamWriter(NomFichierTexte)
        Dim StrDbf As String

        StrDbf = "Iden"
        For k As Long = 1 To NombreDeVariablesDbf
            StrDbf = StrDbf + Chr(9) + TabDbf(k, 0)
        Next k
        FichierText.WriteLine(StrDbf)
        Dim compteurligne As Long = 0

        For l As Long = 1 To NombreEnregistrementsDBF
            Dim IdenLigne As String = IdenDBF(l)
            ' Tabs inside a value are removed so the columns stay aligned, and an empty value
            ' becomes "X" so no field is left blank.
            IdenLigne = Replace(IdenLigne, Chr(9), "")
            If IdenLigne = "" Then IdenLigne = "X"
            StrDbf = IdenLigne
            compteurligne = compteurligne + 1
            For k As Long = 1 To NombreDeVariablesDbf
                Dim T1 As String = TabDbf(k, l)
                T1 = Replace(T1, Chr(9), "")
                If T1 = "" Then T1 = "X"
                StrDbf = StrDbf + Chr(9) + T1
            Next k
            FichierText.WriteLine(StrDbf)
        Next l

        FichierText.Close()

    End Sub

    ''' <summary>
    ''' Counts non-overlapping occurrences from the length that removing them frees. Finding "**A**"
    ''' in "**A****B****A**" gives (15 − 5) / 5 = 2. An empty search string returns 0.
    ''' </summary>
    Private Function NbOccurenceIden(strInput As String, strFind As String) As Double
        If strFind <> "" Then
            NbOccurenceIden = (Len(strInput) - Len(Replace(strInput, strFind, ""))) / Len(strFind)
        End If
    End Function


    ''' <summary>
    ''' Gives each element of a layer a running number among those sharing its identifier, and
    ''' appends it as "-n". For R1, R2, R1, the result is R1-1, R2-1, R1-2. The parts of one
    ''' multipart record thus get -1, -2 and so on; the count restarts for every layer.
    ''' </summary>
    Public Sub AffecterSegment2(NumCalquesAI As Integer, ByRef FondAI() As Calque)

        Dim StrIdenSequence As String
        Dim StrIdenRecherche As String

        For CalqueNum As Long = 1 To NumCalquesAI
            StrIdenSequence = ""
            With FondAI(CalqueNum)
                For PolyNum As Long = 1 To FondAI(CalqueNum).nPolygones
                    With .FondPolygone(PolyNum)
                        StrIdenRecherche = .Iden
                        ' The "**" delimiters keep "A" from matching inside "AB". The current
                        ' identifier is appended before counting, so its own occurrence is
                        ' included.
                        StrIdenSequence = StrIdenSequence + "**" + StrIdenRecherche + "**"
                        Dim CompteurOccurence As Long = NbOccurenceIden(StrIdenSequence, "**" + StrIdenRecherche + "**")
                        .Iden = .Iden + "-" + Mid(Str(CompteurOccurence), 2)
                        .NumSegment = CompteurOccurence
                    End With
                Next PolyNum
            End With
        Next CalqueNum

    End Sub

    ''' <summary>
    ''' Writes one file per layer, listing each base identifier once with the number of elements
    ''' that carry it.
    ''' </summary>
    Public Sub EnregistrerSegmentsTexte2(NumCalquesAI As Integer, FondAI() As Calque)

        Dim NomFichierTexte As String
        Dim StrSegment As String
        Dim NomSegment As String

        For CalqueNum As Long = 1 To NumCalquesAI

            NomFichierTexte = TabNomFichiersSegments(CalqueNum)

            Dim FichierText As StreamWriter = New StreamWriter(NomFichierTexte)

            StrSegment = "Iden" + Chr(9) + "NbPolygones"

            FichierText.WriteLine(StrSegment)
            Dim NbPolygones As Long = FondAI(CalqueNum).nPolygones
            Dim tab_Iden(NbPolygones) As String
            Dim tab_NumSegment(NbPolygones) As String
            Dim tab_CompteurOccurence(NbPolygones) As Long
            With FondAI(CalqueNum)
                For PolyNum As Long = NbPolygones To 1 Step -1
                    NomSegment = .FondPolygone(PolyNum).Iden
                    ' The name is cut at the first hyphen, which drops the "-n" added by
                    ' AffecterSegment2; a hyphen inside the identifier itself cuts it there too.
                    Dim PositionTiret As Long = InStr(1, NomSegment, "-")
                    If PositionTiret > 0 Then
                        NomSegment = Mid(NomSegment, 1, PositionTiret - 1)
                    End If
                    tab_Iden(PolyNum) = NomSegment
                Next PolyNum
            End With

            ' Index 0 is never filled and stays Nothing, which the default comparer puts first, so
            ' the names land sorted in 1 … NbPolygones.
            Array.Sort(tab_Iden)
            Dim StrIdenSequence As String = ""
            For PolyNum As Long = 1 To NbPolygones
                StrIdenSequence = StrIdenSequence + "**" + tab_Iden(PolyNum) + "**"
            Next PolyNum

            Dim compteurligne As Long = 0
            Dim StrIden As String = ""
            For PolyNum As Long = 1 To NbPolygones
                NomSegment = tab_Iden(PolyNum)
                Dim CompteurOccurence As Long = NbOccurenceIden(StrIdenSequence, "**" + NomSegment + "**")
                ' After a name is counted, all its occurrences are removed from the sequence, so
                ' its later duplicates count 0 and are not written again. R1, R1, R2 gives "R1 2"
                ' then "R2 1".
                If CompteurOccurence > 0 Then

                    compteurligne = compteurligne + 1
                    StrSegment = NomSegment + Chr(9) + Mid(Str(CompteurOccurence), 2)
                    StrIden = StrIden + StrSegment + vbNewLine
                    StrIdenSequence = Replace(StrIdenSequence, "**" + NomSegment + "**", "")
                End If
            Next PolyNum

            FichierText.Write(StrIden)

            FichierText.Close()

        Next

    End Sub

    ''' <summary>
    ''' Reads the content of one record at the reader's position into layer NumCalquesAI: nothing for
    ''' a null shape, one element for a point, one element per part for a polyline or a polygon (their
    ''' Z and M values follow the points and are not read). Every element takes the identifier
    ''' PreDbfRecord, and its vertices widen XminTousCalques … YmaxTousCalques.
    ''' </summary>
    Private Sub LireElementSHP(reader As BinaryReader, ShapeType As Long, ByRef NombreElementsCalque As Long, PreDbfRecord As String, NumCalquesAI As Integer, FondAI() As Calque)

        ' A record of any layer may be a null shape (type 0), which holds nothing more.
        If reader.ReadInt32() = 0 Then Exit Sub

        ' A point record has no box and no part table, just X and Y, so these defaults make it one
        ' element with one vertex.
        Dim NbParties As Integer = 1
        Dim NbPoints As Integer = 1
        Dim Parties() As Integer = {0}
        ' The Z and M values left unread do no harm, because LireSHP seeks each record from its
        ' SHX offset.
        If ShapeType <> 1 Then
            ' The bounding box (4 doubles), the part and point counts, then where each part starts.
            reader.ReadBytes(32)
            NbParties = reader.ReadInt32()
            NbPoints = reader.ReadInt32()
            ReDim Parties(NbParties - 1)
            For i As Integer = 0 To NbParties - 1
                Parties(i) = reader.ReadInt32()
            Next
        End If

        For Partie As Integer = 0 To NbParties - 1
            ' A part ends where the next one starts, and the last one ends at NbPoints. Ten points
            ' with Parties {0, 6} give parts of 6 and 4 vertices.
            Dim Fin As Integer = If(Partie < NbParties - 1, Parties(Partie + 1), NbPoints)
            NombreElementsCalque = NombreElementsCalque + 1
            With FondAI(NumCalquesAI)
                ' The table starts with nUnitesEnCoursMax elements and grows by as many again.
                If NombreElementsCalque > UBound(.FondPolygone) Then ReDim Preserve .FondPolygone(NombreElementsCalque + nUnitesEnCoursMax)
                With .FondPolygone(NombreElementsCalque)
                    .Iden = PreDbfRecord
                    .nPointsPoly = Fin - Parties(Partie)
                    ' Vertices are stored from index 1; index 0 is left unused, as in the element
                    ' table.
                    ReDim .Coord(.nPointsPoly)
                    For i As Long = 1 To .nPointsPoly
                        ' The two doubles are read as X then Y and kept as the Single values of a
                        ' PointF.
                        .Coord(i) = New PointF(reader.ReadDouble(), reader.ReadDouble())
                        ElargirMinMaxTousCalques(.Coord(i))
                    Next
                End With
            End With
        Next

    End Sub

End Module
