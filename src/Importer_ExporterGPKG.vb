''' <summary>
''' Converts vector data with the ogr2ogr executable in the application folder, using scratch
''' folders under CheminMesDocumentsLanlero. Any conversion error shows a message and ends the whole
''' application.
''' </summary>
Module Importer_ExporterGPKG

    ''' <summary>
    ''' Converts the GeoPackage named by FichierGPKG into shapefiles in a scratch folder, stores the
    ''' path of one of them in FichierSHP, calls ImporterFichierSHP and then deletes the scratch
    ''' folder.
    ''' </summary>
    Public Sub ConvertirGPKG2SHP()
        Dim Dossiersortie As String
        Dim objetshp As Object
        Dim info As Object

        Dim monprocess As New Process

        ' The shared flag is read fresh from disk on each call. The scratch folder name is
        ' appended with no separator, so CheminMesDocumentsLanlero must already end with one for
        ' the folder to sit inside it.
        ExisteMesDocumentsLanlero = System.IO.Directory.Exists(CheminMesDocumentsLanlero)

        If ExisteMesDocumentsLanlero Then
            Dossiersortie = CheminMesDocumentsLanlero & "GPKG2SHP"
            ' Output left by an earlier run is removed first, so the .shp check after conversion
            ' sees only files that this run produced. If the delete fails, the error is ignored.
            If System.IO.Directory.Exists(Dossiersortie) = True Then
                Try
                    Dim di As New IO.DirectoryInfo(Dossiersortie)
                    di.Delete(True)
                Catch
                End Try
            End If
        End If

        Dim chaineparam As String

        Try
            With monprocess
                ' The ogr2ogr arguments are the format, then the destination, then the source.
                ' Each one is wrapped in Chr(34) quotes so that paths with spaces stay whole,
                ' giving for example -f "ESRI Shapefile" "…\GPKG2SHP" "…\data.gpkg".
                chaineparam = " -f " & Chr(34) & "ESRI Shapefile" & Chr(34) & " " & Chr(34) & Dossiersortie & Chr(34) & " " & Chr(34) & FichierGPKG & Chr(34)
                .StartInfo.FileName = Application.StartupPath() & "\ogr2ogr\ogr2ogr.exe"
                .StartInfo.UseShellExecute = False
                .StartInfo.CreateNoWindow = True
                .StartInfo.Arguments = chaineparam
                ' WaitForExit blocks the calling thread until the conversion ends, and the folder
                ' check below depends on that.
                .Start()
                .WaitForExit()
                .Close()

                ' Success is judged only by the output folder holding a shapefile. The exit code is
                ' not read.
                If Not System.IO.Directory.Exists(Dossiersortie) OrElse System.IO.Directory.GetFiles(Dossiersortie, "*.shp").Length = 0 Then
                    MsgBox(RechercheResource("T0440") & ControlChars.CrLf & ControlChars.CrLf & FichierGPKG & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0298"), MsgBoxStyle.Critical, "Lanlero")
                    End
                End If

            End With
        Catch ex As Exception
            ' Exceptions raised while starting the process, such as a missing executable, are
            ' handled here instead of by the folder check.
            MsgBox(RechercheResource("T0440") & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0298") & ControlChars.CrLf & ex.Message & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0298"), MsgBoxStyle.Critical, "Lanlero")
            End
        End Try

        ' GetFiles returns FileInfo objects. Because they are held as Object, name and fullname
        ' are resolved by late binding at run time.
        info = (New IO.DirectoryInfo(Dossiersortie)).GetFiles

        ' FichierSHP is set to the first .shp in listing order; the check above makes sure there is
        ' one.
        For Each objetshp In info
            ' The extension is compared in upper case, so .shp and .SHP both match.
            If UCase(System.IO.Path.GetExtension(objetshp.name)) = ".SHP" Then
                FichierSHP = objetshp.fullname
                Exit For
            End If
        Next

        ' The scratch folder is deleted only after this call returns, so the shapefile stays on
        ' disk while ImporterFichierSHP runs.
        ImporterFichierSHP()

        Try
            System.IO.Directory.Delete(Dossiersortie, True)
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Sets OKSHP2GPKG, calls ReInitialiserVarBoutons and ExporterSHP, and lists the shapefiles in
    ''' the conversion folder cleared above. It then runs ogr2ogr once on that whole folder to build
    ''' Export_GPKG.gpkg beside FichierAIDigit, deletes the folder and reports the layer names.
    ''' </summary>
    Public Sub ExporterSHP2GPKG()

        Dim Dossierentree As String
        Dim objetshp As Object
        Dim nbcalques As Long

        ExisteMesDocumentsLanlero = System.IO.Directory.Exists(CheminMesDocumentsLanlero)

        If ExisteMesDocumentsLanlero Then
            Dossierentree = CheminMesDocumentsLanlero & "SHP2GPKG_CONVERSION"
            If System.IO.Directory.Exists(Dossierentree) Then
                Try
                    Dim di As New IO.DirectoryInfo(Dossierentree)
                    di.Delete(True)
                Catch
                End Try
            End If
        End If

        ' The marker is set before ExporterSHP runs and set back to "NON" only at the end of the
        ' success path, because error paths end the application. The GeoJSON export sets a
        ' different value.
        OKSHP2GPKG = "SHP2GPKG$"

        ReInitialiserVarBoutons()
        ExporterSHP()

        Dim FichiersConversion As Object
        nbcalques = 0
        FichiersConversion = (New IO.DirectoryInfo(CheminMesDocumentsLanlero & "SHP2GPKG_CONVERSION")).GetFiles

        ' Index 0 is never filled, and names are stored from index 1 so that element k holds the
        ' k-th layer for the 1-to-nbcalques report loop. For example, roads.shp and rivers.shp
        ' give an array of length 3 holding "roads" and "rivers" at 1 and 2, with nbcalques = 2.
        Dim ListeCalquesSelectionnes(0) As Object

        For Each objetshp In FichiersConversion
            If UCase(System.IO.Path.GetExtension(objetshp.name)) = ".SHP" Then
                nbcalques += 1
                ' The array grows by one element for each shapefile, and ReDim Preserve keeps the
                ' names already stored.
                ReDim Preserve ListeCalquesSelectionnes(nbcalques)
                ListeCalquesSelectionnes(nbcalques) = System.IO.Path.GetFileNameWithoutExtension(objetshp.name)
            End If
        Next

        Dim monprocess As New Process

        Dim ValeurDossierRacine As String
        Dim ValeurCommand As String
        Dim messageinfos As String

        ' The trailing backslash lets the file name be appended directly. CreateDirectory does
        ' nothing if the folder already exists.
        ValeurDossierRacine = System.IO.Path.GetDirectoryName(FichierAIDigit) & "\Export_GPKG\"
        Try
            My.Computer.FileSystem.CreateDirectory(ValeurDossierRacine)
        Catch
        End Try

        Try

            With monprocess
                FichierGPKG = ValeurDossierRacine & "Export_GPKG.gpkg"
                ' The file of an earlier export is removed, so that only this conversion can leave
                ' the file checked below.
                System.IO.File.Delete(FichierGPKG)
                ' The source here is the whole folder, so ogr2ogr writes every shapefile in it as
                ' a separate layer of one GeoPackage.
                ValeurCommand = " -f " & Chr(34) & "GPKG" & Chr(34) & " " & Chr(34) & FichierGPKG & Chr(34) & " " & Chr(34) & Dossierentree & Chr(34)
                .StartInfo.FileName = Application.StartupPath() & "\ogr2ogr\ogr2ogr.exe"
                .StartInfo.UseShellExecute = False
                .StartInfo.CreateNoWindow = True
                .StartInfo.Arguments = ValeurCommand
                .Start()
                .WaitForExit()
                .Close()

                ' Only the existence of the file is checked. Its layers and the process exit code
                ' are not checked.
                If Not System.IO.File.Exists(FichierGPKG) Then
                    MsgBox(RechercheResource("T0440") & ControlChars.CrLf & ControlChars.CrLf & FichierGPKG & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0298"), MsgBoxStyle.Critical, "Lanlero")
                    End
                End If
            End With

        Catch ex As Exception
            messageinfos = RechercheResource("T0440") & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0298") & ControlChars.CrLf & ex.Message & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0298")
            MsgBox(messageinfos, MsgBoxStyle.Critical, "Lanlero")
            End
        End Try

        Try
            ' The scratch folder is removed once the conversion has finished, and a failed delete
            ' is ignored.
            System.IO.Directory.Delete(Dossierentree, True)
        Catch
        End Try

        ' The report lists T0445, the count, T0446 and one layer name per line, then T0447 with
        ' the output file, then T0124. With two layers it contains two name lines.
        messageinfos = RechercheResource("T0445") & nbcalques.ToString & RechercheResource("T0446") & ControlChars.CrLf
        For k As Long = 1 To nbcalques
            messageinfos += ListeCalquesSelectionnes(k) & ControlChars.CrLf
        Next

        messageinfos += ControlChars.CrLf & RechercheResource("T0447")
        messageinfos += ControlChars.CrLf & FichierGPKG

        messageinfos += ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0124")
        MsgBox(messageinfos, MsgBoxStyle.Information, "Lanlero")

        OKSHP2GPKG = "NON"

    End Sub

    ''' <summary>
    ''' Prepares the shapefiles the same way as the GeoPackage export. It then runs ogr2ogr once per
    ''' shapefile, writing each to its own .geojson file in an Export_GeoJson folder beside
    ''' FichierAIDigit.
    ''' </summary>
    Public Sub ExporterSHP2GEOJSON()

        Dim Dossierentree As String
        Dim objetshp As Object
        Dim nbcalques As Long

        ExisteMesDocumentsLanlero = System.IO.Directory.Exists(CheminMesDocumentsLanlero)

        If ExisteMesDocumentsLanlero Then
            Dossierentree = CheminMesDocumentsLanlero & "SHP2GEOJSON_CONVERSION"
            If System.IO.Directory.Exists(Dossierentree) Then
                Try
                    Dim di As New IO.DirectoryInfo(Dossierentree)
                    di.Delete(True)
                Catch
                End Try
            End If
        End If

        OKSHP2GPKG = "SHP2GEOJSON$"

        ReInitialiserVarBoutons()
        ExporterSHP()

        Dim FichiersConversion As Object
        nbcalques = 0
        FichiersConversion = (New IO.DirectoryInfo(CheminMesDocumentsLanlero & "SHP2GEOJSON_CONVERSION")).GetFiles

        Dim ListeCalquesSelectionnes(0) As Object

        For Each objetshp In FichiersConversion
            If UCase(System.IO.Path.GetExtension(objetshp.name)) = ".SHP" Then
                nbcalques += 1
                ReDim Preserve ListeCalquesSelectionnes(nbcalques)
                ListeCalquesSelectionnes(nbcalques) = System.IO.Path.GetFileNameWithoutExtension(objetshp.name)
            End If
        Next

        Dim monprocess As New Process
        Dim ValeurDossierRacine As String
        Dim ValeurFichierSortie As String
        Dim ValeurNomCalque As String
        Dim ValeurFichierSource As String
        Dim ValeurCommand As String
        Dim messageinfos As String

        ' This path has no trailing separator, so the output file path below adds "\" itself.
        ValeurDossierRacine = System.IO.Path.GetDirectoryName(FichierAIDigit) & "\Export_GeoJson"

        Try
            ' The whole output folder is deleted first, so files from an earlier export do not
            ' remain beside the new ones. The GeoPackage export only deletes its single file.
            System.IO.Directory.Delete(ValeurDossierRacine, True)
        Catch
        End Try

        Try
            System.IO.Directory.CreateDirectory(ValeurDossierRacine)
        Catch
        End Try

        Try
            ' This second pass walks the same FileInfo list, so files are converted in the same
            ' order as the names in ListeCalquesSelectionnes.
            For Each objetshp In FichiersConversion
                ValeurFichierSource = objetshp.FullName
                If UCase(System.IO.Path.GetExtension(ValeurFichierSource)) = ".SHP" Then
                    ValeurNomCalque = System.IO.Path.GetFileNameWithoutExtension(ValeurFichierSource)
                    ' Each output file is named after its layer, for example roads.shp becomes
                    ' Export_GeoJson\roads.geojson.
                    ValeurFichierSortie = ValeurDossierRacine & "\" & ValeurNomCalque & ".geojson"
                    ' A new Process is created for each layer. Because each one is waited on, the
                    ' conversions run strictly one after another.
                    Dim monprocess2 As New Process
                    Try
                        With monprocess2
                            ValeurCommand = " -f " & Chr(34) & "GEOJSON" & Chr(34) & " " & Chr(34) & ValeurFichierSortie & Chr(34) & " " & Chr(34) & ValeurFichierSource & Chr(34)
                            .StartInfo.FileName = Application.StartupPath() & "\ogr2ogr\ogr2ogr.exe"
                            .StartInfo.UseShellExecute = False
                            .StartInfo.CreateNoWindow = True
                            .StartInfo.Arguments = ValeurCommand
                            .Start()
                            .WaitForExit()
                            .Close()

                            ' The first layer whose output file is missing ends the application.
                            ' Files already written for earlier layers stay on disk.
                            If Not System.IO.File.Exists(ValeurFichierSortie) Then
                                MsgBox(RechercheResource("T0287") & ControlChars.CrLf & ControlChars.CrLf & ValeurFichierSortie & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0280"), MsgBoxStyle.Critical, "Lanlero")
                                End
                            End If
                        End With
                    Catch ex As Exception
                        messageinfos = RechercheResource("T0287") & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0280") & ControlChars.CrLf & ex.Message & ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0280")
                        MsgBox(messageinfos, MsgBoxStyle.Critical, "Lanlero")
                        End
                    End Try
                End If
            Next
        Catch ex As Exception
            ' An error outside a single conversion only shows its message. The method then goes on
            ' to delete the scratch folder and show the report.
            MsgBox(ex.Message)
        End Try

        Try
            System.IO.Directory.Delete(Dossierentree, True)
        Catch
        End Try

        messageinfos = RechercheResource("T0445") & nbcalques.ToString & RechercheResource("T0446") & ControlChars.CrLf
        For k As Long = 1 To nbcalques
            messageinfos += ListeCalquesSelectionnes(k) & ControlChars.CrLf
        Next

        ' This report gives the output folder, not a single file, because each layer has its own
        ' .geojson.
        messageinfos += ControlChars.CrLf & RechercheResource("T0495")
        messageinfos += ControlChars.CrLf & ValeurDossierRacine

        messageinfos += ControlChars.CrLf & ControlChars.CrLf & RechercheResource("T0124")
        MsgBox(messageinfos, MsgBoxStyle.Information, "Lanlero")

        ' The marker is set back to "NON" only here.
        OKSHP2GPKG = "NON"

    End Sub

End Module
