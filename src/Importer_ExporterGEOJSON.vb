' Converts each .geojson file found beside FichierGEOJSON into a shapefile by running the bundled
' ogr2ogr.exe, writing into a GEOJSON2SHP folder under CheminMesDocumentsLanlero. That folder is
' emptied first and deleted at the end. A file counts as converted only if its .shp exists once
' the process has exited. A message box reports the count and paths, and if any file was
' converted, one .shp is handed to ImporterFichierSHP through FichierSHP.
Imports System.IO

Module Importer_ExporterGEOJSON

  Public Sub ConvertirGEOJSON2SHP()

    Dim GeojsonSHP As String = Nothing
    ExisteMesDocumentsLanlero = Directory.Exists(CheminMesDocumentsLanlero)
    If ExisteMesDocumentsLanlero = True Then
      GeojsonSHP = CheminMesDocumentsLanlero & "GEOJSON2SHP"
      If Directory.Exists(GeojsonSHP) = True Then
        Try
          Dim FolderGeojsonSHP As DirectoryInfo = New DirectoryInfo(GeojsonSHP)
          FolderGeojsonSHP.Delete(True)
        Catch
        End Try
      End If
    End If

    Dim NombreConvertis As Long = 0
    Dim ListeCompteRendu As String = ""

    Try : Directory.Delete(GeojsonSHP, True) : Catch : End Try
    Try : Directory.CreateDirectory(GeojsonSHP) : Catch : End Try

    ' Every file in the source folder is scanned, not just the chosen one. Files with other
    ' extensions fall through the Select Case untouched.
    For Each fichier As String In Directory.GetFiles(Path.GetDirectoryName(FichierGEOJSON))
      Dim FichierSource As String = fichier
      Dim ExtensionFichier As String = Path.GetExtension(FichierSource)
      Dim NomFichier As String = Path.GetFileNameWithoutExtension(FichierSource)
      Dim FichierGEOJSON2SHP As String = GeojsonSHP & "\" & NomFichier & ".shp"
      Dim ProcessusConversion As New Process

      Try

        ' UCase makes the match case-insensitive, so "roads.GeoJson" is converted too.
        Select Case UCase(ExtensionFichier)

          Case ".GEOJSON"

            With ProcessusConversion
              ' The output path comes before the source, and each is quoted so paths with spaces
              ' survive, e.g. -f "ESRI Shapefile" "...\GEOJSON2SHP\roads.shp" "...\roads.geojson".
              Dim ParamConv As String = " -f ""ESRI Shapefile"" """ & FichierGEOJSON2SHP & """ """ & FichierSource & """"
              .StartInfo.FileName = Application.StartupPath & "\ogr2ogr\ogr2ogr.exe"
              .StartInfo.UseShellExecute = False
              .StartInfo.CreateNoWindow = True
              .StartInfo.Arguments = ParamConv
              .Start()
              ' The wait ensures the output file is checked only after ogr2ogr ends. Its exit code
              ' is never read.
              .WaitForExit()
              .Close()

              If File.Exists(FichierGEOJSON2SHP) = True Then
                NombreConvertis = NombreConvertis + 1
                ListeCompteRendu = ListeCompteRendu & FichierGEOJSON2SHP & vbNewLine
              End If
            End With

            Exit Select

        End Select

      Catch Erreur As Exception
        ' An error is reported per file, and the loop goes on with the next one.
        MsgBox(Erreur.Message & vbNewLine & vbNewLine & RechercheResource("T0467"), MsgBoxStyle.Critical, "Lanlero")
      End Try

    Next

    If NombreConvertis = 0 Then
      MsgBox(RechercheResource("T0466") & vbNewLine & vbNewLine & RechercheResource("T0461") & vbNewLine & vbNewLine & RechercheResource("T0462") & vbNewLine & vbNewLine & RechercheResource("T0463"), MsgBoxStyle.Exclamation, "Lanlero")
    Else
      MsgBox(RechercheResource("T0464") & vbNewLine & vbNewLine & RechercheResource("T0465") & NombreConvertis.ToString & _
             vbNewLine & ListeCompteRendu, MsgBoxStyle.Information, "Lanlero")
    End If

    ' Only the first .shp found is imported; enumeration order decides which one. With no file
    ' converted there is none: nothing is imported, and the start panel is shown again.
    Dim FichiersGeojsonSHP = New DirectoryInfo(GeojsonSHP).GetFiles
    For Each FichierConverti In FichiersGeojsonSHP
      If UCase(Path.GetExtension(FichierConverti.name)) = ".SHP" Then
        FichierSHP = FichierConverti.fullname
        Exit For
      Else
        Continue For
      End If
    Next

    If NombreConvertis > 0 Then ImporterFichierSHP() Else Fform1.GroupBox7.Show()
    ' This runs after the import returns, so the import must be finished with the converted files
    ' by then.
    Try : Directory.Delete(GeojsonSHP, True) : Catch : End Try

  End Sub

End Module
