Module Enregistrer
    Public Sub EnregistrerDigitalisation()
        Throw New NotImplementedException("Saving and reopening a digitisation: the project's .AI file")
    End Sub

    Public Sub EcrirePrologue(writer As StreamWriter, mode As String)
        Throw New NotImplementedException("Saving and reopening a digitisation: the project's .AI file")
    End Sub

    Public Sub EcrireTrailer(writer As StreamWriter)
        Throw New NotImplementedException("Saving and reopening a digitisation: the project's .AI file")
    End Sub

    Public Function ChaineNombre(value As Double) As String
        Throw New NotImplementedException("Saving and reopening a digitisation: the project's .AI file")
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
