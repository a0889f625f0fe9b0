Partial Module GestionAffichage
    '**************************************************************************
    '**************************************************************************
    Public Sub MarquerPoint(pt As PointF, couleur As String)
        ''Marque transitoire d'un point sur PictureBox1 (pt en coordonnées écran, déjà au zoom)
        Dim Pinceau As SolidBrush = PinceauBleu
        Select Case couleur
            Case "rouge" : Pinceau = PinceauRouge
            Case "vert" : Pinceau = PinceauVert
            Case "violet" : Pinceau = PinceauViolet
        End Select
        Using Graphics1 As Graphics = Fform1.PictureBox1.CreateGraphics()
            TracerMarque(Graphics1, Pinceau, pt)
        End Using
    End Sub
    '**************************************************************************
    Private Sub TracerMarque(g As Graphics, Pinceau As Brush, pt As PointF)
        ''Petit carré plein de 6 pixels centré sur pt
        g.FillRectangle(Pinceau, pt.X - 3, pt.Y - 3, 6, 6)
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub DessinerCalque(numCalque As Long, g As Graphics)
        ''Dessine le calque numCalque dans g, au zoom, sans les éléments retirés (Inactif)
        Dim TypeCalque As String = FN_TypeCalqueSelectionne(numCalque)
        Dim Plume As New Pen(TabCalquesCouleur(numCalque), 2)
        Dim Pinceau As New SolidBrush(TabCalquesCouleur(numCalque))
        Dim Remplissage As New SolidBrush(Fform1.ColorDialog1.Color)
        Dim Marques As Boolean = Fform1.CheckBox4.Checked
        ''Couleur neutre, sans remplissage, pour les calques non sélectionnés
        Dim Neutre As Boolean = Fform1.CheckBox7.Checked And numCalque <> FN_NumCalqueSelectionne()
        If Neutre Then
            Plume = PlumeNeutre
            Pinceau = PinceauNeutre
            Marques = Fform1.CheckBox8.Checked
        End If
        For i As Long = 1 To TabCalques(numCalque).nPolygones
            With TabCalques(numCalque).FondPolygone(i)
                If .Inactif Or .nPointsPoly < 1 Then Continue For
                Dim Points(.nPointsPoly - 1) As PointF
                ' As New starts each element at (0, 0); a bare Dim in a loop keeps the last sum.
                Dim Centre As New PointF(0, 0)
                For n As Long = 1 To .nPointsPoly
                    Points(n - 1) = New PointF(.Coord(n).X * FacteurGrossissement, .Coord(n).Y * FacteurGrossissement)
                    Centre.X += Points(n - 1).X / .nPointsPoly
                    Centre.Y += Points(n - 1).Y / .nPointsPoly
                Next
                If TypeCalque = ".P" Then
                    ''Symbole : un disque par point, l'identifiant à sa droite
                    For Each pt As PointF In Points
                        g.FillEllipse(Pinceau, pt.X - 4, pt.Y - 4, 8, 8)
                    Next
                    Centre.X += 5
                Else
                    If TypeCalque = ".S" And Not Neutre And .nPointsPoly >= 3 Then g.FillPolygon(Remplissage, Points)
                    If .nPointsPoly >= 2 Then
                        If TypeCalque = ".S" Then
                            g.DrawPolygon(Plume, Points)
                        Else
                            g.DrawLines(Plume, Points)
                        End If
                    End If
                    If Marques Then
                        For Each pt As PointF In Points
                            TracerMarque(g, Pinceau, pt)
                        Next
                    End If
                End If
                ''Identifiant au centre des points de l'élément
                If Fform1.CheckBox1.Checked Then g.DrawString(.Iden, Fform1.Font, Pinceau, Centre)
            End With
        Next
    End Sub
    '**************************************************************************
    '**************************************************************************
    Public Sub AfficherPointsGeoRef()
        ' Only Dialog1 loads points, so this exit also keeps Dialog1's own construction (its
        ' RadioButton1 is checked there) from reaching the Dialog1 instance being created.
        If nGeoRefCoord = 0 Then Exit Sub
        ''Couleurs des étiquettes : celles du bouton coché de Dialog1
        Dim Bouton As RadioButton = Dialog1.RadioButton1
        For Each b As RadioButton In {Dialog1.RadioButton2, Dialog1.RadioButton3, Dialog1.RadioButton4, Dialog1.RadioButton5, Dialog1.RadioButton6, Dialog1.RadioButton7}
            If b.Checked Then Bouton = b
        Next
        Dim Fond As New SolidBrush(Bouton.BackColor)
        Dim Texte As New SolidBrush(Bouton.ForeColor)
        ''Raffiche le Bitmap (efface les points désactivés), puis trace par-dessus
        Fform1.PictureBox1.Refresh()
        Using Graphics1 As Graphics = Fform1.PictureBox1.CreateGraphics()
            For i As Long = 1 To nGeoRefCoord
                ' A point turned off by Ctrl-click has both coordinates below -1000.
                If GeoRefCoord(1, i) < -1000 And GeoRefCoord(2, i) < -1000 Then Continue For
                Dim pt As New PointF(GeoRefCoord(1, i) * FacteurGrossissement, GeoRefCoord(2, i) * FacteurGrossissement)
                TracerMarque(Graphics1, PinceauRouge, pt)
                Dim Taille As SizeF = Graphics1.MeasureString(GeoRefIden(i), Fform1.Font)
                Graphics1.FillRectangle(Fond, pt.X + 4, pt.Y + 4, Taille.Width, Taille.Height)
                Graphics1.DrawString(GeoRefIden(i), Fform1.Font, Texte, pt.X + 4, pt.Y + 4)
            Next
        End Using
    End Sub
    '**************************************************************************
    '**************************************************************************
    ''' <summary>
    ''' The nearest active vertex of layer numCalque within the click tolerance (NumericUpDown2,
    ''' in image pixels) of pt, a screen point divided by the zoom. Sommet is set only when one is
    ''' found. No layer selected (-1) finds nothing.
    ''' </summary>
    Private Function ChercherSommet(numCalque As Long, pt As PointF, ByRef Sommet As PointF) As Boolean
        If numCalque < 0 Then Return False
        Dim Tolerance As Double = Fform1.NumericUpDown2.Value
        Dim x As Double = pt.X / FacteurGrossissement
        Dim y As Double = pt.Y / FacteurGrossissement
        Dim DistanceMin As Double = Double.MaxValue
        For i As Long = 1 To TabCalques(numCalque).nPolygones
            With TabCalques(numCalque).FondPolygone(i)
                If .Inactif Then Continue For
                For n As Long = 1 To .nPointsPoly
                    Dim Distance As Double = Math.Sqrt((.Coord(n).X - x) ^ 2 + (.Coord(n).Y - y) ^ 2)
                    If Distance <= Tolerance And Distance < DistanceMin Then
                        DistanceMin = Distance
                        Sommet = .Coord(n)
                    End If
                Next
            End With
        Next
        Return DistanceMin <= Tolerance
    End Function
    '**************************************************************************
    Public Function CapturerPointDansFond(pt As PointF) As Boolean
        ''Sommet du calque sélectionné sous le clic : PtEnregistre prend ses coordonnées exactes
        CapturerPointDansFond = ChercherSommet(FN_NumCalqueSelectionne(), pt, PtEnregistre)
        If CapturerPointDansFond Then JouerSon("PointTrouve")
    End Function
    '**************************************************************************
    Public Function RepererPointDansFond() As Boolean
        ''Sommet du calque sélectionné sous la souris (PtEnCours), sans toucher à PtEnregistre
        Dim Sommet As PointF
        Return ChercherSommet(FN_NumCalqueSelectionne(), PtEnCours, Sommet)
    End Function
    '**************************************************************************
    Public Sub CapturerPoint(numCalque As Long, ByRef yaPoint As Boolean)
        ''Sommet du calque numCalque sous PtEnCours : PtEnregistre prend ses coordonnées exactes
        yaPoint = ChercherSommet(numCalque, PtEnCours, PtEnregistre)
    End Sub
End Module
