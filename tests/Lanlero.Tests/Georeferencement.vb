Imports System.Xml.Linq

Public Class Georeferencer
    ''' <summary>
    ''' The project's default Dialog1, the instance the program's own code reaches through My.Forms.
    ''' </summary>
    Private ReadOnly Dialogue As Dialog1

    ''' <summary>
    ''' Dialog1 is made before any reference point, as the program makes it: its construction
    ''' checks RadioButton1, which draws the points there are through Dialog1 itself.
    ''' </summary>
    Public Sub New()
        Preparer()
        ' Zero before the dialog is reached, so its construction draws no point left over from
        ' another test.
        nGeoRefCoord = 0
        Dialogue = Global.Lanlero.My.MyProject.Forms.Dialog1
    End Sub

    ''' <summary>Terms in the program's order: 1, X, X², XY, Y, Y².</summary>
    Private Shared Function Polynome(c As Double(), x As Double, y As Double) As Double
        Return c(0) + c(1) * x + c(2) * x * x + c(3) * x * y + c(4) * y + c(5) * y * y
    End Function

    <Fact>
    Public Sub LaRegressionRetrouveLesCoefficientsDuSecondDegre()
        Dim cx As Double() = {2.0, 0.01, 0.0001, -0.0002, 0.02, 0.0003}
        Dim cy As Double() = {45.0, -0.02, 0.0002, 0.0001, 0.01, -0.0001}
        ' Rows 1 to 4 hold image x, image y, real X and real Y; columns 1 to 9 hold the points,
        ' index 0 unused.
        ReDim GeoRefCoord(4, 9)
        nGeoRefCoord = 0
        ' Three distinct values on each axis are needed: with only two x values, x² would equal a
        ' mix of 1 and x and the six terms could not be told apart.
        For Each x As Double In {10, 50, 90}
            For Each y As Double In {20, 60, 100}
                nGeoRefCoord += 1
                GeoRefCoord(1, nGeoRefCoord) = x
                GeoRefCoord(2, nGeoRefCoord) = y
                GeoRefCoord(3, nGeoRefCoord) = Polynome(cx, x, y)
                GeoRefCoord(4, nGeoRefCoord) = Polynome(cy, x, y)
            Next
        Next

        RegressionMultiple()

        For i As Integer = 0 To 5
            ' The tolerance is a thousandth of each expected coefficient; none of them is zero, so
            ' no bound is zero.
            Assert.InRange(Math.Abs(X_CoefficientsRegressionPolynomiale(i) - cx(i)), 0, Math.Abs(cx(i)) / 1000)
            Assert.InRange(Math.Abs(Y_CoefficientsRegressionPolynomiale(i) - cy(i)), 0, Math.Abs(cy(i)) / 1000)
        Next
    End Sub

    <Fact>
    Public Sub ValiderUnPointNeLaissePasLeCollerSansPointEnAttente()
        FichierPermGeoRef = Path.Combine(Path.GetTempPath(), "lanlero-valider.GeoRef")
        ' The button is shown first, so the last assertion proves that validating hides it.
        Dialogue.CollerGeo_Button.Show()
        Dialogue.TextBox1.Text = "2.35"
        Dialogue.TextBox2.Text = "48.85"
        Dialogue.Label1.Text = "IDEN = PARIS"
        GetType(Dialog1).GetMethod("Valider_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Dialogue, {Nothing, EventArgs.Empty})
        ' The identifier comes from Label1's text "IDEN = PARIS".
        Assert.Contains("PARIS", TexteGeoReferencement)
        Assert.False(Outils.Montre(Dialogue.CollerGeo_Button))
    End Sub

    <Fact>
    Public Sub DeNouveauxPointsDemandentLeurPropreFichier()
        FichierTempGeoRef = Path.Combine(Path.GetTempPath(), "lanlero-nouveaux.GeoRef")
        File.WriteAllText(FichierTempGeoRef, "")
        FichierPermGeoRef = Path.Combine(Path.GetTempPath(), "points.GeoRef")
        ' Starting new points must empty the count and the permanent file's name, so they are not
        ' added to points.GeoRef.
        GetType(Dialog1).GetMethod("NouvGeo_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Dialogue, {Nothing, EventArgs.Empty})
        Assert.Equal(0, nGeoRefCoord)
        Assert.Equal("", FichierPermGeoRef)
    End Sub

    ''' <summary>
    ''' A layer's KML: one Placemark per active element, the ring closed, "." as the decimal
    ''' separator under a comma culture, the identifier escaped. A layer name without .S/.L/.P
    ''' between two marked ones is skipped and the export goes on; a dot inside a name is not its
    ''' type's.
    ''' </summary>
    <Fact>
    Public Sub LeKmlDUnCalqueAUnPlacemarkParElementActifEtSesCoordonnees()
        ' A fixed folder, reused from run to run; the KML files go into its KML subfolder, beside
        ' FichierAIDigit.
        Dim dossier As String = Path.Combine(Path.GetTempPath(), "lanlero-kml")
        Directory.CreateDirectory(dossier)
        FichierAIDigit = Path.Combine(dossier, "carte.ai")
        ' Longitude = 2 + X / 100, latitude = 45 - Y / 100.
        Array.Clear(X_CoefficientsRegressionPolynomiale, 0, 6)
        Array.Clear(Y_CoefficientsRegressionPolynomiale, 0, 6)
        X_CoefficientsRegressionPolynomiale(0) = 2 : X_CoefficientsRegressionPolynomiale(1) = 0.01
        Y_CoefficientsRegressionPolynomiale(0) = 45 : Y_CoefficientsRegressionPolynomiale(4) = -0.01
        ' nCalques and ListBox1 both list the four layers, in the same order.
        nCalques = 4
        ReDim TabCalques(3)
        ' FondPolygone(0) is Nothing, and nPolygones counts the removed element Z too.
        TabCalques(0) = New Calque With {.NomCalque = "Communes.S", .nPolygones = 3, .FondPolygone = {Nothing,
            Element("A&B<1>", False, New PointF(0, 0), New PointF(50, 0), New PointF(50, 50)),
            Element("Z", True, New PointF(0, 0), New PointF(10, 10), New PointF(0, 10)),
            Element("C", False, New PointF(10, 10), New PointF(20, 10), New PointF(20, 20), New PointF(10, 10))}}
        ' A layer with no .S/.L/.P suffix and no elements.
        TabCalques(1) = New Calque With {.NomCalque = "Notes", .nPolygones = 0}
        TabCalques(2) = New Calque With {.NomCalque = "Routes.L", .nPolygones = 1, .FondPolygone = {Nothing,
            Element("R1", False, New PointF(0, 0), New PointF(100, 100))}}
        ' The file name keeps the inner dot and turns only the type's ".L" into "_L":
        ' ST.PIERRE_L.kml.
        TabCalques(3) = New Calque With {.NomCalque = "St.Pierre.L", .nPolygones = 1, .FondPolygone = {Nothing,
            Element("R2", False, New PointF(0, 0), New PointF(100, 100))}}
        Fform1.ListBox1.Items.Clear()
        Fform1.ListBox1.Items.AddRange({"Communes.S", "Notes", "Routes.L", "St.Pierre.L"})

        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' fr-FR writes "2,5"; the expected "2.5" shows the coordinates are written without the
        ' thread's culture. Finally restores it for the later tests.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
        Try
            EnregistrerFondKML()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        Dim ns As XNamespace = "http://www.opengis.net/kml/2.2"
        Dim placemarks = XDocument.Load(Path.Combine(dossier, "KML", "COMMUNES_S.kml")).Descendants(ns + "Placemark").ToList()
        ' XDocument unescapes text, so reading back "A&B<1>" shows the file was well-formed; Z,
        ' removed, has no Placemark.
        Assert.Equal({"A&B<1>", "C"}, placemarks.Select(Function(p) p.Element(ns + "name").Value))
        ' A: (0, 0) gives 2,45; (50, 0) gives 2.5,45; (50, 50) gives 2.5,44.5; the first vertex is
        ' repeated to close the ring.
        Assert.Equal("2,45 2.5,45 2.5,44.5 2,45", placemarks(0).Descendants(ns + "coordinates").Single().Value)
        Assert.Equal("2.1,44.9 2.2,44.9 2.2,44.8 2.1,44.9", placemarks(1).Descendants(ns + "coordinates").Single().Value)
        Dim route = XDocument.Load(Path.Combine(dossier, "KML", "ROUTES_L.kml")).Descendants(ns + "LineString").Single()
        ' A line is not closed: (0, 0) gives 2,45 and (100, 100) gives 3,44.
        Assert.Equal("2,45 3,44", route.Element(ns + "coordinates").Value)
        ' Single throws unless the file exists with exactly one LineString, so this proves the
        ' export went on past "Notes".
        XDocument.Load(Path.Combine(dossier, "KML", "ST.PIERRE_L.kml")).Descendants(ns + "LineString").Single()
    End Sub

    ''' <summary>Calls Dialog1's Button4 handler, as its click would, in the state etat.</summary>
    Private Sub Button4(etat As Integer)
        ' The test sets 1 after reading the text file and 3 after reading the sheet.
        YaChoixFeuilleExcelIdenLonLat = etat
        GetType(Dialog1).GetMethod("Button4_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Dialogue, {Nothing, EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Identifiers and real coordinates read from a text file, then from a sheet (Dialog1's
    ''' Button4): an element whose identifier is one character, with no dash, takes its row, and
    ''' "A12-3" takes the row of A12.
    ''' </summary>
    <Fact>
    Public Sub UnIdentifiantDUnCaractereTrouveSaLigneDuTexteEtDeLaFeuille()
        Dim dossier As String = Path.Combine(Path.GetTempPath(), "lanlero-idenlonlat-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dossier)
        ' "5" is one character without a dash; "A12-3" should take the row of A12.
        Dessin.Calques(Couche("Villes.P", Element("5", False, New PointF(30, 40)), Element("A12-3", False, New PointF(50, 60))))
        FichierTempGeoRef = Path.Combine(dossier, "temp.GeoRef")
        Dim lignes As String()() = {New String() {"IDEN", "LON", "LAT"}, New String() {"5", "2.35", "48.85"}, New String() {"A12", "1.5", "43.6"}}
        ' Each expected line holds the table's identifier, the image x and y, then longitude and
        ' latitude, tab-separated; "A12-3" is written as A12.
        Dim attendu As String = "5" & vbTab & "30" & vbTab & "40" & vbTab & "2.35" & vbTab & "48.85" & vbCrLf &
                                "A12" & vbTab & "50" & vbTab & "60" & vbTab & "1.5" & vbTab & "43.6" & vbCrLf
        Dim messages As New List(Of String)
        ' The timer closes the message boxes the handler opens and keeps their texts in messages;
        ' it runs until both reads are done.
        Dim fermer As Timer = FermerMessages(messages)

        FichierIdenLonLat = Path.Combine(dossier, "villes.txt")
        File.WriteAllLines(FichierIdenLonLat, lignes.Select(Function(l) String.Join(vbTab, l)))
        DefinirIdenLonLatTexte(FichierIdenLonLat)
        ' Entries 0, 1 and 2 follow the order of IDEN, LON and LAT in the table's header.
        Dialogue.ListBox2.SelectedIndex = 0 : Dialogue.ListBox3.SelectedIndex = 1 : Dialogue.ListBox4.SelectedIndex = 2
        Button4(1)
        ' Only the end of the file is compared; the output is named after the text file, beside
        ' it.
        Assert.EndsWith(vbCrLf & attendu, File.ReadAllText(Path.Combine(dossier, "villes.georef")))

        ' La même table en feuille Villes d'un classeur, en chaînes en ligne.
        FichierIdenLonLat = Path.Combine(dossier, "villes.xlsx")
        ' A workbook of one sheet, Villes, built with the Open XML SDK, its cells inline strings,
        ' so there is no shared string table.
        Using classeur = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Create(FichierIdenLonLat, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
            Dim partie = classeur.AddWorkbookPart()
            Dim feuille = partie.AddNewPart(Of DocumentFormat.OpenXml.Packaging.WorksheetPart)()
            Dim donnees As New DocumentFormat.OpenXml.Spreadsheet.SheetData()
            For r = 0 To lignes.Length - 1
                Dim rang As New DocumentFormat.OpenXml.Spreadsheet.Row With {.RowIndex = CUInt(r + 1)}
                For col = 0 To 2
                    ' The cell reference is the column letter and the 1-based row: A1, B1, C1,
                    ' then A2.
                    rang.Append(New DocumentFormat.OpenXml.Spreadsheet.Cell With {.CellReference = "ABC".Substring(col, 1) & (r + 1),
                        .DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.InlineString,
                        .InlineString = New DocumentFormat.OpenXml.Spreadsheet.InlineString(New DocumentFormat.OpenXml.Spreadsheet.Text(lignes(r)(col)))})
                Next
                donnees.Append(rang)
            Next
            feuille.Worksheet = New DocumentFormat.OpenXml.Spreadsheet.Worksheet(donnees)
            ' The sheet's Id is the relationship id of the worksheet part, which ties the name
            ' Villes to its data.
            partie.Workbook = New DocumentFormat.OpenXml.Spreadsheet.Workbook(New DocumentFormat.OpenXml.Spreadsheet.Sheets(
                New DocumentFormat.OpenXml.Spreadsheet.Sheet With {.Id = partie.GetIdOfPart(feuille), .SheetId = 1UI, .Name = "Villes"}))
        End Using
        NomFeuilleExcelIdenLonLat = "Villes"
        DefinirIdenLonLatExcel(FichierIdenLonLat)
        Dialogue.ListBox2.SelectedIndex = 0 : Dialogue.ListBox3.SelectedIndex = 1 : Dialogue.ListBox4.SelectedIndex = 2
        Button4(3)
        fermer.Stop()
        ' This output is named Villes.georef, after the sheet.
        Assert.EndsWith(vbCrLf & attendu, File.ReadAllText(Path.Combine(dossier, "Villes.georef")))
    End Sub
End Class
