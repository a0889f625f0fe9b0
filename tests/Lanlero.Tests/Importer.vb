''' <summary>
''' Importing files as Button65 does after the file dialog: one import per format through its
''' importer, the waiting panels answered by a timer as the user would, then the projection.
''' </summary>
Public Class Importer
    Private ReadOnly Dossier As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test and resets the
    ''' shared globals that the import routines read.
    ''' </summary>
    Public Sub New()
        Preparer()
        Dossier = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "imports")
        ' Deleting recursively empties the folder. The SHP, GeoJSON and SAS tests expect a layer
        ' for every file in their subfolder, so files left by an earlier test would add layers.
        If Directory.Exists(Dossier) Then Directory.Delete(Dossier, True)
        Directory.CreateDirectory(Dossier)
        ' Splash creates the scratch folder when the program starts.
        Directory.CreateDirectory(CheminMesDocumentsLanlero)
        ' The layers' colours, which Form1_Load defines.
        CouleursCalquesDefinir()
        ' Emptied so that a format flagged by one test isn't carried into the next; the GeoPackage
        ' and GeoJSON tests set their flag again before converting.
        OKFichierGPKG = "" : OKFichierGEOJSON = ""
        Fform1.RadioButton32.Checked = True
        Fform1.ListBox1.Items.Clear()
        Fform1.CheckedListBox2.Items.Clear()
        ControleBouton7 = 1
    End Sub

    ''' <summary>
    ''' Writes the text in UTF-8, the File.WriteAllText default, below Dossier. It creates any
    ''' subfolder named in nom, such as "geojson/", and returns the full path for the import
    ''' globals.
    ''' </summary>
    Private Function Fichier(nom As String, texte As String) As String
        Dim chemin As String = Path.Combine(Dossier, nom)
        Directory.CreateDirectory(Path.GetDirectoryName(chemin))
        File.WriteAllText(chemin, texte)
        Return chemin
    End Function

    ''' <summary>Runs this system's ogr2ogr, as the stand-in does.</summary>
    Private Shared Sub Ogr2ogr(arguments As String)
        ' With UseShellExecute off, "ogr2ogr" is looked up as a program on the PATH. Waiting for
        ' exit ensures its files are finished before the import reads them. Its exit code is not
        ' read, so a failed conversion shows only in the later assertions.
        Using p As Process = Process.Start(New ProcessStartInfo("ogr2ogr", arguments) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' Zone 1 is a polygon with an outer ring and a triangular hole, Zone 2 has a null geometry and
    ''' Zone 3 is a triangle. The tests expect ZONE1-1 and ZONE1-2 for the two rings, nothing for
    ''' Zone 2, and ZONE3-1.
    ''' </summary>
    Private Const Zones As String = "{""type"":""FeatureCollection"",""features"":[" &
        "{""type"":""Feature"",""properties"":{""NOM"":""Zone 1""},""geometry"":{""type"":""Polygon"",""coordinates"":[[[0,0],[40,0],[40,30],[0,30],[0,0]],[[10,10],[20,10],[20,20],[10,10]]]}}," &
        "{""type"":""Feature"",""properties"":{""NOM"":""Zone 2""},""geometry"":null}," &
        "{""type"":""Feature"",""properties"":{""NOM"":""Zone 3""},""geometry"":{""type"":""Polygon"",""coordinates"":[[[50,0],[60,0],[60,10],[50,0]]]}}]}"
    ''' <summary>
    ''' Two points, each expected with the suffix -1 in a layer ending in .P.
    ''' </summary>
    Private Const Villes As String = "{""type"":""FeatureCollection"",""features"":[" &
        "{""type"":""Feature"",""properties"":{""NOM"":""Paris""},""geometry"":{""type"":""Point"",""coordinates"":[20,15]}}," &
        "{""type"":""Feature"",""properties"":{""NOM"":""Ivry""},""geometry"":{""type"":""Point"",""coordinates"":[55,5]}}]}"

    ''' <summary>The layers read back from the saved digitisation, "name: iden iden ...", sorted.</summary>
    Private Shared Function Lus() As String()
        ' TabCalques is read from 0 and each FondPolygone from 1 to nPolygones. Sorting makes the
        ' result independent of the order in which layers arrive, and an nCalques of 0 gives an
        ' empty array. For example, a layer villes.P holding PARIS-1 and IVRY-1 reads "villes.P:
        ' PARIS-1 IVRY-1".
        Return Enumerable.Range(0, CInt(nCalques)).Select(Function(k) TabCalques(k).NomCalque & ":" &
            String.Concat(Enumerable.Range(1, CInt(TabCalques(k).nPolygones)).Select(Function(p) " " & TabCalques(k).FondPolygone(p).Iden))).OrderBy(Function(s) s).ToArray()
    End Function

    <Fact>
    Public Sub UnShapefileArriveAvecSesPartiesEtSesIdentifiants()
        ' Both conversions write into the same shp folder, as zones.shp and villes.shp.
        Ogr2ogr("-f ""ESRI Shapefile"" """ & Path.Combine(Dossier, "shp") & """ """ & Fichier("zones.geojson", Zones) & """")
        Ogr2ogr("-f ""ESRI Shapefile"" """ & Path.Combine(Dossier, "shp") & """ """ & Fichier("villes.geojson", Villes) & """")
        ' Only zones.shp is named, yet the villes layer is expected too, so the import is expected
        ' to take each shapefile of the folder.
        FichierSHP = Path.Combine(Dossier, "shp", "zones.shp")
        Using Repondre("NOM")
            ImporterFichierSHP()
        End Using

        ' The polygon with a hole gives two elements, the null shape none.
        Assert.Equal({"villes.P: PARIS-1 IVRY-1", "zones.S: ZONE1-1 ZONE1-2 ZONE3-1"}, Lus())
        ' The digitisation is saved next to the shapefiles, under the folder's name followed by
        ' "[import].AI".
        Assert.True(File.Exists(Path.Combine(Dossier, "shp", "shp[import].AI")))
    End Sub

    <Fact>
    Public Sub UnGeoPackageArriveACoteDeLuiParOgr2ogr()
        Dim gpkg As String = Path.Combine(Dossier, "gpkg", "carte.gpkg")
        Directory.CreateDirectory(Path.GetDirectoryName(gpkg))
        ' The first call creates the GeoPackage; -append adds villes as a second layer of the same
        ' file. The -nln option gives each layer the name that the imported layer then carries.
        Ogr2ogr("-f GPKG """ & gpkg & """ """ & Fichier("zones.geojson", Zones) & """ -nln zones")
        Ogr2ogr("-f GPKG -append """ & gpkg & """ """ & Fichier("villes.geojson", Villes) & """ -nln villes")
        FichierGPKG = gpkg
        ' Set again after the constructor emptied it.
        OKFichierGPKG = "GPKG"
        Using Repondre("NOM")
            ConvertirGPKG2SHP()
        End Using

        Assert.Equal({"villes.P: PARIS-1 IVRY-1", "zones.S: ZONE1-1 ZONE1-2 ZONE3-1"}, Lus())
        Assert.True(File.Exists(Path.Combine(Dossier, "gpkg", "GPKG2SHP[import].AI")))
    End Sub

    <Fact>
    Public Sub UnGeoJsonArriveACoteDeLuiParOgr2ogr()
        Fichier("geojson/zones.geojson", Zones)
        ' Only villes.geojson is named, but zones is expected as well, both taken from the same
        ' folder.
        FichierGEOJSON = Fichier("geojson/villes.geojson", Villes)
        OKFichierGEOJSON = "GEOJSON"
        Dim messages As New List(Of String)
        Using reponses = Repondre("NOM"), boites = FermerMessages(messages)
            ConvertirGEOJSON2SHP()
        End Using

        ' Exactly one message box is expected, recorded as "Lanlero".
        Assert.Equal({"Lanlero"}, messages)
        Assert.Equal({"villes.P: PARIS-1 IVRY-1", "zones.S: ZONE1-1 ZONE1-2 ZONE3-1"}, Lus())
        Assert.True(File.Exists(Path.Combine(Dossier, "geojson", "GEOJSON2SHP[import].AI")))
    End Sub

    <Fact>
    Public Sub UnGeoJsonQuiNeSeConvertitPasNImporteRienDAutre()
        ' Le shapefile d'une importation précédente reste nommé dans FichierSHP.
        Ogr2ogr("-f ""ESRI Shapefile"" """ & Path.Combine(Dossier, "ancien") & """ """ & Fichier("villes.geojson", Villes) & """")
        FichierSHP = Path.Combine(Dossier, "ancien", "villes.shp")
        FichierGEOJSON = Fichier("casse/casse.geojson", "pas du GeoJSON")
        OKFichierGEOJSON = "GEOJSON"
        ' Reset so that Lus sees only the layers this conversion adds; the empty result then shows
        ' that the old shapefile was not imported either.
        nCalques = 0
        Dim messages As New List(Of String)
        Using reponses = Repondre("NOM"), boites = FermerMessages(messages)
            ConvertirGEOJSON2SHP()
        End Using

        ' Le seul message dit qu'aucun fichier n'a été converti, et aucun calque n'arrive.
        Assert.Equal({"Lanlero"}, messages)
        Assert.Empty(Lus())
    End Sub

    <Fact>
    Public Sub UnePaireMifMidArriveObjetParObjet()
        ' The Line gives one object, the Pline Multiple has two sections of 2 and 3 vertices, and
        ' the last Pline has 3 vertices. The Pen and Smooth lines are style lines following an
        ' object. The three MID rows pair with the three objects in order, so Sud gets two
        ' elements, SUD-1 and SUD-2.
        Dim mif As String = Fichier("mif/routes.mif", "Version 300" & vbCrLf & "Charset ""WindowsLatin1""" & vbCrLf & "Delimiter "",""" & vbCrLf &
            "Columns 2" & vbCrLf & "  NOM Char(10)" & vbCrLf & "  NUM Integer" & vbCrLf & "Data" & vbCrLf & vbCrLf &
            "Line 0 0 10 10" & vbCrLf & "    Pen (1,2,0)" & vbCrLf &
            "Pline Multiple 2" & vbCrLf & "  2" & vbCrLf & "20 0" & vbCrLf & "30 5" & vbCrLf & "  3" & vbCrLf & "40 0" & vbCrLf & "45 5" & vbCrLf & "50 0" & vbCrLf & "    Pen (1,2,0)" & vbCrLf & "    Smooth" & vbCrLf &
            "Pline 3" & vbCrLf & "0 20" & vbCrLf & "5 25" & vbCrLf & "10 20" & vbCrLf)
        ' Comma-separated and quoted, as the MIF's Delimiter line declares.
        Fichier("mif/routes.mid", """Nord"",1" & vbCrLf & """Sud"",2" & vbCrLf & """Est"",3" & vbCrLf)
        FichierMIF = mif
        Using Repondre("NOM")
            ImporterFichierMIF()
        End Using

        Assert.Equal({"routes.L: NORD-1 SUD-1 SUD-2 EST-1"}, Lus())
        ' The prefix of the sequence comes from the name without ".mid".
        Assert.Contains(vbTab & "ROUTES1", File.ReadAllText(Path.Combine(Dossier, "mif", "DataImport", "routes[Data].txt")))
    End Sub

    <Fact>
    Public Sub UnePaireMifMidSansDelimiteurLitSonJeuDeCaracteresEtPasseLesLignesVides()
        ' No Delimiter line: the MID is tab-separated, in the MIF's Windows Latin 1, with a blank
        ' line between two records.
        Dim mif As String = Fichier("mif/routes.mif", "Version 300" & vbCrLf & "Charset ""WindowsLatin1""" & vbCrLf &
            "Columns 2" & vbCrLf & "  NOM Char(10)" & vbCrLf & "  NUM Integer" & vbCrLf & "Data" & vbCrLf &
            "Line 0 0 10 10" & vbCrLf & "Line 20 0 30 10" & vbCrLf & "Line 40 0 50 10" & vbCrLf)
        ' Written directly in code page 1252, since Fichier writes UTF-8; the mif folder already
        ' exists from the MIF written above.
        File.WriteAllText(Path.Combine(Dossier, "mif", "routes.mid"), "Étang" & vbTab & "1" & vbCrLf & vbCrLf & "Sud" & vbTab & "2" & vbCrLf & "Est" & vbTab & "3" & vbCrLf, Text.Encoding.GetEncoding(1252))
        FichierMIF = mif
        Using Repondre("NOM")
            ImporterFichierMIF()
        End Using

        ' The identifier keeps no É, giving TANG-1, while the data file keeps "Étang" as written.
        ' The blank line is skipped, so Sud and Est still match the second and third Line.
        Assert.Equal({"routes.L: TANG-1 SUD-1 EST-1"}, Lus())
        Assert.Contains("Étang" & vbTab & "1", File.ReadAllText(Path.Combine(Dossier, "mif", "DataImport", "routes[Data].txt")))
    End Sub

    <Theory>
    <InlineData(vbCrLf)>
    <InlineData(vbCr)>
    <InlineData(vbLf)>
    Public Sub UnFichierTexteArriveParIdentifiantEtSegment(fin As String)
        ' B's ten vertices: more lines than characters a line, where a count of two end
        ' characters a line against one goes past the file's length before its end.
        Dim lignes As String() = {"A 0 0 1", "A 10 10 1", "A 20 0 2", "A 30 10 2"}.Concat(Enumerable.Range(1, 10).Select(Function(n) "B " & n & " 5 1")).ToArray()
        FichierSAS = Fichier("sas/routes_L.txt", String.Join(fin, lignes) & fin)
        Using Repondre("")
            ImporterFichierSAS()
        End Using

        ' The layer name comes from the file name routes_L, upper-cased, with the _L ending turned
        ' into .L.
        Assert.Equal({"ROUTES.L: A-1 A-2 B-1"}, Lus())
        ' Elements are numbered from 1 in file order, so element 3 is B, holding all ten vertices
        ' whichever line ending is used.
        Assert.Equal(10, TabCalques(0).FondPolygone(3).nPointsPoly)
    End Sub

    <Fact>
    Public Sub DesFichiersTexteGardentChacunLeursSegmentsLeursAccentsEtLeursColonnes()
        ' One file with segment numbers, accents and columns three spaces apart, one without.
        Fichier("sas/routes_L.txt", String.Join(vbCrLf, {"Été   0   0   1", "Été   10   10   1", "Été   20   0   2", "Été   30   10   2"}) & vbCrLf)
        ' Only rivieres_L.txt is named, yet routes_L.txt in the same folder is expected too. The
        ' rivieres lines have no segment column, so R and S each make one element.
        FichierSAS = Fichier("sas/rivieres_L.txt", String.Join(vbCrLf, {"R 0 50", "R 10 60", "S 20 50", "S 30 60"}) & vbCrLf)
        Using Repondre("")
            ImporterFichierSAS()
        End Using

        ' Unlike in the MIF import, the accent stays in the identifier.
        Assert.Equal({"RIVIERES.L: R-1 S-1", "ROUTES.L: Été-1 Été-2"}, Lus())
    End Sub

    <Theory>
    <InlineData(vbCr & "S" & vbCr & "LB" & vbCr & "%AI5_EndLayer--" & vbCr & "%%EOF" & vbCr)>
    <InlineData(vbCr & "S" & vbCr & "LB" & vbCr & "%AI5_EndLayer--" & vbCr & "%%EOF")>
    <InlineData("")>
    Public Sub UnFichierIllustratorDemandeLeTypeDuCalqueSansTypeEtGardeSaTaille(fin As String)
        ' fin ends the file after its last vertex: as written, with the end marker but no line
        ' end after it, or cut right there.
        Dim ai As String = Fichier("ai/dessin.ai", "%!PS-Adobe-3.0" & vbCr & "%%Creator: Adobe Illustrator(R) 11" & vbCr &
            "%AI5_BeginLayer" & vbCr & "(Lacs.S) Ln" & vbCr & "%AI3_Note:LAC1" & vbCr & "100 100 m" & vbCr & "200 100 l" & vbCr & "200 300 l" & vbCr & "s" & vbCr & "LB" & vbCr & "%AI5_EndLayer--" & vbCr &
            "%AI5_BeginLayer" & vbCr & "(Calque 2) Ln" & vbCr & "%AI3_Note:R1" & vbCr & "100 300 m" & vbCr & "150 250 l" & vbCr & "S" & vbCr & "%AI3_Note:R2" & vbCr & "300 100 m" & vbCr & "300 200 L" & fin)
        Fform1.RadioButton16.Checked = True
        Fform1.RadioButton8.Checked = True
        Fform1.RadioButton4.Checked = True
        Using Repondre("")
            ImporterFichierAI(ai)
        End Using
        ' Puts back the choice that the constructor sets.
        Fform1.RadioButton32.Checked = True

        ' The layer named without a type gets .L, and its identifiers are the notes as written,
        ' with no -n suffix.
        Assert.Equal({"Calque 2.L: R1 R2", "Lacs.S: LAC1"}, Lus())
        ' Kept at its size: 200 wide from a margin of 15, y upwards turned downwards.
        Dim lac As Polygone = TabCalques(Array.FindIndex(TabCalques, Function(c) c.NomCalque = "Lacs.S")).FondPolygone(1)
        ' Coord(0) is unused. The expected points follow x − 100 + 15 and 300 − y + 15, where 100
        ' is the smallest x and 300 the largest y over both layers: (100, 100) becomes (15, 215)
        ' and (200, 300) becomes (115, 15).
        Assert.Equal({New PointF(15, 215), New PointF(115, 215), New PointF(115, 15)}, lac.Coord.Skip(1).ToArray())
    End Sub

    <Fact>
    Public Sub LaProjectionDeMercatorGardeLeTermeDeLEllipsoideEtReprendLesBornes()
        Dim p As New Polygone With {.Iden = "A", .nPointsPoly = 1, .Coord = {PointF.Empty, New PointF(2, 45)}}
        ' The layer sits at index 1 with index 0 left Nothing, and its element sits at
        ' FondPolygone(1).
        Dim couches As Calque() = {Nothing, New Calque With {.NomCalque = "Villes.P", .nPolygones = 1, .FondPolygone = {Nothing, p}}}
        ' The bounds are set to the single point in degrees: longitude 2, latitude 45.
        XminTousCalques = 2 : XmaxTousCalques = 2 : YminTousCalques = 45 : YmaxTousCalques = 45
        Using Repondre("", 2)
            Projeter(1, couches)
        End Using

        ' X is 6378137 m times 2° in radians, 222639 once rounded; a precision of 0 compares both
        ' values rounded to whole metres.
        Assert.Equal(222639, couches(1).FondPolygone(1).Coord(1).X, 0)
        ' 5621521 on the sphere.
        Assert.Equal(5591296, couches(1).FondPolygone(1).Coord(1).Y, 0)
        ' The maximum Y bound is taken again from the projected coordinates instead of staying at
        ' 45.
        Assert.Equal(couches(1).FondPolygone(1).Coord(1).Y, YmaxTousCalques)
    End Sub
End Class
