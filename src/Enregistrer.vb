Module Enregistrer
    ''' <summary>
    ''' Writes every layer to FichierAIDigit in the layout of CreerFichierLanleroApresImportation,
    ''' coordinates as stored. Removed (Inactif) elements and elements without points are left out,
    ''' and an empty layer gets neither "LB" nor "%AI5_EndLayer--".
    ''' </summary>
    Public Sub EnregistrerDigitalisation()
        Dim FichierAI As StreamWriter = New StreamWriter(FichierAIDigit)
        EcrirePrologue(FichierAI, "Digit")
        If NomFichierBitmap <> Nothing Then FichierAI.WriteLine("%bitmap:" + NomFichierBitmap)
        ' The layer count is ListBox1's: after Button4, nCalques is one short of it.
        For k As Long = 0 To FN_NbCalquesTotal() - 1
            FichierAI.WriteLine("%AI5_BeginLayer" + vbNewLine + "(" + TabCalques(k).NomCalque + ") Ln")
            FichierAI.WriteLine("1 0 1 1 0 0 0 79 128 255 Lb")
            If TabCalques(k).nPolygones <= 0 Then Continue For
            For j As Long = 1 To TabCalques(k).nPolygones
                With TabCalques(k).FondPolygone(j)
                    If .Inactif Or .nPointsPoly < 1 Then Continue For
                    FichierAI.WriteLine("%AI3_Note:" + .Iden)
                    For i As Long = 1 To .nPointsPoly
                        FichierAI.WriteLine(ChaineNombre(.Coord(i).X) + " " + ChaineNombre(.Coord(i).Y) + If(i = 1, " m", " l"))
                    Next
                    ' A surface repeats its first vertex and ends with "s"; NettoyerPolygone drops
                    ' the repeat when the file is read.
                    If FN_TypeCalqueSelectionne(k) = ".S" Then
                        FichierAI.WriteLine(ChaineNombre(.Coord(1).X) + " " + ChaineNombre(.Coord(1).Y) + " l" + vbNewLine + "s")
                    Else
                        FichierAI.WriteLine("S")
                    End If
                End With
            Next
            FichierAI.WriteLine("LB" + vbNewLine + "%AI5_EndLayer--")
        Next
        EcrireTrailer(FichierAI)
        FichierAI.Close()
    End Sub

    ''' <summary>
    ''' Every writer of the format calls this first. It sets the writer's line end to CRLF, which
    ''' LireLigneAI needs after every line (under Mono the default is LF). The Creator line is one
    ''' that AInumeroVersion accepts; no line looks like a path ("x y m") or a "%bitmap:" line.
    ''' </summary>
    Public Sub EcrirePrologue(writer As StreamWriter, mode As String)
        writer.NewLine = vbCrLf
        writer.WriteLine("%!PS-Adobe-3.0")
        writer.WriteLine("%%Creator: Adobe Illustrator(R) 11")
        writer.WriteLine("%%Title: (Lanlero " + mode + ")")
        writer.WriteLine("%AI5_FileFormat 5.0")
        writer.WriteLine("%%EndComments")
        writer.WriteLine("%%BeginProlog" + vbNewLine + "%%EndProlog")
        writer.WriteLine("%%BeginSetup" + vbNewLine + "%%EndSetup")
    End Sub

    Public Sub EcrireTrailer(writer As StreamWriter)
        writer.WriteLine("%%PageTrailer")
        writer.WriteLine("%%Trailer")
        writer.WriteLine("%%EOF")
    End Sub

    ''' <summary>
    ''' "." as the decimal separator whatever the culture, and every digit needed to read the same
    ''' value back with Val.
    ''' </summary>
    Public Function ChaineNombre(value As Double) As String
        ChaineNombre = value.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Sub ExporterSHP()
        Throw New NotImplementedException("Exporting layers: shapefile, MapInfo, text, Illustrator, GeoPackage, GeoJSON, and the export on quitting")
    End Sub

    Public Sub ExporterMIF()
        Throw New NotImplementedException("Exporting layers: shapefile, MapInfo, text, Illustrator, GeoPackage, GeoJSON, and the export on quitting")
    End Sub

    Public Sub ExporterTEXTE()
        Throw New NotImplementedException("Exporting layers: shapefile, MapInfo, text, Illustrator, GeoPackage, GeoJSON, and the export on quitting")
    End Sub

    Public Sub ExporterPhilcarto()
        Throw New NotImplementedException("Exporting layers: shapefile, MapInfo, text, Illustrator, GeoPackage, GeoJSON, and the export on quitting")
    End Sub

    Public Sub ExporterRennodex()
        Throw New NotImplementedException("Exporting layers: shapefile, MapInfo, text, Illustrator, GeoPackage, GeoJSON, and the export on quitting")
    End Sub
End Module
