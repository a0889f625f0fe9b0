Public Class Form2
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim L As Long
        ' For example, if Fform1 is 1200 wide and GroupBox1 is 300, Left is (900 - 460) / 2 = 220.
        L = Fform1.Width - Fform1.GroupBox1.Width
        Me.Left = (L - Me.Width) / 2
        L = Fform1.Height
        Me.Top = (L) / 7
        RichTextBox1.Enabled = True

        Try

            ' If a label cannot be loaded, the message is shown and End closes the whole
            ' application.
            Me.Text = RechercheResource("T0331")
            Button1.Text = RechercheResource("T0017")
            Button2.Text = RechercheResource("T0366")

        Catch ex As Exception

            Dim ErreurReadMe As String
            ErreurReadMe = RechercheResource("T0296") & vbCrLf & vbCrLf &
           RechercheResource("T0297") & vbCrLf &
           ex.Message & vbCrLf & vbCrLf &
           RechercheResource("T0298")
            MsgBox(ErreurReadMe, MsgBoxStyle.Critical)
            End

        End Try

        Application.DoEvents
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Setting DialogResult ends ShowDialog and hides the form without disposing it, so the
        ' same instance can be shown again. Under Mono a plain Hide left the main form disabled.
        Me.DialogResult = DialogResult.OK
        Application.DoEvents
        Me.RichTextBox1.Clear()
        Application.DoEvents
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Copier le au presse-papier
        Clipboard.SetText(RichTextBox1.Text, TextDataFormat.Text)
        Application.DoEvents
    End Sub
End Class
