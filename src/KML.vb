' Exports georeferenced layers to KML. EnregistrerFondKML empties and recreates a KML folder
' beside FichierAIDigit, then walks the layer names in Fform1.ListBox1 and writes one file for
' each name ending in .S, .P or .L. Each file is written by TracerElementKML, which turns every
' vertex into longitude and latitude through CalculerEstimGeoRef and the coefficients in
' X_CoefficientsRegressionPolynomiale and Y_CoefficientsRegressionPolynomiale, so those must be
' fitted before export. The ListBox1 item at position n must be TabCalques(n - 1).
Imports System.IO
Module KML
    Public Sub EnregistrerFondKML()
        Dim nfich As Long = 0
        Dim ext As String
        Dim TexteErreur As Object
        Dim RepAi As String = System.IO.Path.GetDirectoryName(FichierAIDigit)
        Try
            ' The True argument removes earlier exports with the folder; a failure, such as an
            ' absent folder, is ignored.
            Directory.Delete(RepAi & "\KML\", True) 'le deuxième paramètre autorise la suppression du dossier et de tous ses sous-dossiers
        Catch
        End Try
        Try
            ' A failure here is ignored; the StreamWriter below then throws and the outer Catch
            ' reports it.
            Directory.CreateDirectory(RepAi & "\KML\")
        Catch
        End Try
        Dialog1.TextBox3.Text = RepAi & "\KML\"
        Try
            ' n counts every item, skipped ones included, so n - 1 stays the TabCalques index of
            ' the current item.
            Dim n As Long = 0
            For Each item As Object In Fform1.ListBox1.Items
                n = n + 1
                Dim Ligne As String = item
                Ligne = UCase(Ligne)
                ' The markers .S, .P, .L are looked for in the last two characters only, so a dot
                ' inside the name ("ST.PIERRE.L") is not taken for one. ext keeps the letter after
                ' the dot, for example "DEPARTEMENTS.P" gives "P".
                Dim DebutType As Integer = Math.Max(1, Len(Ligne) - 1)
                ' Types are tried in the order S, P, L; Math.Max keeps the InStr start at 1 or
                ' more for a one-character name.
                Dim p As Long = InStr(DebutType, Ligne, ".S")
                If p > 0 Then
                    ext = Mid(Ligne, p + 1)
                Else
                    p = InStr(DebutType, Ligne, ".P")
                    If p > 0 Then
                        ext = Mid(Ligne, p + 1)
                    Else
                        p = InStr(DebutType, Ligne, ".L")
                        If p > 0 Then
                            ext = Mid(Ligne, p + 1)
                        Else
                            Continue For
                        End If
                    End If
                End If
                Dialog1.ListBox1.Items.Add(Ligne)
                ' Cuts the name before its dot, so "DEPARTEMENTS.P" becomes "DEPARTEMENTS",
                ' upper-cased as above.
                Ligne = Mid(Ligne, 1, p - 1)
                Dim NomCalqueKML As String = ""
                Dim CaractereCalque As String
                ' Drops characters Windows refuses in file names, so "NORD/SUD" becomes "NORDSUD".
                ' Two names that then match write the same file, and the later one overwrites it.
                For k As Long = 1 To Len(Ligne)
                    CaractereCalque = Mid(Ligne, k, 1)
                    Select Case CaractereCalque
                        Case "<" : Continue For
                        Case ">" : Continue For
                        Case ":" : Continue For
                        Case "/" : Continue For
                        Case "\" : Continue For
                        Case "|" : Continue For
                        Case "?" : Continue For
                        Case "*" : Continue For
                        Case """" : Continue For
                    End Select
                    NomCalqueKML = NomCalqueKML & CaractereCalque
                Next
                Dim sw As Object = New System.IO.StreamWriter(RepAi & "\KML\" & NomCalqueKML & "_" & ext & ".kml")
                TracerElementKML(sw, n - 1, ext)
                sw.Close()
                nfich = nfich + 1
            Next
            ' nfich counts only the files actually written, not the skipped items.
            Dialog1.Label10.Text = nfich.ToString & " " & RechercheResource("T0426") & RepAi & "\KML\"
            Dialog1.Label10.Show()
            Application.DoEvents()
            ' DoEvents lets the label paint before Sleep blocks the UI thread; the two messages
            ' stay up for six seconds in all.
            System.Threading.Thread.Sleep(4000) 'on attend 4 secondes
            Dialog1.Label10.Text = RechercheResource("T0427")
            Dialog1.Label10.Show()
            Application.DoEvents()
            System.Threading.Thread.Sleep(2000) 'on attend 2 secondes
            Dialog1.Label10.Hide()
            Application.DoEvents()
            Dialog1.Button1.Show()
            Dialog1.Button2.Show()
            Dialog1.GroupBox3.Show()
            Fform1.CheckBox10.Show()
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(RechercheResource("T0429") + TexteErreur + vbNewLine & ex.Message, MsgBoxStyle.Critical, "Lanlero " & RechercheResource("T0394"))
            Dialog1.Panel3.Hide()
            Dialog1.Panel2.Hide()
            Dialog1.Panel1.Show()
            Application.DoEvents()
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Evaluates a second-degree polynomial with six terms, in the order 1, x, x², xy, y, y², for
    ''' each axis; only indices 0 to 5 are read. With X coefficients (2, 0.5, 0, 0, 0, 0) and xData
    ''' = 10, xestim = 2 + 5 = 7.
    ''' </summary>
    Public Sub CalculerEstimGeoRef(ByVal xData As Double, ByVal yData As Double, ByRef xestim As Double, ByRef Yestim As Double)
        Dim x2 As Double = xData * xData
        Dim y2 As Double = yData * yData
        Dim xy As Double = xData * yData
        Dim un As Double = 1
        xestim = X_CoefficientsRegressionPolynomiale(0) * un _
            + X_CoefficientsRegressionPolynomiale(1) * xData _
            + X_CoefficientsRegressionPolynomiale(2) * x2 _
            + X_CoefficientsRegressionPolynomiale(3) * xy _
            + X_CoefficientsRegressionPolynomiale(4) * yData _
            + X_CoefficientsRegressionPolynomiale(5) * y2
        Yestim = Y_CoefficientsRegressionPolynomiale(0) * un _
                                   + Y_CoefficientsRegressionPolynomiale(1) * xData _
                                  + Y_CoefficientsRegressionPolynomiale(2) * x2 _
                                  + Y_CoefficientsRegressionPolynomiale(3) * xy _
                                  + Y_CoefficientsRegressionPolynomiale(4) * yData _
                                  + Y_CoefficientsRegressionPolynomiale(5) * y2
    End Sub

    ''' <summary>
    ''' Writes the whole KML 2.2 document of layer layerIndex: one Placemark per active element,
    ''' named by its identifier, a Polygon for "S" (its ring closed), a LineString for "L" and a
    ''' Point for "P"; every vertex as longitude,latitude from the fitted equations.
    ''' </summary>
    Private Sub TracerElementKML(writer As IO.StreamWriter, layerIndex As Long, type As String)
        ' Invariant formatting always writes "." as the decimal point; a French comma would clash
        ' with the comma between longitude and latitude.
        Dim Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        Dim Geometrie As String
        Select Case type
            Case "S" : Geometrie = "<Polygon><outerBoundaryIs><LinearRing><coordinates>{0}</coordinates></LinearRing></outerBoundaryIs></Polygon>"
            Case "L" : Geometrie = "<LineString><coordinates>{0}</coordinates></LineString>"
            Case Else : Geometrie = "<Point><coordinates>{0}</coordinates></Point>"
        End Select
        writer.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
        writer.WriteLine("<kml xmlns=""http://www.opengis.net/kml/2.2""><Document>")
        With TabCalques(layerIndex)
            writer.WriteLine("<name>" & Security.SecurityElement.Escape(.NomCalque) & "</name>")
            ' Element slots start at 1, as LireSommetAI fills them, and slot 0 is never read.
            For j As Long = 1 To .nPolygones
                With .FondPolygone(j)
                    ' Skipping elements with no vertex also guarantees that Sommets(0) exists
                    ' below.
                    If .Inactif Or .nPointsPoly < 1 Then Continue For
                    Dim Sommets As New List(Of PointF)
                    For k As Long = 1 To .nPointsPoly
                        Sommets.Add(.Coord(k))
                    Next
                    ' Un anneau KML se referme sur son premier sommet.
                    If type = "S" AndAlso Sommets(0) <> Sommets(Sommets.Count - 1) Then Sommets.Add(Sommets(0))
                    Dim Coordonnees As New List(Of String)
                    Dim Lon, Lat As Double
                    For Each Sommet As PointF In Sommets
                        CalculerEstimGeoRef(Sommet.X, Sommet.Y, Lon, Lat)
                        ' KML puts longitude first; pairs are joined by spaces and no altitude is
                        ' written.
                        Coordonnees.Add(Lon.ToString(Invariant) & "," & Lat.ToString(Invariant))
                    Next
                    ' Escape turns &, < and > in identifiers into entities so the XML stays well
                    ' formed.
                    writer.WriteLine("<Placemark><name>" & Security.SecurityElement.Escape(.Iden) & "</name>" & String.Format(Geometrie, String.Join(" ", Coordonnees)) & "</Placemark>")
                End With
            Next
        End With
        writer.WriteLine("</Document></kml>")
    End Sub
End Module
