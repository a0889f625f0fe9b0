' Shows a licence in one of nine languages, lets the user pick the language with radio buttons or
' flag pictures, and either starts the main program on acceptance or ends the process on refusal.
' The choice is kept in a one-line file in the documents folder: Load reads it, or creates the
' folder and writes French on first run, then checks the matching radio button. That button's
' CheckedChanged handler loads the licence RTF, sets LangueShort, rewrites the file and resets the
' scrolling message. Label6 scrolls through Timer1_Tick, which is set up by
' InitialiserDefilementTraduction.
Imports System.Windows.Forms
Imports System.Environment
Imports System.IO
Imports System.Text

Public Class Splash

    Private Sub Splash_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Dim pStr As String, pValue As Integer
		Dim I As Long

		' The French licence is the default. A stored language replaces it when its radio button
		' becomes checked below.
		RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 FR.rtf")
		RichTextBox1.ReadOnly = True
		LireTraduction()

		Try
			' Joins the WMI caption and version, the OS platform and the framework description. If
			' any part throws, the empty Catch leaves the label as designed.
			Label8.Text = GetWinVersion() + " " + My.Computer.Info.OSPlatform + " " + Runtime.InteropServices.RuntimeInformation.FrameworkDescription
		Catch
		End Try

		Label4.Text = RechercheResource("T0259")

		Label2.Text = RechercheResource("Z_Date")

		'VERIFIER DOSSIER MES DOCUMENTS
		ExisteMesDocumentsLanlero = Directory.Exists(CheminMesDocumentsLanlero)
		' A missing folder is treated as a first run: it is created, French is chosen and then
		' saved. An existing folder without the file still yields French from LireLangue.
		Select Case ExisteMesDocumentsLanlero
			Case True
				Langue = LireLangue()
			Case False
				Directory.CreateDirectory(CheminMesDocumentsLanlero)
				ExisteMesDocumentsLanlero = True
				Langue = "Français"
				EcrireLangue(Langue)
		End Select

		'RECUPERER LANGUE DU FICHIER ChoixLangue.ttt dans Mes Documents
		Select Case Langue
			' Checking a button that was not already checked fires its CheckedChanged handler,
			' which loads that licence and rewrites the file. A value matching no case, including
			' Nothing, checks no button.
			Case "Français"
				RadioButton1.Checked = True
			Case "Anglais"
				RadioButton2.Checked = True
			Case "Espagnol"
				RadioButton3.Checked = True
			Case "Portugais"
				RadioButton4.Checked = True
			Case "Allemand"
				RadioButton5.Checked = True
			Case "Chinois"
				RadioButton6.Checked = True
			Case "Vietnamien"
				RadioButton7.Checked = True
			Case "Italien"
				RadioButton8.Checked = True
			Case "Roumain"
				RadioButton9.Checked = True
		End Select


		'TRAVAILLER MESSAGE DEFILANT DU BAS
		pStr = RechercheResource("T0448")
		' Centres the text in 300 characters. A 121-character message gives 179 / 2 = 89.5, which
		' rounds to even when stored in the Integer, so each side gets 90 spaces.
		pValue = (300 - Len(pStr))
		pValue = pValue / 2
		' A message longer than 300 characters gets no padding.
		If pValue < 0 Then pValue = 0
		pStr = StrDup(pValue, " ") & pStr & StrDup(pValue, " ")
		Label6.Text = pStr
		Timer1.Enabled = True
		Button2.Focus()

		' Replaces Label6's text, alignment and timer state according to the message length.
		InitialiserDefilementTraduction()

		VersionDeWindows = GetWinVersion()

		' Keeps 10 characters starting at "WINDOWS" in the upper-cased caption, so "Microsoft
		' Windows 10 Pro" becomes "WINDOWS 10". A caption without that word gives an empty string.
		VersionDeWindows = UCase(VersionDeWindows)
		I = InStr(1, VersionDeWindows, "WINDOWS")
		If I > 0 Then
			VersionDeWindows = Mid(VersionDeWindows, I, 10)
		Else
			VersionDeWindows = ""
		End If

		' Lets pending window messages, such as painting, run before Load returns.
		Application.DoEvents()

	End Sub

	''' <summary>
	''' Hands the path or URL to explorer.exe inside quotes, so a value with spaces stays one
	''' argument. Only a failure to start the process reaches the Catch. The error text is looked up
	''' before the attempt so it is ready in the current language.
	''' </summary>
	Private Sub AfficherURL(URL As String)
		Dim TexteErreur As String

		TexteErreur = RechercheResource("T0243")

		Try
			Shell("explorer.exe """ & URL & """", AppWinStyle.MaximizedFocus)
		Catch
			MsgBox(TexteErreur, MsgBoxStyle.Exclamation, "Lanlero")
		End Try

	End Sub

    ''' <summary>
    ''' Overwrites ChoixLangue.ttt with a single line in the system default code page.
    ''' CheminMesDocumentsLanlero must end with a path separator, because the file name is appended
    ''' directly. On failure the French button is checked, and its handler tries to write once more.
    ''' A second failure stops there because the button is then already checked.
    ''' </summary>
    Private Sub EcrireLangue(Langue As String)
        Try

            Dim myStreamWriter As Object
            ' The writer is typed as Object, so WriteLine and Close bind late at run time.
            myStreamWriter = New StreamWriter(CheminMesDocumentsLanlero & "ChoixLangue.ttt", False, System.Text.Encoding.Default)
            myStreamWriter.writeline(Langue)
            myStreamWriter.close()
        Catch
            Langue = "Français"
            RadioButton1.Checked = True
        End Try
    End Sub

    ''' <summary>
    ''' Returns French when the file is missing or unreadable. An empty file makes ReadLine return
    ''' Nothing, which becomes the result.
    ''' </summary>
    Private Function LireLangue() As String
        LireLangue = "Français"
        Try
            Dim myStreamReader
            myStreamReader = New StreamReader(CheminMesDocumentsLanlero & "ChoixLangue.ttt", System.Text.Encoding.Default)
            LireLangue = myStreamReader.ReadLine()
            myStreamReader.Close()
        Catch
        End Try

    End Function

    ''' <summary>
    ''' Runs a WMI query through a late-bound COM moniker and formats only the first
    ''' Win32_OperatingSystem instance as "Caption - Version: Version". Any error returns an empty
    ''' string.
    ''' </summary>
    Private Function GetWinVersion() As String
        Dim ResultatDemande, ObjetSysteme
        GetWinVersion = ""
        Try

            ResultatDemande = GetObject("winmgmts:\\.\root\cimv2").ExecQuery("Select * from Win32_OperatingSystem")

            For Each ObjetSysteme In ResultatDemande
                GetWinVersion = ObjetSysteme.Caption & " - Version: " & ObjetSysteme.Version
                Exit For
            Next
        Catch
        End Try
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim URL As String
        URL = Application.StartupPath & "\CVS\SAM.html"
        AfficherURL(URL)


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
		' The timer is stopped before the form is disposed, so no Tick touches Label6 afterwards.
		Timer1.Stop()
		If RadioButton1.Checked = True Then Langue = "Français"
        If RadioButton2.Checked = True Then Langue = "Anglais"
        If RadioButton3.Checked = True Then Langue = "Espagnol"
        If RadioButton4.Checked = True Then Langue = "Portugais"
        If RadioButton5.Checked = True Then Langue = "Allemand"
        ' Only the last four languages set LangueShort here. The first five keep the code their
        ' CheckedChanged handler set when the button was checked.
        If RadioButton6.Checked = True Then

			Langue = "Chinois"
			LangueShort = "_H"

		End If


        If RadioButton7.Checked = True Then
			Langue = "Vietnamien"
			LangueShort = "_F"

		End If

		If RadioButton8.Checked = True Then

			Langue = "Italien"
			LangueShort = "_G"

		End If

		If RadioButton9.Checked = True Then

			Langue = "Roumain"
			LangueShort = "_J"

		End If

		' The form and its timer are released before LancerLanlero runs, so nothing on this form
		' may be used after this point.
		Timer1.Dispose()
		Dispose()
		LancerLanlero()
	End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' End terminates the process at once, without running any further form events.
        Timer1.Enabled = False
        End
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim URL As String
        URL = Application.StartupPath & "\CVS\PW_CV_2017.pdf"
        AfficherURL(URL)

    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck. The body runs only when the button is checked, but the
    ''' scrolling reset after End If runs either way, so switching languages calls it once for each
    ''' button involved. The other eight handlers follow the same pattern with their own codes and
    ''' files.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            Button2.Text = "J'accepte"
            Button3.Text = "Je refuse"

            LangueShort = "_A"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 FR.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Français")

        End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            Button2.Text = "I accept"
            Button3.Text = "I refuse"

            LangueShort = "_B"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 EN.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Anglais")

		End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            Button2.Text = "Acepto"
            Button3.Text = "Rechazo"

            LangueShort = "_C"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 SP.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Espagnol")

		End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked = True Then
            Button2.Text = "Aceito"
            Button3.Text = "Recuso"

            LangueShort = "_D"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 PT.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Portugais")

		End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton5.Checked = True Then
            Button2.Text = "Ich akzeptiere"
            Button3.Text = "Ich lehne ab"

            LangueShort = "_E"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 DE.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Allemand")

		End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then
            Button2.Text = "我接受"
            Button3.Text = "我拒绝"

            LangueShort = "_H"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 CH.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Chinois")

		End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton7_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton7.CheckedChanged
        If RadioButton7.Checked = True Then
            Button2.Text = "Tôi chấp nhận"
            Button3.Text = "Tôi từ chối"

            LangueShort = "_F"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 VT.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Vietnamien")

		End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton8_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton8.CheckedChanged
        If RadioButton8.Checked = True Then
            Button2.Text = "Accetto"
            Button3.Text = "Rifiuto"

            LangueShort = "_G"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 IT.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Italien")

		End If
        InitialiserDefilementTraduction()
    End Sub

    Private Sub RadioButton9_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton9.CheckedChanged
        If RadioButton9.Checked = True Then
            Button2.Text = "Accept"
            Button3.Text = "Refuz"

            LangueShort = "_J"
            Label2.Text = RechercheResource("Z_Date")

            RichTextBox1.ReadOnly = True
			RichTextBox1.LoadFile(Application.StartupPath & "\Licences\Licence Lanlero V2 RO.rtf")
			RichTextBox1.ReadOnly = True
			EcrireLangue("Roumain")

		End If
        InitialiserDefilementTraduction()
    End Sub

#Region "Drapeaux"

	Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
		' PerformClick raises the radio button's Click, which checks it and so runs its
		' CheckedChanged handler.
		RadioButton1.PerformClick()

	End Sub

	Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
		RadioButton2.PerformClick()

	End Sub
	Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
		RadioButton3.PerformClick()

	End Sub


	Private Sub PictureBox5_Click(sender As Object, e As EventArgs) Handles PictureBox5.Click
		RadioButton4.PerformClick()

	End Sub


	Private Sub PictureBox6_Click(sender As Object, e As EventArgs) Handles PictureBox6.Click
		RadioButton5.PerformClick()

	End Sub


	Private Sub PictureBox7_Click(sender As Object, e As EventArgs) Handles PictureBox7.Click
		' The flag pictures are not in radio-button order: PictureBox7 selects RadioButton7, while
		' PictureBox9 selects RadioButton6.
		RadioButton7.PerformClick()

	End Sub

	Private Sub PictureBox8_Click(sender As Object, e As EventArgs) Handles PictureBox8.Click
		RadioButton8.PerformClick()

	End Sub

	Private Sub PictureBox9_Click(sender As Object, e As EventArgs) Handles PictureBox9.Click
		RadioButton6.PerformClick()

	End Sub


	Private Sub PictureBox10_Click(sender As Object, e As EventArgs) Handles PictureBox10.Click
		RadioButton9.PerformClick()

	End Sub

	Private Sub PictureBox12_Click(sender As Object, e As EventArgs) Handles PictureBox12.Click
		' These handlers open fixed web pages through AfficherURL, which shows the translated
		' error if explorer cannot be started.
		AfficherURL("http://cartography.example/")
	End Sub

	Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
		AfficherURL("http://cartography.example/00_index/index/CV_2017.pdf")
	End Sub

	Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
		AfficherURL("http://cartography.example")
	End Sub

	Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click
		AfficherURL("https://www.drapeaux-shop.com/Pins-de-l-amitie-Gif-Drapeau-Anime.html")
	End Sub

#End Region

	''' <summary>
	''' Each tick drops the first character, so the text moves one place to the left. "  ab" becomes
	''' " ab", then "ab", "b" and "". Once the text is empty, it is refilled with 25 leading spaces
	''' so the message enters again from the right.
	''' </summary>
	Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
		If Len(Label6.Text) = 0 Then Label6.Text = StrDup(25, " ") & RechercheResource("T0448")
		Label6.Text = Mid(Label6.Text, 2, Label6.Text.Length - 1)
	End Sub


	''' <summary>
	''' Messages over 100 characters scroll, left-aligned, behind 25 spaces. Shorter ones are
	''' centred and stay still with the timer off, so an 80-character message never scrolls.
	''' </summary>
	Private Sub InitialiserDefilementTraduction()
		Dim pStr As String

		' The timer is halted before Label6 changes, so a tick cannot trim the old text while it
		' is being replaced.
		Timer1.Enabled = False
		Timer1.Stop()
		If Len(RechercheResource("T0448")) > 100 Then
			Label6.TextAlign = ContentAlignment.MiddleLeft
			pStr = StrDup(25, " ") & RechercheResource("T0448")
			Label6.Text = pStr
			Timer1.Enabled = True
			Timer1.Start()
		Else
			Label6.TextAlign = ContentAlignment.MiddleCenter
			pStr = RechercheResource("T0448")
			Label6.Text = pStr
		End If

	End Sub

End Class
