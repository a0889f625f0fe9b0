Module Enregistrer
    ''' <summary>
    ''' Writes every layer to FichierAIDigit in the layout of CreerFichierLanleroApresImportation,
    ''' coordinates as stored. Removed (Inactif) elements and elements without points are left out,
    ''' and an empty layer gets neither "LB" nor "%AI5_EndLayer--".
    ''' </summary>
    Public Sub EnregistrerDigitalisation()
        EcrireCalquesAI(FichierAIDigit, NomFichierBitmap, False)
        JouerSon("Enregistre")
    End Sub

    ''' <summary>
    ''' EnregistrerDigitalisation's writer, into fichier. The image line is written when bitmap is
    ''' given; exporter writes the exported coordinates (CoordonneesExportees), not the stored ones.
    ''' </summary>
    Private Sub EcrireCalquesAI(fichier As String, bitmap As String, exporter As Boolean)
        Dim FichierAI As StreamWriter = New StreamWriter(fichier)
        EcrirePrologue(FichierAI, "Digit")
        If bitmap <> Nothing Then FichierAI.WriteLine("%bitmap:" + bitmap)
        ' The layer count is ListBox1's: after Button4, nCalques is one short of it.
        For k As Long = 0 To FN_NbCalquesTotal() - 1
            FichierAI.WriteLine("%AI5_BeginLayer" + vbNewLine + "(" + TabCalques(k).NomCalque + ") Ln")
            FichierAI.WriteLine("1 0 1 1 0 0 0 79 128 255 Lb")
            If TabCalques(k).nPolygones <= 0 Then Continue For
            For j As Long = 1 To TabCalques(k).nPolygones
                With TabCalques(k).FondPolygone(j)
                    If .Inactif Or .nPointsPoly < 1 Then Continue For
                    FichierAI.WriteLine("%AI3_Note:" + .Iden)
                    For i As Long = 1 To .nPointsPoly
                        FichierAI.WriteLine(ChainePointAI(.Coord(i), exporter) + If(i = 1, " m", " l"))
                    Next
                    ' A surface repeats its first vertex and ends with "s"; NettoyerPolygone drops
                    ' the repeat when the file is read.
                    If FN_TypeCalqueSelectionne(k) = ".S" Then
                        FichierAI.WriteLine(ChainePointAI(.Coord(1), exporter) + " l" + vbNewLine + "s")
                    Else
                        FichierAI.WriteLine("S")
                    End If
                End With
            Next
            FichierAI.WriteLine("LB" + vbNewLine + "%AI5_EndLayer--")
        Next
        EcrireTrailer(FichierAI)
        FichierAI.Close()
    End Sub

    ''' <summary>
    ''' Every writer of the format calls this first. It sets the writer's line end to CRLF, which
    ''' LireLigneAI needs after every line (under Mono the default is LF). The Creator line is one
    ''' that VersionAIReconnue accepts; no line looks like a path ("x y m") or a "%bitmap:" line.
    ''' </summary>
    Public Sub EcrirePrologue(writer As StreamWriter, mode As String)
        writer.NewLine = vbCrLf
        writer.WriteLine("%!PS-Adobe-3.0")
        writer.WriteLine("%%Creator: Adobe Illustrator(R) 11")
        writer.WriteLine("%%Title: (Lanlero " + mode + ")")
        writer.WriteLine("%AI5_FileFormat 5.0")
        writer.WriteLine("%%EndComments")
        writer.WriteLine("%%BeginProlog" + vbNewLine + "%%EndProlog")
        writer.WriteLine("%%BeginSetup" + vbNewLine + "%%EndSetup")
    End Sub

    Public Sub EcrireTrailer(writer As StreamWriter)
        writer.WriteLine("%%PageTrailer")
        writer.WriteLine("%%Trailer")
        writer.WriteLine("%%EOF")
    End Sub

    ''' <summary>
    ''' "." as the decimal separator whatever the culture, and every digit needed to read the same
    ''' value back with Val.
    ''' </summary>
    Public Function ChaineNombre(value As Double) As String
        ChaineNombre = value.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function ChainePointAI(p As PointF, exporter As Boolean) As String
        Dim x As Double = p.X, y As Double = p.Y
        If exporter Then CoordonneesExportees(p, x, y)
        ChainePointAI = ChaineNombre(x) + " " + ChaineNombre(y)
    End Function

    ''' <summary>
    ''' What the exports write of a point: its longitude and latitude through the georeferencing
    ''' equations when CheckBox10 is checked (it is shown once they exist), else its image
    ''' coordinates with y upwards, as the importers read them.
    ''' </summary>
    Private Sub CoordonneesExportees(p As PointF, ByRef x As Double, ByRef y As Double)
        If YaEquationsGeoRef And Fform1.CheckBox10.Checked Then
            CalculerEstimGeoRef(p.X, p.Y, x, y)
        Else
            x = p.X
            y = -p.Y
        End If
    End Sub

    Private Structure ElementExporte
        Dim Iden As String
        Dim X() As Double
        Dim Y() As Double
    End Structure

    ''' <summary>
    ''' The elements of layer k that the project file keeps (active, with points), with their
    ''' exported coordinates; a surface's ring is closed by repeating its first vertex.
    ''' </summary>
    Private Function ElementsExportes(k As Long) As List(Of ElementExporte)
        ElementsExportes = New List(Of ElementExporte)
        For j As Long = 1 To TabCalques(k).nPolygones
            Dim p As Polygone = TabCalques(k).FondPolygone(j)
            If p.Inactif Or p.nPointsPoly < 1 Then Continue For
            Dim n As Long = p.nPointsPoly + If(FN_TypeCalqueSelectionne(k) = ".S", 1, 0)
            Dim e As New ElementExporte With {.Iden = p.Iden & ""}
            ReDim e.X(n - 1), e.Y(n - 1)
            For i As Long = 0 To n - 1
                CoordonneesExportees(p.Coord(If(i < p.nPointsPoly, i + 1, 1)), e.X(i), e.Y(i))
            Next
            ElementsExportes.Add(e)
        Next
    End Function

    ''' <summary>
    ''' The file name of layer k without its type: "Zones.S" gives "Zones", or "Zones_S" when
    ''' another layer has the same name with another type, such as its centroids "Zones.P".
    ''' </summary>
    Private Function NomFichierCalque(k As Long) As String
        Dim nom As String = TabCalques(k).NomCalque
        NomFichierCalque = Left(nom, Len(nom) - 2)
        For i As Long = 0 To FN_NbCalquesTotal() - 1
            Dim autre As String = TabCalques(i).NomCalque
            If i <> k And UCase(Left(autre, Len(autre) - 2)) = UCase(NomFichierCalque) Then Return NomFichierCalque & "_" & Right(nom, 1)
        Next
    End Function

    ''' <summary>
    ''' Writes with ecrire into the export folder, chosen once (DossierExport), then reports. A
    ''' cancelled choice writes nothing.
    ''' </summary>
    Private Sub Exporter(ecrire As Action(Of String))
        If DossierExport = "" Then
            Dim Choix As New FolderBrowserDialog With {.Description = RechercheResource("T0571")}
            If Choix.ShowDialog() <> DialogResult.OK Then Exit Sub
            DossierExport = Choix.SelectedPath
        End If
        ecrire(DossierExport)
        MsgBox(RechercheResource("T0570") & vbCrLf & DossierExport & vbCrLf & vbCrLf & RechercheResource("T0124"), MsgBoxStyle.Information, "Lanlero")
    End Sub

    ''' <summary>
    ''' For a conversion (OKSHP2GPKG "SHP2GPKG$" or "SHP2GEOJSON$") the shapefiles go, silently,
    ''' into CheminMesDocumentsLanlero &amp; "SHP2GPKG_CONVERSION" or "SHP2GEOJSON_CONVERSION".
    ''' </summary>
    Public Sub ExporterSHP()
        If OKSHP2GPKG = "SHP2GPKG$" Or OKSHP2GPKG = "SHP2GEOJSON$" Then
            Dim Dossier As String = CheminMesDocumentsLanlero & Replace(OKSHP2GPKG, "$", "_CONVERSION")
            Directory.CreateDirectory(Dossier)
            EcrireSHP(Dossier)
        Else
            Exporter(AddressOf EcrireSHP)
        End If
    End Sub

    Public Sub ExporterMIF()
        Exporter(AddressOf EcrireMIF)
    End Sub

    Public Sub ExporterTEXTE()
        Exporter(AddressOf EcrireTEXTE)
    End Sub

    Public Sub ExporterPhilcarto()
        Exporter(AddressOf EcrirePhilcarto)
    End Sub

    ''' <summary>
    ''' Saves the work for the companion program: the project file (EnregistrerDigitalisation's
    ''' layout, image line included) as CheminMesDocumentsLanlero &amp; "Rennodex.ai". Nothing is
    ''' written while there is no layer.
    ''' </summary>
    Public Sub ExporterRennodex()
        If FN_NbCalquesTotal() = 0 Then Exit Sub
        EcrireCalquesAI(CheminMesDocumentsLanlero & "Rennodex.ai", NomFichierBitmap, False)
    End Sub

    ''' <summary>
    ''' The layers as one Illustrator file, the project file's layout without the image line, named
    ''' after the project file: "carte.ai" gives "carte_Philcarto.ai".
    ''' </summary>
    Public Sub EcrirePhilcarto(dossier As String)
        EcrireCalquesAI(dossier & "\" & Path.GetFileNameWithoutExtension(FichierAIDigit) & "_Philcarto.ai", Nothing, True)
    End Sub

    ''' <summary>
    ''' One &lt;NAME&gt;_P.txt, _L.txt or _S.txt per layer holding elements, a line "IDEN X Y SEG" a
    ''' vertex: SEG counts the elements of that identifier so far, so that two elements of one
    ''' identifier stay apart and come back as IDEN-1, IDEN-2. Spaces of an identifier become "_".
    ''' </summary>
    Public Sub EcrireTEXTE(dossier As String)
        For k As Long = 0 To FN_NbCalquesTotal() - 1
            Dim elements As List(Of ElementExporte) = ElementsExportes(k)
            If elements.Count = 0 Then Continue For
            Dim nom As String = TabCalques(k).NomCalque
            Dim Segments As New Dictionary(Of String, Long)
            ' ImporterSAS reads the default encoding and counts two characters for every line end.
            Using Texte As New StreamWriter(dossier & "\" & Left(nom, Len(nom) - 2) & "_" & Right(nom, 1) & ".txt", False, System.Text.Encoding.Default) With {.NewLine = vbCrLf}
                For Each e In elements
                    Dim Iden As String = Replace(e.Iden, " ", "_")
                    Segments(Iden) = If(Segments.ContainsKey(Iden), Segments(Iden), 0) + 1
                    For i As Long = 0 To UBound(e.X)
                        Texte.WriteLine(Iden & " " & ChaineNombre(e.X(i)) & " " & ChaineNombre(e.Y(i)) & " " & Segments(Iden))
                    Next
                Next
            End Using
        Next
    End Sub

    ''' <summary>
    ''' A .mif/.mid pair per layer holding elements: one column IDEN, "Delimiter" before "Columns"
    ''' as LireMID reads them, and a Point, Pline or one-ring Region an element.
    ''' </summary>
    Public Sub EcrireMIF(dossier As String)
        For k As Long = 0 To FN_NbCalquesTotal() - 1
            Dim elements As List(Of ElementExporte) = ElementsExportes(k)
            If elements.Count = 0 Then Continue For
            Dim TypeCalque As String = FN_TypeCalqueSelectionne(k)
            Dim nom As String = dossier & "\" & NomFichierCalque(k)
            Using Mif As New StreamWriter(nom & ".mif") With {.NewLine = vbCrLf}, MidFichier As New StreamWriter(nom & ".mid") With {.NewLine = vbCrLf}
                Mif.WriteLine("Version 300" & vbCrLf & "Charset ""Neutral""" & vbCrLf & "Delimiter "",""" & vbCrLf & "Columns 1")
                Mif.WriteLine("  IDEN Char(" & Math.Max(1, elements.Max(Function(e) Len(e.Iden))) & ")" & vbCrLf & "Data" & vbCrLf)
                For Each e In elements
                    MidFichier.WriteLine("""" & e.Iden & """")
                    If TypeCalque = ".P" Then
                        Mif.WriteLine("Point " & ChaineNombre(e.X(0)) & " " & ChaineNombre(e.Y(0)))
                        Continue For
                    End If
                    Mif.WriteLine(If(TypeCalque = ".S", "Region 1" & vbCrLf & "  " & e.X.Length, "Pline " & e.X.Length))
                    For i As Long = 0 To UBound(e.X)
                        Mif.WriteLine(ChaineNombre(e.X(i)) & " " & ChaineNombre(e.Y(i)))
                    Next
                Next
            End Using
        Next
    End Sub

    ''' <summary>
    ''' A .shp, .shx, .dbf and .cpg per layer holding elements: shape type 1, 3 or 5 for .P, .L, .S,
    ''' a record an element, its identifier in the .dbf's field IDEN (UTF-8, as the .cpg says). A
    ''' ring is written clockwise, the outer ring's direction in the format.
    ''' </summary>
    Public Sub EcrireSHP(dossier As String)
        For k As Long = 0 To FN_NbCalquesTotal() - 1
            Dim elements As List(Of ElementExporte) = ElementsExportes(k)
            If elements.Count = 0 Then Continue For
            Dim TypeShape As Integer = InStr("P L S", Right(FN_TypeCalqueSelectionne(k), 1))
            Dim Contenus As New List(Of Byte())
            For Each e In elements
                Contenus.Add(ContenuSHP(e, TypeShape))
            Next
            Dim nom As String = dossier & "\" & NomFichierCalque(k)
            Using Shp As New BinaryWriter(File.Create(nom & ".shp")), Shx As New BinaryWriter(File.Create(nom & ".shx"))
                ' Lengths and offsets count 16-bit words; a record has an 8-byte header.
                EcrireEnteteSHP(Shp, 50 + Contenus.Sum(Function(c) 4 + c.Length \ 2), TypeShape, elements)
                EcrireEnteteSHP(Shx, 50 + 4 * Contenus.Count, TypeShape, elements)
                Dim Position As Integer = 50
                For i As Integer = 0 To Contenus.Count - 1
                    Shx.Write(BigEndian(Position))
                    Shx.Write(BigEndian(Contenus(i).Length \ 2))
                    Shp.Write(BigEndian(i + 1))
                    Shp.Write(BigEndian(Contenus(i).Length \ 2))
                    Shp.Write(Contenus(i))
                    Position += 4 + Contenus(i).Length \ 2
                Next
            End Using
            EcrireDBF(nom & ".dbf", elements)
            File.WriteAllText(nom & ".cpg", "UTF-8")
        Next
    End Sub

    Private Function BigEndian(valeur As Integer) As Byte()
        BigEndian = BitConverter.GetBytes(valeur)
        Array.Reverse(BigEndian)
    End Function

    ''' <summary>The 100-byte header of the .shp and of the .shx (longueur in 16-bit words).</summary>
    Private Sub EcrireEnteteSHP(writer As BinaryWriter, longueur As Integer, TypeShape As Integer, elements As List(Of ElementExporte))
        writer.Write(BigEndian(9994))
        writer.Write(New Byte(19) {})
        writer.Write(BigEndian(longueur))
        writer.Write(1000)
        writer.Write(TypeShape)
        EcrireEmprise(writer, elements.SelectMany(Function(e) e.X), elements.SelectMany(Function(e) e.Y))
        writer.Write(New Byte(31) {})
    End Sub

    Private Sub EcrireEmprise(writer As BinaryWriter, x As IEnumerable(Of Double), y As IEnumerable(Of Double))
        writer.Write(x.Min())
        writer.Write(y.Min())
        writer.Write(x.Max())
        writer.Write(y.Max())
    End Sub

    ''' <summary>The content of an element's record: a Point, or a one-part PolyLine or Polygon.</summary>
    Private Function ContenuSHP(e As ElementExporte, TypeShape As Integer) As Byte()
        Dim Contenu As New MemoryStream
        Dim writer As New BinaryWriter(Contenu)
        writer.Write(TypeShape)
        If TypeShape = 1 Then
            writer.Write(e.X(0))
            writer.Write(e.Y(0))
            Return Contenu.ToArray()
        End If
        Dim n As Integer = e.X.Length
        Dim Aire As Double = 0
        For i As Integer = 0 To n - 2
            Aire += e.X(i) * e.Y(i + 1) - e.X(i + 1) * e.Y(i)
        Next
        ' A positive area is an anticlockwise ring: its vertices are written from the last.
        Dim Ordre As IEnumerable(Of Integer) = Enumerable.Range(0, n)
        If TypeShape = 5 And Aire > 0 Then Ordre = Ordre.Reverse()
        EcrireEmprise(writer, e.X, e.Y)
        writer.Write(1)
        writer.Write(n)
        writer.Write(0)
        For Each i In Ordre
            writer.Write(e.X(i))
            writer.Write(e.Y(i))
        Next
        Return Contenu.ToArray()
    End Function

    ''' <summary>
    ''' A dBase III table with one character field IDEN, as long as the longest identifier in
    ''' UTF-8, a record an element, in the order of the .shp.
    ''' </summary>
    Private Sub EcrireDBF(fichier As String, elements As List(Of ElementExporte))
        Dim Idens As List(Of Byte()) = elements.Select(Function(e) System.Text.Encoding.UTF8.GetBytes(e.Iden)).ToList()
        Dim Longueur As Integer = Math.Max(1, Idens.Max(Function(b) b.Length))
        Using Dbf As New BinaryWriter(File.Create(fichier))
            Dbf.Write(New Byte() {3, CByte(Today.Year - 1900), CByte(Today.Month), CByte(Today.Day)})
            Dbf.Write(Idens.Count)
            ' The header holds 32 bytes, one field descriptor of 32 and the terminator 13.
            Dbf.Write(CShort(65))
            Dbf.Write(CShort(1 + Longueur))
            Dbf.Write(New Byte(19) {})
            Dim Champ(31) As Byte
            System.Text.Encoding.ASCII.GetBytes("IDEN").CopyTo(Champ, 0)
            Champ(11) = AscW("C")
            Champ(16) = Longueur
            Dbf.Write(Champ)
            Dbf.Write(CByte(13))
            For Each b In Idens
                Dbf.Write(CByte(32))
                Dbf.Write(b)
                Dbf.Write(Enumerable.Repeat(CByte(32), Longueur - b.Length).ToArray())
            Next
            Dbf.Write(CByte(26))
        End Using
    End Sub
End Module
