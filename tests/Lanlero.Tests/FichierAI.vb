''' <summary>
''' The project's .AI file: EnregistrerDigitalisation writes the layers, LireFichierAI reads them
''' back. FichierAIDigit is set, so no dialog opens; no layer is selected, so ListBox1 never calls
''' DessinerFond.
''' </summary>
Public Class FichierAI
    ''' <summary>
    ''' Each instance gets its own folder, named with a GUID, so no two runs share a carte.ai.
    ''' </summary>
    Private ReadOnly Dossier As String

    Public Sub New()
        Preparer()
        CouleursCalquesDefinir()
        Dossier = Path.Combine(Path.GetTempPath(), "LanleroFichierAI" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Dossier)
        FichierAIDigit = Path.Combine(Dossier, "carte.ai")
        NomFichierBitmap = Nothing
        Fform1.ListBox1.Items.Clear()
        Fform1.CheckedListBox2.Items.Clear()
    End Sub

    <Fact>
    Public Sub EnregistrerPuisRouvrirGardeCalquesElementsIdentifiantsEtSommets()
        ' A real 40 x 30 image, so the path written into the .AI file names a file that exists
        ' when it is read back.
        Dim image As String = Path.Combine(Dossier, "carte.png")
        Using b As New Bitmap(40, 30)
            b.Save(image)
        End Using
        NomFichierBitmap = image
        TabCalques = {
            Couche("Zones.S",
                   Element("Nord", False, New PointF(1.5F, 2.25F), New PointF(30.1F, 2.7F), New PointF(12.3F, 25.9F)),
                   Element("Retire", True, New PointF(5, 5), New PointF(6, 6), New PointF(5, 9)),
                   Element("Sud", False, New PointF(0.1F, 10), New PointF(8, 10.333F), New PointF(4, 29.99F))),
            Couche("Vide.L"),
            Couche("Routes.L", Element("D 12", False, New PointF(3, 4), New PointF(7.77F, 8.01F), New PointF(3, 4))),
            Couche("Zones.P", Element("Nord-1", False, New PointF(14.2F, 9.6F)))}
        For Each c In TabCalques
            Fform1.ListBox1.Items.Add(c.NomCalque)
        Next
        ' attendu keeps the written layers after TabCalques is set to Nothing below.
        Dim attendu As Calque() = TabCalques

        EnregistrerDigitalisation()
        ' The list, the image name and the layers are emptied so that everything asserted next can
        ' only come from the file.
        Fform1.ListBox1.Items.Clear()
        NomFichierBitmap = Nothing
        TabCalques = Nothing
        LireFichierAI()
        ImageBitmap = Nothing

        Assert.Equal(image, NomFichierBitmap)
        Assert.Equal({"Zones.S", "Vide.L", "Routes.L", "Zones.P"}, Fform1.ListBox1.Items.Cast(Of String)())
        Assert.Equal(Fform1.ListBox1.Items.Cast(Of String)(), Fform1.CheckedListBox2.Items.Cast(Of String)())
        Assert.Equal(4, Fform1.CheckedListBox2.CheckedItems.Count)
        Assert.Equal({True, True, True, True}, TabCalquesCheck)
        Assert.Equal(4, TabCalquesCouleur.Distinct().Count())
        ' A surface layer and a point layer of the same base name point to each other; the layers
        ' without a partner have Nothing.
        Assert.Equal({"Zones.P", Nothing, Nothing, "Zones.S"}, TabCalques.Select(Function(c) c.NomCalqueAssocie))
        For k = 0 To 3
            ' Removed elements are not written: Zones.S expects 2 of its 3, Vide.L none.
            Dim gardes = attendu(k).FondPolygone.Skip(1).Where(Function(p) Not p.Inactif).ToArray()
            Assert.Equal(gardes.Length, TabCalques(k).nPolygones)
            For j = 1 To gardes.Length
                Dim lu As Polygone = TabCalques(k).FondPolygone(j)
                Assert.Equal(gardes(j - 1).Iden, lu.Iden)
                ' Coordinates are compared exactly, so values such as 10.333 and 29.99 must
                ' survive the text, and the line's repeated (3, 4) end must stay.
                Assert.Equal(gardes(j - 1).Coord.Skip(1), lu.Coord.Skip(1))
                ' Coord(0) is unused, so a read element holds nPointsPoly + 1 entries.
                Assert.Equal(lu.Coord.Length - 1, lu.nPointsPoly)
            Next
        Next
    End Sub

    <Fact>
    Public Sub LaLectureRetireSommetsRepetesEtFermetureDesSurfacesSeulement()
        ' Element A repeats "10 0" and ends on its first vertex; B is one point given three times;
        ' the line C comes back to its start.
        File.WriteAllText(FichierAIDigit, String.Join(vbCrLf, {
            "%AI5_BeginLayer", "(Lacs.S) Ln", "%AI3_Note:A", "0 0 m", "10 0 l", "10 0 l", "10 10 l", "0 0 l", "s",
            "%AI3_Note:B", "1 1 m", "1 1 l", "1 1 l", "s", "LB", "%AI5_EndLayer--",
            "%AI5_BeginLayer", "(Rive.L) Ln", "%AI3_Note:C", "0 0 m", "5 5 l", "5 5 l", "0 0 l", "S", "LB", "%AI5_EndLayer--",
            "%%EOF", ""}))

        LireFichierAI()

        ' The repeated vertex and the closing vertex of the surface are both dropped: five points
        ' become three.
        Assert.Equal({New PointF(0, 0), New PointF(10, 0), New PointF(10, 10)}, TabCalques(0).FondPolygone(1).Coord.Skip(1))
        Assert.Equal(3, TabCalques(0).FondPolygone(1).nPointsPoly)
        ' B keeps one point.
        Assert.Equal({New PointF(1, 1)}, TabCalques(0).FondPolygone(2).Coord.Skip(1))
        ' The line keeps its return to (0, 0) and loses only the repeated (5, 5): four points
        ' become three.
        Assert.Equal({New PointF(0, 0), New PointF(5, 5), New PointF(0, 0)}, TabCalques(1).FondPolygone(1).Coord.Skip(1))
        Assert.Equal(3, TabCalques(1).FondPolygone(1).nPointsPoly)
    End Sub

    <Fact>
    Public Sub SauvegarderCopieEcritLaCopieDeSauvegardeAcoteDuFichier()
        ' LireTraduction fits the array to the texts and cannot run twice on it: it is emptied
        ' before and after, for the other tests that read the texts.
        ReDim ResourceTraduction(10000)
        LireTraduction()
        TabCalques = {Couche("Puits.P", Element("P1", False, New PointF(2, 3)))}
        Fform1.ListBox1.Items.Add("Puits.P")

        ' The private handler is run through reflection as a click would run it.
        GetType(Form1).GetMethod("Button52_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Fform1, {Nothing, EventArgs.Empty})

        ' The copy's name is the text T0183 from its second character on, in the folder of
        ' FichierAIDigit.
        Dim copie As String = Path.Combine(Dossier, Mid(RechercheResource("T0183"), 2))
        ReDim ResourceTraduction(10000)
        nRessource = 0
        Assert.Equal(File.ReadAllText(FichierAIDigit), File.ReadAllText(copie))
        Assert.Contains("Puits.P", File.ReadAllText(copie))
    End Sub
End Class
