''' <summary>
''' The digitising and editing tools of the main form: the handlers of PanelBoutons and Button51,
''' and the members that PictureBox1's mouse handlers call for each mode.
''' </summary>
Public Class Outils
    Public Sub New()
        Preparer()
        ImageBitmap = Nothing ' DessinerFond ne dessine rien
        ' A unique temporary .AI for each instance, so saves made by the tools don't mix between
        ' tests.
        FichierAIDigit = Path.Combine(Path.GetTempPath(), "lanlero-outils-" & Guid.NewGuid().ToString("N") & ".AI")
        ' At 1, mouse and drawing coordinates coincide. Tests that set 2 give mouse positions
        ' twice the drawing ones, e.g. (80, 40) for (40, 20).
        FacteurGrossissement = 1
        Fform1.NumericUpDown2.Value = 3
    End Sub

    ''' <summary>Calls Form1's handler methode, as its event would, with the arguments e.</summary>
    Friend Shared Sub Appeler(methode As String, e As EventArgs)
        ' The handlers are private instance methods, reached by reflection with Fform1 as sender.
        ' A wrong name makes GetMethod return Nothing and the call fail, and an exception inside a
        ' handler arrives wrapped in TargetInvocationException.
        GetType(Form1).GetMethod(methode, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Fform1, {Fform1, e})
    End Sub

    Friend Shared Sub Clic(bouton As String)
        ' Relies on each handler being named after its control followed by "_Click".
        Appeler(bouton & "_Click", EventArgs.Empty)
    End Sub

    ''' <summary>GroupBox3 attend la saisie : iden est tapé et validé pendant l'attente.</summary>
    Friend Shared Sub RepondreIdentifiant(iden As String)
        ' A Windows Forms timer ticks only while messages are pumped, so one started before the
        ' click fires once the handler is waiting. Stopping it in the first tick keeps the
        ' identifier from being entered twice.
        Dim Valider As New Timer With {.Interval = 1}
        AddHandler Valider.Tick, Sub()
                                     Valider.Stop()
                                     Fform1.TextBox2.Text = iden
                                     Operations.ErreurIdenControlesCreation()
                                 End Sub
        Valider.Start()
    End Sub

    ''' <summary>
    ''' Coord(0) is skipped and only nPointsPoly entries are taken, since the array can hold more
    ''' slots than vertices.
    ''' </summary>
    Private Shared Function Sommets(k As Long, i As Long) As PointF()
        With TabCalques(k).FondPolygone(i)
            Return .Coord.Skip(1).Take(CInt(.nPointsPoly)).ToArray()
        End With
    End Function

    ''' <summary>
    ''' Consecutive pairs become points, so Pts(10, 10, 30, 10) gives (10, 10) and (30, 10); an odd
    ''' last value is dropped by the integer division.
    ''' </summary>
    Private Shared Function Pts(ParamArray xy As Single()) As PointF()
        Return Enumerable.Range(0, xy.Length \ 2).Select(Function(n) New PointF(xy(2 * n), xy(2 * n + 1))).ToArray()
    End Function

    <Fact>
    Public Sub UnNouvelElementVideSAjouteAuCalqueEtLeTraceRepartDeZero()
        Dessin.Calques(Couche("Lacs.S", Dessin.Element(False, 10, 10, 30, 10, 30, 30)))
        ' Given non-zero values beforehand so that the assertions show BtnNewDigit resetting them.
        PtAnte = New PointF(20, 20)
        ReDim ListeCopieSegment(2)
        Clic("BtnNewDigit")
        Assert.Equal(2, TabCalques(0).nPolygones)
        Assert.Equal(0, TabCalques(0).FondPolygone(2).nPointsPoly)
        Assert.True(YaNouveauPolygone)
        Assert.Equal(0.0F, PtAnte.X)
        Assert.Equal(0, UBound(ListeCopieSegment))
    End Sub

    <Fact>
    Public Sub TerminerUnTraceTropCourtLeRetireEtRendLesPanneaux()
        Dessin.Calques(Couche("Routes.L", Dessin.Element(False, 10, 10, 30, 30)))
        ' BtnNewDigit adds an empty second element. With at most one clicked vertex it is too
        ' short, so stopping removes it and leaves the original line.
        Clic("BtnNewDigit")
        ' Le premier clic du tracé cache les panneaux des calques et des options.
        Appeler("PictureBox1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
        Assert.False(Montre(Fform1.GroupBox4))
        Clic("BtnStopDigit")
        Assert.Equal(1, TabCalques(0).nPolygones)
        Assert.False(YaNouveauPolygone)
        Assert.True(Montre(Fform1.GroupBox4) And Montre(Fform1.GroupBox5))
        ' Deux sommets et le clic de fermeture sur le premier : sous les trois sommets d'une surface.
        Dessin.Calques(Couche("Lacs.S", Dessin.Element(False, 10, 10, 30, 10, 10, 10)))
        Clic("BtnStopDigit")
        Assert.Equal(0, TabCalques(0).nPolygones)
    End Sub

    <Fact>
    Public Sub TerminerUneSurfaceLaisseSonAnneauOuvertEtLuiDonneLIdentifiantSaisi()
        ' Trois sommets et le clic de fermeture sur le premier.
        Dessin.Calques(Couche("Lacs.S", Dessin.Element(False, 10, 10, 30, 10, 30, 30, 10, 10)))
        ' There is no BtnNewDigit here, so the last element is marked as the one being traced.
        YaNouveauPolygone = True
        ' Queued before the click, so the identifier is entered while BtnStopDigit waits for it.
        RepondreIdentifiant("LAC1")
        Clic("BtnStopDigit")
        ' The closing click on (10, 10) is not stored, which leaves three vertices.
        Assert.Equal(Pts(10, 10, 30, 10, 30, 30), Sommets(0, 1))
        Assert.Equal("LAC1", TabCalques(0).FondPolygone(1).Iden)
    End Sub

    <Fact>
    Public Sub ChaqueOutilPrendSonModeEtArreteLesAutres()
        Dessin.Calques(Couche("Lacs.S", Dessin.Element(False, 10, 10, 30, 10, 30, 30)))
        Clic("BtnMovePt")
        ' The active tool shows 1 and a red caption; choosing another tool sets the first back to
        ' 0 and light blue.
        Assert.Equal(1, YaModifierPoint)
        Assert.Equal(Color.Red, Fform1.BtnMovePt.ForeColor)
        Clic("BtnRemElem")
        Assert.Equal(0, YaModifierPoint)
        Assert.Equal(1, YaRetirerElement)
        Assert.Equal(Color.LightBlue, Fform1.BtnMovePt.ForeColor)
        Assert.Equal(Color.Red, Fform1.BtnRemElem.ForeColor)
    End Sub

    ''' <summary>Two squares side by side; their common side runs from (30, 10) to (30, 30).</summary>
    Private Shared Sub DeuxCarres()
        ' The second square starts at (30, 30) and goes to (30, 10), running the common side in
        ' the opposite direction to the first.
        Dessin.Calques(Couche("Zones.S", Dessin.Element(False, 10, 10, 30, 10, 30, 30, 10, 30),
                                   Dessin.Element(False, 30, 30, 30, 10, 50, 10, 50, 30)))
    End Sub

    <Fact>
    Public Sub DeplacerUnSommetDeplaceAussiLaFrontiereCommune()
        DeuxCarres()
        ' Pt_a_Deplacer is the vertex's old position and PtEnregistre its new one; both squares
        ' hold (30, 10), so both change.
        Pt_a_Deplacer = New PointF(30, 10)
        PtEnregistre = New PointF(32, 8)
        DeplacerPointDansFond()
        Assert.Equal(Pts(10, 10, 32, 8, 30, 30, 10, 30), Sommets(0, 1))
        Assert.Equal(Pts(30, 30, 32, 8, 50, 10, 50, 30), Sommets(0, 2))
    End Sub

    <Fact>
    Public Sub AjouterUnSommetLInsereDansLeSegmentDesDeuxElements()
        DeuxCarres()
        Pt_Pour_Ajouter1 = New PointF(30, 10)
        Pt_Pour_Ajouter2 = New PointF(30, 30)
        ' (31, 20) goes between (30, 10) and (30, 30) in the first square, and between (30, 30)
        ' and (30, 10) in the second, whichever way each runs the side.
        PtEnregistre = New PointF(31, 20)
        AjouterPointDansFond()
        Assert.Equal(Pts(10, 10, 30, 10, 31, 20, 30, 30, 10, 30), Sommets(0, 1))
        Assert.Equal(Pts(30, 30, 31, 20, 30, 10, 50, 10, 50, 30), Sommets(0, 2))
        ' Le côté qui referme l'anneau ouvert du second carré, du dernier sommet au premier.
        Pt_Pour_Ajouter1 = New PointF(30, 30)
        Pt_Pour_Ajouter2 = New PointF(50, 30)
        PtEnregistre = New PointF(40, 32)
        ' The side from (50, 30) back to (30, 30) has no stored closing vertex, so the new point
        ' is appended after (50, 30).
        AjouterPointDansFond()
        Assert.Equal(Pts(30, 30, 31, 20, 30, 10, 50, 10, 50, 30, 40, 32), Sommets(0, 2))
    End Sub

    <Fact>
    Public Sub SupprimerLePremierSommetDUneSurfaceLaisseSonAnneauOuvert()
        DeuxCarres()
        Pt_a_Supprimer = New PointF(10, 10)
        SupprimerPointDansFond()
        ' The second square has no (10, 10), so it keeps its four vertices.
        Assert.Equal(Pts(30, 10, 30, 30, 10, 30), Sommets(0, 1))
        Assert.Equal(4, TabCalques(0).FondPolygone(2).nPointsPoly)
    End Sub

    <Fact>
    Public Sub RetirerUnElementPrendLaSurfaceSousLeClic()
        DeuxCarres()
        FacteurGrossissement = 2
        PtEnCours = New PointF(80, 40) ' (40, 20) : au milieu du second carré, loin de ses sommets
        ' The element is only marked Inactif, in TabCalques and CalqueEnCours alike; the first
        ' square stays active.
        SupprimerElement(0)
        Assert.True(TabCalques(0).FondPolygone(2).Inactif)
        Assert.False(TabCalques(0).FondPolygone(1).Inactif)
        Assert.True(CalqueEnCours.FondPolygone(2).Inactif)
    End Sub

    <Fact>
    Public Sub ChangerLIdentifiantDeLaLigneSousLeClic()
        Dessin.Calques(Couche("Routes.L", Dessin.Element(False, 10, 10, 50, 10), Dessin.Element(False, 10, 40, 50, 40)))
        TabCalques(0).FondPolygone(2).Iden = "RN6"
        ' (30, 42) is 2 from the second line at y = 40 and 32 from the first, so the second line
        ' is chosen.
        AfficherIdentifiantAModifier(0, New PointF(30, 42))
        Assert.Equal(2, NumElementChangeIden)
        Assert.Equal("RN6", Fform1.TextBox3.Text)
        Assert.InRange(Fform1.GroupBox8.Right, 0, 255) ' dans GroupBox1, large de 255
        Fform1.TextBox3.Text = "RN7"
        ErreurIdenControlesModification()
        Assert.Equal("RN7", TabCalques(0).FondPolygone(2).Iden)
        ' Only the chosen element takes the new identifier.
        Assert.Equal("E", TabCalques(0).FondPolygone(1).Iden)
    End Sub

    <Fact>
    Public Sub CopierUnArcPrendLesSommetsDansLeSensDuDeuxiemeClic()
        Dessin.Calques(Couche("Zones.S", Dessin.Element(False, 10, 10, 30, 10, 30, 30, 10, 30), Dessin.Element(False, 5, 10, 10, 10)))
        FacteurGrossissement = 2
        ' début (10, 10), sens (10, 30), fin (30, 30), cliqués à un pixel près
        ListeCopieSegment = {New PointF(0, 0), New PointF(21, 19), New PointF(19, 61), New PointF(61, 61)}
        RechercheSequencePoints()
        ' Appended to the second element after its own (10, 10), which is not repeated.
        Assert.Equal(Pts(5, 10, 10, 10, 10, 30, 30, 30), Sommets(0, 2))
        ' PtAnte is the end vertex (30, 30), doubled at factor 2.
        Assert.Equal(New PointF(60, 60), PtAnte)
        Assert.Equal(0, UBound(ListeCopieSegment))
    End Sub

    <Fact>
    Public Sub AlignerMetLesSommetsDuLassoSurUneDroite()
        Dessin.Calques(Couche("Routes.L", Dessin.Element(False, 10, 10, 20, 12, 30, 12, 40, 10, 60, 30)))
        ZoneAlignerPointsListe.Clear()
        ' The lasso spans x 5 to 45 and y 5 to 15, enclosing the first four vertices but not (60,
        ' 30).
        ZoneAlignerPointsListe.AddRange(Pts(5, 5, 45, 5, 45, 15, 5, 15, 5, 5))
        AlignerPoints()
        Dim s As PointF() = Sommets(0, 1)
        For n = 0 To 3
            ' The enclosed y values 10, 12, 12 and 10 come to 11, their mean, while x stays
            ' unchanged.
            Assert.Equal(11.0, s(n).Y, 3)
            Assert.Equal(10.0 * (n + 1), s(n).X, 3)
        Next
        Assert.Equal(New PointF(60, 30), s(4))
        ' YaUndo shows that a snapshot was kept for undo.
        Assert.True(YaUndo)
    End Sub

    <Fact>
    Public Sub RechercherCompteSelonChacunDesQuatreModes()
        Dim Retire As Polygone = Dessin.Element(True, 5, 5)
        Retire.Iden = "PARIS"
        Dessin.Calques(Couche("Villes.P", Dessin.Element(False, 10, 10), Dessin.Element(False, 20, 10), Dessin.Element(False, 30, 10), Dessin.Element(False, 40, 10), Retire))
        Dim Idens As String() = {"PARIS", "PARIS2", "VPARIS", "LYON"}
        For n = 0 To 3
            TabCalques(0).FondPolygone(n + 1).Iden = Idens(n)
        Next
        ' Typed in lower case and matched against upper-case identifiers.
        Fform1.TextBox4.Text = "paris"
        Dim Compte As New List(Of String)
        For Each Mode In {Fform1.RadioButton10, Fform1.RadioButton11, Fform1.RadioButton12, Fform1.RadioButton15}
            Mode.Checked = True
            SelectionSurIdentifiant()
            Compte.Add(Fform1.Label16.Text.Split(" "c).Last())
        Next
        ' Four elements contain PARIS, counting the inactive one, yet no count exceeds 3, so the
        ' inactive element is never counted.
        Assert.Equal({"1", "2", "3", "2"}, Compte)
    End Sub

    <Fact>
    Public Sub AnnulerLeDernierPointRevientAuSommetPrecedent()
        Dessin.Calques(Couche("Routes.L", Dessin.Element(False, 10, 10, 20, 10, 30, 20)))
        FacteurGrossissement = 2
        ' Removes (30, 20); PtAnte goes to (20, 10), doubled at factor 2.
        Clic("Button51")
        Assert.Equal(Pts(10, 10, 20, 10), Sommets(0, 1))
        Assert.Equal(New PointF(40, 20), PtAnte)
    End Sub

    ''' <summary>
    ''' Whether the control itself is shown, its form being closed in the tests: out of its parent,
    ''' Visible reads the control's own state.
    ''' </summary>
    Friend Shared Function Montre(c As Control) As Boolean
        Dim parent As Control = c.Parent
        c.Parent = Nothing
        Montre = c.Visible
        ' The parent is put back so that later assertions see the form unchanged.
        c.Parent = parent
    End Function

    <Fact>
    Public Sub UnPointPlaceNeLaissePasLAnnulationDuDernierPoint()
        Dessin.Calques(Couche("Villes.P"))
        RepondreIdentifiant("PARIS")
        Clic("BtnNewDigit")
        ' A click on a point layer places the point and takes the identifier queued above.
        Appeler("PictureBox1_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 40, 20, 0))
        Assert.Equal(Pts(40, 20), Sommets(0, 1))
        Assert.Equal("PARIS", TabCalques(0).FondPolygone(1).Iden)
        ' Hidden, since a placed point leaves no last point to undo.
        Assert.False(Montre(Fform1.Button51))
    End Sub

    ''' <summary>
    ''' A move stores its own position in the continuous trace, and leaves PtEnregistre, the vertex
    ''' that a click (MouseDown, whose DoEvents lets moves through) has captured, as it is.
    ''' </summary>
    <Fact>
    Public Sub LeTraceContinuGardeLaPositionCouranteSansToucherAuSommetCapture()
        Dessin.Calques(Couche("Zones.S", Dessin.Element(False, 10, 10)))
        YaNouveauPolygone = True
        YaContinue = True
        ReDim VectorisationContinue(10)
        nPointsContinue = 0
        Fform1.NumericUpDown7.Value = 1
        FacteurGrossissement = 2
        PtEnregistre = New PointF(10, 10)
        ' At factor 2 the move at (40, 20) is stored as (20, 10), after the existing (10, 10).
        Appeler("PictureBox1_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 40, 20, 0))
        Assert.Equal(Pts(10, 10, 20, 10), Sommets(0, 1))
        Assert.Equal(New PointF(10, 10), PtEnregistre)
    End Sub
End Class
