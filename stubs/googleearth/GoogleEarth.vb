' Stand-in for Google Earth Pro, a host program that Lanlero finds under
' HKEY_CLASSES_ROOT\GoogleEarth.kmlfile\shell\open\command (stubs/enregistrer-googleearth writes that
' key). It shows nothing: it prints the path of the .kmz it receives, then the doc.kml inside it.

Module GoogleEarth
    Sub Main(args As String())
        Dim kmz As String = String.Join(" ", args)
        Console.WriteLine("googleearth: " & kmz)
        Using zip As ZipArchive = ZipFile.OpenRead(kmz)
            Using lecteur As New StreamReader(zip.GetEntry("doc.kml").Open())
                Console.WriteLine(lecteur.ReadToEnd())
            End Using
        End Using
    End Sub
End Module
