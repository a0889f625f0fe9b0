''' <summary>
''' Drawing a layer (DessinerCalque) and finding the vertex under the mouse
''' (CapturerPointDansFond), as DessinerFond and PictureBox1_MouseDown use them.
''' </summary>
Public Class Dessin
    Public Sub New()
        Preparer()
    End Sub

    ''' <summary>One element of points (x1, y1, x2, y2, ...), in image pixels.</summary>
    Friend Shared Function Element(inactif As Boolean, ParamArray xy As Single()) As Polygone
        Dim p As New Polygone With {.Iden = "E", .Inactif = inactif, .nPointsPoly = xy.Length \ 2}
        ReDim p.Coord(p.nPointsPoly)
        For n = 1 To p.nPointsPoly
            p.Coord(n) = New PointF(xy(2 * n - 2), xy(2 * n - 1))
        Next
        Return p
    End Function

    ''' <summary>Puts the layers into TabCalques and the two lists, the first one selected.</summary>
    Friend Shared Sub Calques(ParamArray liste As Calque())
        Fform1.ListBox1.Items.Clear()
        Fform1.CheckedListBox2.Items.Clear()
        nCalques = liste.Length
        TabCalques = liste
        ReDim TabCalquesCheck(nCalques - 1)
        ReDim TabCalquesCouleur(nCalques - 1)
        For k = 0 To nCalques - 1
            TabCalquesCouleur(k) = Color.Red
            Fform1.ListBox1.Items.Add(liste(k).NomCalque)
            Fform1.CheckedListBox2.Items.Add(liste(k).NomCalque)
        Next
        Fform1.ListBox1.SelectedIndex = 0
        Fform1.CheckBox1.Checked = False
    End Sub

    ''' <summary>Draws layer k into a new transparent 200 x 100 bitmap.</summary>
    Private Shared Function Dessiner(k As Long) As Bitmap
        Dim b As New Bitmap(200, 100)
        Using g As Graphics = Graphics.FromImage(b)
            DessinerCalque(k, g)
        End Using
        Return b
    End Function

    <Fact>
    Public Sub UneSurfaceSeRemplitAuZoomSansLElementRetire()
        Calques(Couche("Lacs.S", Element(False, 10, 10, 30, 10, 30, 30, 10, 30), Element(True, 50, 10, 70, 10, 70, 30, 50, 30)))
        FacteurGrossissement = 2
        Fform1.ColorDialog1.Color = Color.LightSlateGray
        Dim b As Bitmap = Dessiner(0)
        ' (40, 40) lies inside the active square only at zoom 2; (120, 40) inside the removed one.
        Assert.Equal(Color.LightSlateGray.ToArgb(), b.GetPixel(40, 40).ToArgb())
        Assert.Equal(0, b.GetPixel(120, 40).A)
    End Sub

    <Fact>
    Public Sub UnCalqueNonSelectionneSeTraceEnCouleurNeutreSansRemplissage()
        Calques(Couche("Routes.L"), Couche("Lacs.S", Element(False, 10, 10, 30, 10, 30, 30, 10, 30)))
        FacteurGrossissement = 2
        Fform1.CheckBox7.Checked = True
        ' The neutral brush and pen, as Button49 sets them from ColorDialog2.
        PinceauNeutre.Color = Color.Blue
        PlumeNeutre.Color = Color.Blue
        Dim b As Bitmap = Dessiner(1)
        PinceauNeutre.Color = Color.Silver
        PlumeNeutre.Color = Color.Silver
        Assert.Equal(Color.Blue.ToArgb(), b.GetPixel(40, 20).ToArgb())
        Assert.Equal(0, b.GetPixel(40, 40).A)
    End Sub

    <Fact>
    Public Sub UneLigneNeSeFermePas()
        Calques(Couche("Routes.L", Element(False, 10, 10, 30, 10, 30, 30)))
        FacteurGrossissement = 1
        Dim b As Bitmap = Dessiner(0)
        Assert.Equal(Color.Red.ToArgb(), b.GetPixel(20, 10).ToArgb())
        ' (20, 20) lies on the closing side (30, 30)-(10, 10), which a line does not have.
        Assert.Equal(0, b.GetPixel(20, 20).A)
    End Sub

    <Fact>
    Public Sub ChaqueIdentifiantSeTraceASonElement()
        Calques(Couche("Villes.P", Element(False, 10, 80), Element(False, 100, 50)))
        FacteurGrossissement = 1
        Fform1.CheckBox1.Checked = True
        Dim b As Bitmap = Dessiner(0)
        Fform1.CheckBox1.Checked = False
        ' The second point's identifier is written just right of its symbol.
        Assert.True(Enumerable.Range(105, 20).Any(Function(x) Enumerable.Range(45, 25).Any(Function(y) b.GetPixel(x, y).A > 0)))
    End Sub

    ''' <summary>
    ''' DessinerFond, as each redraw calls it, lays the layers over the scan translucent (0.4): the
    ''' white scan shows through the fill of a surface.
    ''' </summary>
    <Fact>
    Public Sub LesCalquesSePosentEnTransparenceSurLImage()
        Calques(Couche("Lacs.S", Element(False, 10, 10, 30, 10, 30, 30, 10, 30)))
        FacteurGrossissement = 1
        Fform1.ColorDialog1.Color = Color.LightSlateGray ' (119, 136, 153)
        Fform1.CheckBox2.Checked = True
        ImageBitmap = New Bitmap(50, 50)
        Using g As Graphics = Graphics.FromImage(ImageBitmap)
            g.Clear(Color.White)
        End Using
        DessinerFond()
        Dim p As Color = CType(Fform1.PictureBox1.Image, Bitmap).GetPixel(20, 20)
        ImageBitmap = Nothing
        Assert.InRange(CInt(p.R), 199, 202) ' 0.4 x 119 + 0.6 x 255
        Assert.InRange(CInt(p.B), 213, 216) ' 0.4 x 153 + 0.6 x 255
    End Sub

    <Fact>
    Public Sub UnClicPrendLeSommetActifDansLaToleranceEtPasAuDela()
        ' The removed element has a vertex right under the click; the active one is 2 px away.
        Calques(Couche("Lacs.S", Element(True, 12.25, 20.5), Element(False, 10.25, 20.5, 40, 40)))
        FacteurGrossissement = 2
        Fform1.NumericUpDown2.Value = 3
        PtEnregistre = New PointF(0, 0)
        Assert.True(CapturerPointDansFond(New PointF(2 * 12.25, 2 * 20.5)))
        Assert.Equal(New PointF(10.25, 20.5), PtEnregistre)

        PtEnregistre = New PointF(0, 0)
        Assert.False(CapturerPointDansFond(New PointF(2 * 14.5, 2 * 20.5)))
        Assert.Equal(New PointF(0, 0), PtEnregistre)
    End Sub
End Class
