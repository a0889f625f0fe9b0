''' <summary>
''' The main window's zoom and the georeferencing dialog's entry of a point, through their
''' handlers; the program's folder, as the image dialog opens it.
''' </summary>
Public Class FenetrePrincipale
    Public Sub New()
        Preparer()
        nGeoRefCoord = 0
    End Sub

    ''' <summary>
    ''' Une image de 2000 x 1600 au facteur donné, la vue défilée jusqu'en (x, y). Les barres de
    ''' Panel1 ne suivent son contenu qu'une fois sa poignée créée.
    ''' </summary>
    Private Shared Sub Image(facteur As Double, x As Integer, y As Integer)
        FacteurGrossissement = facteur
        ImageBitmap = New Bitmap(2000, 1600)
        Dessin.Calques(Couche("Routes.L"))
        Dim Poignee As IntPtr = Fform1.Panel1.Handle
        AfficherBitmap(False)
        Fform1.Panel1.HorizontalScroll.Value = x
        Fform1.Panel1.VerticalScroll.Value = y
    End Sub

    ''' <summary>Le point de l'image au centre de la vue, en pixels de l'image.</summary>
    Private Shared Function Centre() As PointF
        With Fform1.Panel1
            Return New PointF((.HorizontalScroll.Value + .ClientSize.Width / 2) / FacteurGrossissement, (.VerticalScroll.Value + .ClientSize.Height / 2) / FacteurGrossissement)
        End With
    End Function

    <Fact>
    Public Sub ReculerDepuisUnFacteurFractionnairePasseJusteSousUn()
        Image(1.2, 0, 0)
        Outils.Clic("BtnZoomOut")
        Assert.Equal(0.9, FacteurGrossissement, 6)
    End Sub

    <Fact>
    Public Sub LeZoomGardeLeCentreDeLaVue()
        Image(1, 300, 200)
        Dim Avant As PointF = Centre()
        Outils.Clic("BtnZoomIn")
        Assert.Equal(1.2, FacteurGrossissement, 6)
        Assert.Equal(Avant.X, Centre().X, 0)
        Assert.Equal(Avant.Y, Centre().Y, 0)
        ' Près du bord gauche, la barre horizontale s'arrête à 0 et la verticale suit le centre.
        Image(2, 100, 900)
        Avant = Centre()
        Outils.Clic("BtnZoomOut")
        Assert.Equal(0, Fform1.Panel1.HorizontalScroll.Value)
        Assert.Equal(Avant.Y, Centre().Y, 0)
    End Sub

    <Fact>
    Public Sub LeDossierDuProgrammeEstUnDossierDeSonChemin()
        Dim Dossier As String = Divers.AppPath()
        Assert.True(Directory.Exists(Dossier))
        Assert.EndsWith(Path.DirectorySeparatorChar, Dossier)
        Assert.StartsWith(Dossier, GetType(Form1).Assembly.Location)
    End Sub

    <Fact>
    Public Sub UneCoordonneeQuiNEstPasUnNombreNEstPasEnregistree()
        Dim Dialogue As Dialog1 = Global.Lanlero.My.MyProject.Forms.Dialog1
        FichierPermGeoRef = Path.Combine(Path.GetTempPath(), "lanlero-coordonnee.GeoRef")
        TexteGeoReferencement = ""
        Dialogue.Label1.Text = "IDEN = PARIS"
        Dialogue.TextBox1.Text = "2x"
        Dialogue.TextBox2.Text = "48.85"
        GetType(Dialog1).GetMethod("Valider_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Dialogue, {Nothing, EventArgs.Empty})
        Assert.DoesNotContain("PARIS", TexteGeoReferencement)
        Assert.Equal("XGéo", Dialogue.TextBox1.Text)
    End Sub
End Class
