' Plays feedback sounds and finds the application's base folder. JouerSon maps an event name to a
' WAV file in the startup folder and plays it only when CheckBox3 on Fform1 is ticked. Point
' sounds also require one of the editing-mode flags to be set. AppPath derives the base folder
' from the running assembly's location.
Imports Microsoft.Win32
Imports IWshRuntimeLibrary

Module Divers

    Public Sub JouerSon(ByVal Type As String)

        Dim FichierSon As String

        ' An unrecognised Type leaves the path empty, so the File.Exists test fails and nothing
        ' plays.
        FichierSon = ""

        Select Case Type
            Case "PointTrouve"
                FichierSon = Windows.Forms.Application.StartupPath & "\PointTrouve.WAV"
            Case "PointNouveau"
                FichierSon = Windows.Forms.Application.StartupPath & "\PointNouveau.WAV"
            Case "Enregistre"
                FichierSon = Windows.Forms.Application.StartupPath & "\Enregistre.WAV"
            Case "TrouveIden"
                FichierSon = Windows.Forms.Application.StartupPath & "\TrouveIden.WAV"
            Case "IdenModifie"
                FichierSon = Windows.Forms.Application.StartupPath & "\IdenModifie.WAV"
        End Select

        If IO.File.Exists(FichierSon) = True Then

            If Fform1.CheckBox3.Checked Then

                Select Case Type
                    Case "Enregistre", "TrouveIden", "IdenModifie"
                        ' Save and identifier sounds play whenever sound is enabled; Background
                        ' returns at once without waiting for the clip to finish.
                        My.Computer.Audio.Play(FichierSon, AudioPlayMode.Background)
                    Case Else
                        ' Point sounds play only while a polygon is being created or points are
                        ' being modified, added or removed.
                        If YaNouveauPolygone = True Or YaModifierPoint <> 0 Or _
                            YaAjouterPoints <> 0 Or YaSupprimerPoints <> 0 Then
                            My.Computer.Audio.Play(FichierSon, AudioPlayMode.Background)
                        End If
                End Select

            End If
        End If

    End Sub

    Public Function AppPath() As String

        Dim pos As Long
        Dim NomExe As String

        NomExe = System.Reflection.Assembly.GetExecutingAssembly.Location()
        ' The folder that holds the last folder named bin, whatever its case, or else the
        ' executable's own folder. For "C:\App\bin\x.exe", pos is 7 and the result is "C:\App\".
        pos = InStrRev(NomExe, IO.Path.DirectorySeparatorChar & "bin" & IO.Path.DirectorySeparatorChar, , CompareMethod.Text)
        If pos = 0 Then pos = InStrRev(NomExe, IO.Path.DirectorySeparatorChar)
        AppPath = Mid(NomExe, 1, pos)

    End Function

End Module
