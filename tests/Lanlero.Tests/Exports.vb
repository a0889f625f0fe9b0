''' <summary>
''' The exports of Enregistrer, each read back by the program's own importer of its format (the
''' field IDEN as the identifier, no projection, the drawing's own size). The writers are called
''' with a folder of the test's own, so no dialog opens; the GeoPackage and GeoJSON conversions'
''' closing messages are closed as the user would.
''' </summary>
Public Class Exports
    Private ReadOnly Dossier As String

    Public Sub New()
        Preparer()
        CouleursCalquesDefinir()
        Dossier = Path.Combine(Path.GetTempPath(), "LanleroExports" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dossier)
        YaEquationsGeoRef = False
        OKSHP2GPKG = "NON"
        ' Splash creates the scratch folder when the program starts.
        Directory.CreateDirectory(CheminMesDocumentsLanlero)
        Fform1.RadioButton32.Checked = True
        ' Surfaces clockwise with y upwards, as the shapefile writes them; one removed element and
        ' an empty layer, which the exports leave out; a surface layer and its centroids share a name.
        TabCalques = {
            Couche("Zones.S", Element("A", False, New PointF(10, 10), New PointF(40, 10), New PointF(40, 30), New PointF(10, 30)),
                   Element("X", True, New PointF(1, 1), New PointF(2, 2), New PointF(1, 3)),
                   Element("B", False, New PointF(50, 40), New PointF(80, 60), New PointF(50, 60))),
            Couche("Vide.L"),
            Couche("Routes.L", Element("R1", False, New PointF(0, 0), New PointF(5.5F, 7.25F), New PointF(12, 3)),
                   Element("R1", False, New PointF(20, 20), New PointF(30, 25))),
            Couche("Zones.P", Element("A", False, New PointF(20, 20)), Element("B", False, New PointF(60, 50)))}
        Fform1.ListBox1.Items.Clear()
        For Each c In TabCalques
            Fform1.ListBox1.Items.Add(c.NomCalque)
        Next
    End Sub

    ''' <summary>Runs import from the empty lists of the start, its panels answered with champ.</summary>
    Private Shared Sub Reimporter(champ As String, import As Action)
        Fform1.ListBox1.Items.Clear()
        Fform1.CheckedListBox2.Items.Clear()
        Using Repondre(champ)
            import()
        End Using
    End Sub

    ''' <summary>
    ''' The layers read back are those named in noms (Nothing for a layer not read back), holding
    ''' the exported elements with the identifiers that suffixe makes of theirs, and the same shapes:
    ''' an import moves and scales the drawing as a whole, and a surface loses its closing vertex.
    ''' </summary>
    Private Shared Sub VerifierRetour(attendu As Calque(), noms As String(), suffixe As Func(Of Polygone(), Integer, String))
        Dim lus As Calque() = TabCalques.Take(CInt(Fform1.ListBox1.Items.Count)).ToArray()
        Dim Gardes As Func(Of Calque, Polygone()) = Function(c) If(c.FondPolygone, {}).Skip(1).Take(CInt(c.nPolygones)).Where(Function(p) Not p.Inactif).ToArray()
        Dim Avant As PointF() = attendu.SelectMany(Function(c) Gardes(c)).SelectMany(Function(p) p.Coord.Skip(1)).ToArray()
        Dim Apres As PointF() = lus.SelectMany(Function(c) Gardes(c)).SelectMany(Function(p) p.Coord.Skip(1)).ToArray()
        Dim Echelle As Double = (Apres.Max(Function(p) p.X) - Apres.Min(Function(p) p.X)) / (Avant.Max(Function(p) p.X) - Avant.Min(Function(p) p.X))
        Assert.Equal(noms.Where(Function(n) n IsNot Nothing).OrderBy(Function(n) n), lus.Select(Function(c) c.NomCalque).OrderBy(Function(n) n))
        For k = 0 To attendu.Length - 1
            If noms(k) Is Nothing Then Continue For
            Dim elements As Polygone() = Gardes(attendu(k))
            Dim lu As Calque = lus.Single(Function(c) c.NomCalque = noms(k))
            Assert.Equal(elements.Select(Function(p, j) p.Iden & suffixe(elements, j)), Gardes(lu).Select(Function(p) p.Iden))
            For j = 0 To elements.Length - 1
                Dim pts As PointF() = Gardes(lu)(j).Coord.Skip(1).ToArray()
                Assert.Equal(elements(j).nPointsPoly, pts.Length)
                For i = 0 To pts.Length - 1
                    Assert.Equal(Apres.Min(Function(p) p.X) + Echelle * (elements(j).Coord(i + 1).X - Avant.Min(Function(p) p.X)), pts(i).X, 0.01)
                    Assert.Equal(Apres.Min(Function(p) p.Y) + Echelle * (elements(j).Coord(i + 1).Y - Avant.Min(Function(p) p.Y)), pts(i).Y, 0.01)
                Next
            Next
        Next
    End Sub

    ''' <summary>"-n" for the n-th element of its identifier, as the importers number them.</summary>
    Private Shared Function Numero(elements As Polygone(), j As Integer) As String
        Return "-" & elements.Take(j + 1).Count(Function(p) p.Iden = elements(j).Iden)
    End Function

    <Fact>
    Public Sub LeShapefileDUneConversionSeRelitParLImportSHP()
        Dim conversion As String = CheminMesDocumentsLanlero & "SHP2GEOJSON_CONVERSION"
        If Directory.Exists(conversion) Then Directory.Delete(conversion, True)
        OKSHP2GPKG = "SHP2GEOJSON$"
        Dim attendu As Calque() = TabCalques
        ExporterSHP()
        OKSHP2GPKG = "NON"

        FichierSHP = conversion & "\Routes.shp"
        Reimporter("IDEN", AddressOf ImporterFichierSHP)

        VerifierRetour(attendu, {"Zones_S.S", Nothing, "Routes.L", "Zones_P.P"}, AddressOf Numero)
    End Sub

    <Fact>
    Public Sub LeGeoPackageSeRelitParLImportGPKG()
        Dim attendu As Calque() = TabCalques
        FichierAIDigit = Path.Combine(Dossier, "carte.ai")
        Using boites = FermerMessages(New List(Of String))
            ExporterSHP2GPKG()
        End Using

        OKFichierGPKG = "GPKG"
        Reimporter("IDEN", AddressOf ConvertirGPKG2SHP)
        OKFichierGPKG = ""

        VerifierRetour(attendu, {"Zones_S.S", Nothing, "Routes.L", "Zones_P.P"}, AddressOf Numero)
    End Sub

    <Fact>
    Public Sub LeGeoJsonSeRelitParLImportGeoJson()
        Dim attendu As Calque() = TabCalques
        FichierAIDigit = Path.Combine(Dossier, "carte.ai")
        Using boites = FermerMessages(New List(Of String))
            ExporterSHP2GEOJSON()
            FichierGEOJSON = Path.Combine(Dossier, "Export_GeoJson", "Routes.geojson")
            OKFichierGEOJSON = "GEOJSON"
            Reimporter("IDEN", AddressOf ConvertirGEOJSON2SHP)
            OKFichierGEOJSON = ""
        End Using

        VerifierRetour(attendu, {"Zones_S.S", Nothing, "Routes.L", "Zones_P.P"}, AddressOf Numero)
    End Sub

    <Fact>
    Public Sub LeMIFSeRelitParLImportMIF()
        Dim attendu As Calque() = TabCalques
        EcrireMIF(Dossier)

        FichierMIF = Path.Combine(Dossier, "Routes.mif")
        Reimporter("IDEN", AddressOf ImporterFichierMIF)

        VerifierRetour(attendu, {"Zones_S.S", Nothing, "Routes.L", "Zones_P.P"}, AddressOf Numero)
    End Sub

    <Fact>
    Public Sub LeTexteSeRelitParLImportSAS()
        Dim attendu As Calque() = TabCalques
        EcrireTEXTE(Dossier)

        FichierSAS = Path.Combine(Dossier, "Routes_L.txt")
        Reimporter("", AddressOf ImporterFichierSAS)

        VerifierRetour(attendu, {"ZONES.S", Nothing, "ROUTES.L", "ZONES.P"}, AddressOf Numero)
    End Sub

    <Fact>
    Public Sub LIllustratorSeRelitParLImportAI()
        Dim attendu As Calque() = TabCalques
        FichierAIDigit = Path.Combine(Dossier, "carte.ai")
        EcrirePhilcarto(Dossier)
        Assert.DoesNotContain("%bitmap:", File.ReadAllText(Path.Combine(Dossier, "carte_Philcarto.ai")))

        Fform1.RadioButton16.Checked = True
        Fform1.RadioButton4.Checked = True
        Reimporter("", Sub() ImporterFichierAI(Path.Combine(Dossier, "carte_Philcarto.ai")))
        Fform1.RadioButton32.Checked = True

        VerifierRetour(attendu, {"Zones.S", "Vide.L", "Routes.L", "Zones.P"}, Function(e, j) "")
    End Sub

    <Fact>
    Public Sub LaCaseCocheeExporteLongitudesEtLatitudes()
        YaEquationsGeoRef = True
        Fform1.CheckBox10.Checked = True
        ' Longitude 10 + 2x and latitude 50 - y/2 of the image point (x, y).
        X_CoefficientsRegressionPolynomiale = {10, 2, 0, 0, 0, 0}
        Y_CoefficientsRegressionPolynomiale = {50, 0, 0, 0, -0.5, 0}

        EcrireTEXTE(Dossier)
        YaEquationsGeoRef = False

        Assert.Equal({"A 50 40 1", "B 130 25 1"}, File.ReadAllLines(Path.Combine(Dossier, "Zones_P.txt")))
    End Sub

    <Fact>
    Public Sub QuitterGardeLeTravailPourRennodexMemeSansCalque()
        NomFichierBitmap = Nothing
        ExporterRennodex()
        Fform1.ListBox1.Items.Clear()
        ExporterRennodex()

        FichierAIDigit = CheminMesDocumentsLanlero & "Rennodex.ai"
        LireFichierAI()
        Assert.Equal({"Zones.S", "Vide.L", "Routes.L", "Zones.P"}, Fform1.ListBox1.Items.Cast(Of String)())
        Assert.Equal({"R1", "R1"}, TabCalques(2).FondPolygone.Skip(1).Select(Function(p) p.Iden))
    End Sub
End Class
