Imports System.Reflection
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Text
Imports IWshRuntimeLibrary
Imports MathNet.Numerics
Imports Microsoft.Win32


Partial Module ImporterSHP

#Region "Bibliothèque - Outils"

    ''' <summary>
    ''' Reinterprets the bytes of the text under the named charset. On any failure the input comes
    ''' back unchanged, so callers never see an exception.
    ''' </summary>
    Private Function ChaineEncoding(ChaineAEncoder As String, Encoding As String) As String
        Try
            ' Pourquoi Default et pas UTF8 ? --> Erreurs lors de la conversion avec des caractères de type Cyrilique

            Dim Code() As Byte = System.Text.Encoding.Default.GetBytes(ChaineAEncoder)

            ' Matching is case-sensitive, and other spellings fall through to GetEncoding.
            Select Case Encoding
                Case "DEFAULT", "Default", "default"
                    Return ChaineAEncoder
                Case "ASCII", "Ascii", "ascii"
                    Return System.Text.Encoding.ASCII.GetString(Code)
                Case "BIGENDIANUNICODE", "BigEndianUnicode", "bigendianunicode"
                    Return System.Text.Encoding.BigEndianUnicode.GetString(Code)
                Case "UNICODE", "Unicode", "unicode"
                    Return System.Text.Encoding.Unicode.GetString(Code)
                Case "UTF32", "UTF-32", "utf32", "utf-32"
                    Return System.Text.Encoding.UTF32.GetString(Code)
                Case "UTF8", "UTF-8", "utf8", "utf-8"
                    Return System.Text.Encoding.UTF8.GetString(Code)
                Case Else
                    ' An unknown charset name throws, which the Catch turns into the unchanged
                    ' input.
                    Return System.Text.Encoding.GetEncoding(Encoding).GetString(Code)
            End Select

        Catch ex As Exception
            Return ChaineAEncoder
        End Try
    End Function

    Private Sub ErreurEncodage(ByVal Encodage As String)
        ' The flag limits the warning to one display, and nothing here clears it.
        If StatutEncodage = False Then
            Fform1.GroupBox17.Hide()
            ' Lets the hidden group box repaint before the modal message box blocks the UI thread.
            Application.DoEvents()
            MsgBox(RechercheResource("T0316") & vbCrLf & vbCrLf &
                   RechercheResource("T0266") & vbCrLf & vbCrLf &
                   RechercheResource("T0267"), MsgBoxStyle.Information, "Lanlero")
            StatutEncodage = True
        End If
    End Sub

#End Region

#Region "Outils de calculs"


    ' Below, Mercator projection coordinates [x & y] are both in meters
    ' given in earth radial coordinate [lat & lon] in degrees

    ' Convert latitude & longitude [deg] in radian coordinate system
    Function MERCATOR_deg_rad(ByVal deg As Double) As Double                ' Convert angle [° degrees] in [radian]
        Return deg * Math.PI / 180
    End Function

    ' Format a X (longitude) coordinate
    Function MERCATOR_merc_x(ByVal lon As Double) As Double
        Const r_major As Double = 6378137.000
        ' For example, 1° gives 6378137 × 0.0174533 ≈ 111319 m.
        Return r_major * MERCATOR_deg_rad(lon)
    End Function

    ' Formal a Y (latitude) coordinate
    Function MERCATOR_merc_y(ByVal lat As Double) As Double

        Const r_major As Double = 6378137.000                               ' Semi-major axis (equatorial) Semi-axe majeur (équateur) : 6378137 m
        Const r_minor As Double = 6356752.3142                              ' Semi-minor axis (polar) Semi-axe mineur (polaire) : 6356752.3142 m

        ' etc - making sure to check that a latitude on 90 degress is passed in
        If (lat > 89.5) Then
            lat = 89.5
        End If
        If (lat < -89.5) Then
            lat = -89.5
        End If

        ' About 0.0818 for these two axes.
        Dim eccent As Double = Math.Sqrt(1.0 - ((r_minor / r_major) ^ 2))
        Dim phi As Double = MERCATOR_deg_rad(lat)
        Dim sinphi As Double = Math.Sin(phi)
        Dim con As Double = eccent * sinphi
        Dim com As Double = 0.5 * eccent
        con = ((1.0 - con) / (1.0 + con)) ^ com

        ' Returns as a negative to keep with system
        Return (-((r_major * Math.Log(Math.Tan(0.5 * (Math.PI / 2 - phi)) / con))))

    End Function

#End Region

End Module
