''' <summary>
''' Layer tools of the layer box: area and centroid of a surface, points in surfaces, the
''' cancel of the grouping's column choice, the aggregation's outline, and the generalisation's
''' vertex counts and series report.
''' </summary>
Public Class OutilsCalques
    Private ReadOnly Dossier As String = Path.Combine(Path.GetTempPath(), "lanlero-outils-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Preparer()
        Directory.CreateDirectory(Dossier)
        ImageBitmap = Nothing ' DessinerFond ne dessine rien
    End Sub

    ''' <summary>An element with its identifier, from x, y pairs.</summary>
    Private Shared Function Element(iden As String, ParamArray xy() As Single) As Polygone
        Element = Dessin.Element(False, xy)
        Element.Iden = iden
    End Function

    <Fact>
    Public Sub AireEtCentreDUneSurfaceQuiContientSonCentre()
        ' parcouru dans l'autre sens que le U ci-dessous
        Dim carre As Calque = Couche("Zone.S", Element("A", 0, 0, 0, 10, 10, 10, 10, 0))
        Assert.Equal(100.0, FN_PolygonArea(carre.FondPolygone(1)), 6)
        Assert.Equal(New PointF(5, 5), CalculerCentroide(carre, 1))
        Assert.False(PointHorsPolygone)
    End Sub

    <Fact>
    Public Sub LeCentreDUneSurfaceEnUTombeHorsDeLaSurface()
        Dim u As Calque = Couche("Zone.S", Element("U", 0, 0, 30, 0, 30, 30, 20, 30, 20, 10, 10, 10, 10, 30, 0, 30))
        Assert.Equal(700.0, FN_PolygonArea(u.FondPolygone(1)), 6)
        Dim centre As PointF = CalculerCentroide(u, 1)
        Assert.Equal(15.0, centre.X, 4)
        Assert.Equal(95.0 / 7.0, centre.Y, 4) ' (900 x 15 - 200 x 20) / 700, dans l'encoche
        Assert.True(PointHorsPolygone)
    End Sub

    ''' <summary>Zones.S and its companion for centroids, Zones.P, paired as Button4 pairs them.</summary>
    Private Sub ZonesEtCentroides(surfaces As Polygone(), ParamArray centroides As Polygone())
        Dessin.Calques(Couche("Zones.S", surfaces), Couche("Zones.P", centroides))
        TabCalques(0).NomCalqueAssocie = "Zones.P"
        TabCalques(1).NomCalqueAssocie = "Zones.S"
        FichierAIDigit = Path.Combine(Dossier, "projet.AI")
        FacteurGrossissement = 1
    End Sub

    Private Shared Function Centroide(k As Long, i As Long) As PointF
        Return TabCalques(k).FondPolygone(i).Coord(1)
    End Function

    <Fact>
    Public Sub UneSurfaceIdentifieeDonneLeCentroideDeSaCleAuCalqueAssocie()
        ZonesEtCentroides({Element("", 10, 10, 30, 10, 30, 30, 10, 30), Element("", 40, 10, 60, 10, 60, 30)})
        TabCalques(0).nPolygones = 1 ' la seconde surface n'est pas encore tracée
        For Each iden In {"A", "A"}
            Fform1.TextBox2.Text = iden
            Operations.ErreurIdenControlesCreation()
            TabCalques(0).nPolygones = 2
        Next
        ' La seconde surface a la clé de la première (son identifiant), qui a déjà son centroïde.
        Assert.Equal(1, TabCalques(1).nPolygones)
        Assert.Equal("A-1", TabCalques(1).FondPolygone(1).Iden)
        Assert.Equal(New PointF(20, 20), Centroide(1, 1))
        Assert.Contains("%AI3_Note:A-1", File.ReadAllText(FichierAIDigit))
    End Sub

    <Fact>
    Public Sub LaCase5RecalculeLesCentroidesApresUneModificationEtSinonLesLaisse()
        ZonesEtCentroides({Element("A", 10, 10, 30, 10, 30, 30, 10, 30), Element("B", 40, 10, 60, 10, 60, 30, 40, 30)},
                          Element("A-1", 20, 20), Element("B-1", 50, 20))
        Fform1.CheckBox5.Checked = False
        Pt_a_Deplacer = New PointF(10, 10)
        PtEnregistre = New PointF(0, 0)
        DeplacerPointDansFond()
        Assert.Equal(New PointF(20, 20), Centroide(1, 1))

        Fform1.CheckBox5.Checked = True
        Pt_a_Deplacer = New PointF(30, 30)
        PtEnregistre = New PointF(36, 36)
        DeplacerPointDansFond()
        Assert.Equal(CalculerCentroide(TabCalques(0), 1), Centroide(1, 1))
        Assert.NotEqual(New PointF(20, 20), Centroide(1, 1))
        PtEnCours = New PointF(50, 20)
        SupprimerElement(0)
        Fform1.CheckBox5.Checked = False
        Assert.True(TabCalques(1).FondPolygone(2).Inactif)
        Assert.Equal("B-1", TabCalques(1).FondPolygone(2).Iden)
    End Sub

    <Fact>
    Public Sub UnCentroideRecalculeNePrendPasLaMarqueDuRetireQuiOccupaitSaPlace()
        ' A retirée, puis tracée de nouveau plus grande : le centroïde retiré de A tient la place 1.
        Dim retire As Polygone = Element("A", 10, 10, 30, 10, 30, 30, 10, 30)
        retire.Inactif = True
        Dim centroideRetire As Polygone = Element("A-1", 20, 20)
        centroideRetire.Inactif = True
        ZonesEtCentroides({retire, Element("B", 40, 10, 60, 10, 60, 30, 40, 30), Element("A", 10, 40, 50, 40, 50, 80, 10, 80)},
                          centroideRetire, Element("B-1", 50, 20), Element("A-1", 30, 60))
        Fform1.CheckBox5.Checked = True
        Pt_a_Deplacer = New PointF(60, 30)
        PtEnregistre = New PointF(62, 32)
        DeplacerPointDansFond()
        Fform1.CheckBox5.Checked = False
        Assert.Equal(2, TabCalques(1).nPolygones)
        Assert.Equal({"B-1", "A-1"}, {TabCalques(1).FondPolygone(1).Iden, TabCalques(1).FondPolygone(2).Iden})
        Assert.False(TabCalques(1).FondPolygone(1).Inactif Or TabCalques(1).FondPolygone(2).Inactif)
        Assert.Equal(New PointF(30, 60), Centroide(1, 2))
    End Sub

    ''' <summary>
    ''' Button22 while a point layer of the name it would make exists in another case: no layer is
    ''' made, not even one without a name.
    ''' </summary>
    <Fact>
    Public Sub LesCentroidesNeFontAucunCalqueQuandLeurNomExisteAutrementEcrit()
        Dessin.Calques(Couche("Lacs.S", Element("A", 10, 10, 30, 10, 30, 30)), Couche("LACS.P"))
        FichierAIDigit = Path.Combine(Dossier, "projet.AI")
        Dim minuterie As Timer = FermerMessages(New List(Of String))
        Outils.Clic("Button22")
        minuterie.Stop()
        Assert.Equal({"Lacs.S", "LACS.P"}, Fform1.ListBox1.Items.Cast(Of String)())
    End Sub

    ''' <summary>Moving a layer down (PictureBox4) takes its name and check mark along in both lists.</summary>
    <Fact>
    Public Sub DescendreUnCalqueEmporteSonNomEtSaCocheDansLesDeuxListes()
        Dessin.Calques(Couche("Lacs.S"), Couche("Routes.L"))
        FichierAIDigit = Path.Combine(Dossier, "projet.AI")
        Outils.Clic("PictureBox4")
        Assert.Equal({"Routes.L", "Lacs.S"}, Fform1.ListBox1.Items.Cast(Of String)())
        Assert.Equal({"Routes.L", "Lacs.S"}, Fform1.CheckedListBox2.Items.Cast(Of String)())
        Assert.Equal({1}, Fform1.CheckedListBox2.CheckedIndices.Cast(Of Integer)())
    End Sub

    ''' <summary>
    ''' Undo (Button14) after a merge has added a layer: the lists hold the layers of the snapshot
    ''' taken before, as TabCalques does.
    ''' </summary>
    <Fact>
    Public Sub AnnulerApresUneFusionRendAuxListesLesCalquesRestaures()
        Dessin.Calques(Couche("Routes.L", Element("R", 0, 0, 10, 10)), Couche("Chemins.L", Element("C", 0, 10, 10, 0)))
        FichierAIDigit = Path.Combine(Dossier, "projet.AI")
        CouleursCalquesDefinir() ' comme au chargement de Form1
        Outils.Clic("BtnNewDigit") ' copie pour l'annulation, avec deux calques
        Outils.Clic("BtnStopDigit")
        Outils.Clic("Button38")
        Fform1.RadioButton25.Checked = True
        Fform1.ListBox5.SetSelected(0, True)
        Fform1.ListBox5.SetSelected(1, True)
        Fform1.TextBox9.Text = "Toutes"
        Outils.Clic("Button40")
        Assert.Equal(3, Fform1.ListBox1.Items.Count)
        Outils.Clic("Button14")
        Assert.Equal({"Routes.L", "Chemins.L"}, Fform1.ListBox1.Items.Cast(Of String)())
        Assert.Equal({"Routes.L", "Chemins.L"}, Fform1.CheckedListBox2.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub PointsDansSurfacesEcritLaSurfaceDeChaquePointActif()
        Dim inactif As Polygone = Element("v4-1", 5, 5)
        inactif.Inactif = True
        Dessin.Calques(Couche("Communes.S", Element("A-1", 0, 0, 10, 0, 10, 10, 0, 10), Element("B-2", 10, 0, 20, 0, 20, 10, 10, 10)),
                Couche("Villes.P", Element("v1-1", 5, 5), Element("v2-1", 15, 2), Element("v3-1", 25, 5), inactif),
                Couche("Routes.L", Element("r-1", 0, 0, 20, 10)))
        FichierAIDigit = Path.Combine(Dossier, "projet.AI")
        Fform1.CheckBox6.Checked = True

        NomCalquePolys = "" : NomcalquePoints = ""
        Operations.ListerCalques_S_PtInPoly()
        Assert.Equal({"Communes.S"}, Fform1.ListBox6.Items.Cast(Of String)())
        Fform1.ListBox6.SelectedIndex = 0
        NomCalquePolys = Fform1.ListBox6.SelectedItem
        Operations.ListerCalques_P_PtInPoly()
        Assert.Equal({"Villes.P"}, Fform1.ListBox6.Items.Cast(Of String)())
        Assert.Null(Fform1.ListBox6.SelectedItem)
        Fform1.ListBox6.SelectedIndex = 0
        NomcalquePoints = Fform1.ListBox6.SelectedItem
        Operations.EnregistrerPtInPoly()

        Dim table As String = File.ReadAllText(Path.Combine(Dossier, RechercheResource("T0248") & ".txt"))
        Assert.Equal("Villes.P" & vbTab & "Communes.S" & vbCrLf & "v1" & vbTab & "A" & vbCrLf & "v2" & vbTab & "B" & vbCrLf & "v3" & vbTab & vbCrLf, table)
    End Sub

    ''' <summary>
    ''' Cancel (Button60) while the grouping waits for its first column. Were the wait not released,
    ''' the next ticks choose a column so that the test ends, and fails.
    ''' </summary>
    <Fact>
    Public Sub AnnulerLeChoixDesColonnesNeLanceAucunRegroupement()
        FichierRegroupement = Path.Combine(Dossier, "regroupement.txt")
        File.WriteAllText(FichierRegroupement, "Code" & vbTab & "Groupe" & vbCrLf & "A" & vbTab & "1" & vbCrLf)
        YaRegroupement = False
        Fform1.RadioButton19.Checked = True
        Dim annule As Boolean = False
        Dim minuterie As New Timer With {.Interval = 100}
        AddHandler minuterie.Tick, Sub()
                                       If annule Then Fform1.ListBox4.SetSelected(0, True) : ControleBouton7 = 1 : Exit Sub
                                       annule = True
                                       Outils.Clic("Button60")
                                   End Sub
        minuterie.Start()
        AgregerPolys.LireDonneesAgregation()
        minuterie.Stop()

        Assert.True(annule)
        Assert.False(YaRegroupement)
    End Sub

    ''' <summary>
    ''' Button47 with Douglas-Peucker, applied to the other layers too (CheckBox11); the reports
    ''' (Form2) are closed as the user closes them.
    ''' </summary>
    Private Sub GeneraliserAussiLesAutresCalques()
        FichierAIDigit = Path.Combine(Dossier, "projet.AI")
        CouleursCalquesDefinir() ' comme au chargement de Form1
        Fform1.RadioButton34.Checked = True
        Fform1.CheckBox9.Checked = False
        Fform1.CheckBox11.Checked = True
        Dim minuterie As New Timer With {.Interval = 200}
        AddHandler minuterie.Tick, Sub()
                                       For Each rapport In Application.OpenForms.OfType(Of Form2)().ToList()
                                           rapport.Hide()
                                       Next
                                   End Sub
        minuterie.Start()
        Outils.Clic("Button47")
        minuterie.Stop()
    End Sub

    ''' <summary>
    ''' Generalising a surface's ring: the point DP drops goes, even if an earlier run on another layer
    ''' had it as a first vertex, and the first and last vertices stay once, in the new layer
    ''' and in the one made for the other surface layer (CheckBox11).
    ''' </summary>
    <Fact>
    Public Sub LaGeneralisationGardeUneFoisLePremierEtLeDernierSommet()
        Dim anneau() As Single = {0, 0, 5, 0.01, 10, 0, 10, 10, 0, 10}
        Dessin.Calques(Couche("Zone.S", Element("A-1", anneau)), Couche("Parcelles.S", Element("P-1", anneau)))
        Fform1.RadioButton29.Checked = True
        Fform1.NumericUpDown3.Value = 1
        YaIterationGeneralisation = False
        PointsPremiersPolygones.Add(New PointF(5, 0.01)) ' premier sommet d'un calque généralisé avant
        GeneraliserAussiLesAutresCalques()

        Dim attendu = {New PointF(0, 0), New PointF(10, 0), New PointF(10, 10), New PointF(0, 10)}
        Assert.Equal({"Zone.S", "Parcelles.S", "Zone Gen[F=1].S", "Parcelles Gen[F=1]_R.S"}, Fform1.ListBox1.Items.Cast(Of String)())
        For Each generalise In {TabCalques(2), TabCalques(3)}
            Assert.Equal(4L, generalise.FondPolygone(1).nPointsPoly)
            Assert.Equal(attendu, generalise.FondPolygone(1).Coord.Skip(1))
        Next
    End Sub

    ''' <summary>
    ''' Button35 traces the outline of adjoining surfaces. B, traced the other way round, shares
    ''' A's right side and C its left side; C, drawn right after A, begins on the side they share.
    ''' </summary>
    <Fact>
    Public Sub LAgregationSuitLeContourDesSurfacesJointives()
        Dim a As Polygone = Element("A", 0, 0, 10, 0, 10, 10, 0, 10)
        Dim b As Polygone = Element("B", 10, 0, 10, 10, 20, 10, 20, 0)
        Dim c As Polygone = Element("C", 0, 0, 0, 10, -10, 10, -10, 0)
        FichierAIDigit = Path.Combine(Dossier, "projet.AI")
        YaRegroupement = False
        Dim agreger = Sub(surfaces As Polygone(), contour As Single())
                          Dessin.Calques(Couche("Zones.S", surfaces))
                          CouleursCalquesDefinir()
                          Outils.Clic("Button35")
                          Assert.Equal(1L, TabCalques(1).nPolygones)
                          With TabCalques(1).FondPolygone(1)
                              Assert.Equal(Dessin.Element(False, contour).Coord.Skip(1), .Coord.Skip(1).Take(CInt(.nPointsPoly)))
                          End With
                      End Sub
        agreger({a, b, c}, {10, 0, 0, 0, -10, 0, -10, 10, 0, 10, 10, 10, 20, 10, 20, 0})
        agreger({a, c}, {10, 0, 0, 0, -10, 0, -10, 10, 0, 10, 10, 10})
    End Sub

    ''' <summary>
    ''' A series of two generalisations (RadioButton30) that also makes the other surface layer's
    ''' (CheckBox11): each step's report and the closing table count the generalised layer of
    ''' that step, not the other layer's.
    ''' </summary>
    <Fact>
    Public Sub LaSerieRapporteLeCalqueGeneraliseDeChaqueEtape()
        Dessin.Calques(Couche("Zone.S", Element("A-1", 0, 0, 5, 0.15, 10, 0, 10, 10, 0, 10)),
                       Couche("Parcelles.S", Element("P-1", 20, 0, 30, 0, 30, 10, 25, 10, 22, 10, 20, 10)))
        Fform1.RadioButton30.Checked = True
        Fform1.NumericUpDown4.Value = 1
        Fform1.NumericUpDown5.Value = 2
        Fform1.NumericUpDown6.Value = 1
        GeneraliserAussiLesAutresCalques()
        Fform1.RadioButton29.Checked = True

        Dim texte As String = Global.Lanlero.My.MyProject.Forms.Form2.RichTextBox1.Text.Replace(vbCr, "")
        For etape = 1 To 2
            Dim generalise As Calque = TabCalques(2 * etape)
            Assert.Equal("Zone Gen[" & etape & "] DP[F=" & etape & "].S", generalise.NomCalque)
            Dim n As String = FN_CompterElementsCalques(generalise).ToString
            Assert.Contains(RechercheResource("T0272") & generalise.NomCalque & vbLf & RechercheResource("T0274") & n & vbLf, texte)
            Assert.Contains(vbLf & etape.ToString.PadLeft(7) & etape.ToString.PadLeft(8) & "5".PadLeft(8) & n.PadLeft(10), texte)
        Next
    End Sub
End Class
