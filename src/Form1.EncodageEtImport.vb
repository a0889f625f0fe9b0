' Lets the user choose the text encoding used for DBF data, and starts imports and the GeoJSON
' export. Button54 fills ListBox10 with a placeholder entry and every system encoding, as "number
' name". Four keys (the placeholder, 12000, 1252 and 65001) come first and are drawn in green.
' Picking an entry keeps only the number in EncodageDBF, sets the change flags and clears the
' lists and grid. Button65 asks for a file and sends it to the importer of the checked format.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO.Compression
Imports System.Security.Permissions
Imports System.Security.AccessControl
Imports SpreadsheetLight
Imports MathNet.Numerics
Imports System.Drawing.Text
Imports System.Text
Imports System.Data.SqlTypes
Imports System.Text.RegularExpressions.Regex
Imports System.Globalization.CultureInfo

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button54_Click(sender As Object, e As EventArgs) Handles Button54.Click
        ListBox10.Items.Clear()
        Dim CodePage As String
        Dim DisplayName As String
        Dim NumeroPage As String
        Dim Pages As List(Of String) = New List(Of String)
        Dim AutresPages As List(Of String) = New List(Of String)
        Dim i2 As Long

        ' Ajout de la page ISO et du codage
        CodePage = "00000 " & RechercheResource("T0458")
        Pages.Add(CodePage)
        ' Ajout page iso system
        For i2 = 0 To System.Text.Encoding.GetEncodings().Length - 1
            DisplayName = System.Text.Encoding.GetEncodings()(i2).DisplayName.ToString()
            ' The integer code page is turned into text here, so the prefix tests and the sort
            ' below work on strings.
            CodePage = (System.Text.Encoding.GetEncodings()(i2).CodePage)
            NumeroPage = CodePage.ToString()
            ' Only these three code pages join the placeholder in the leading group; every other
            ' encoding goes to AutresPages, which is listed after it.
            If NumeroPage = "12000" Or NumeroPage = "1252" Or NumeroPage = "65001" Then

                Pages.Add(NumeroPage & " " & DisplayName)

            Else

                AutresPages.Add(NumeroPage & " " & DisplayName)

            End If
        Next i2

        ' Both sorts compare text, not numbers, so "12000 …" sorts before "1252 …", and "1200 …"
        ' before "437 …".
        Pages.Sort()
        AutresPages.Sort()
        For Each CodeTrie In Pages
            If CodeTrie = "" Then CodeTrie = "X"
            ListBox10.Items.Add(CodeTrie)
        Next
        For Each CodeTrie In AutresPages
            If CodeTrie = "" Then CodeTrie = "X"
            ListBox10.Items.Add(CodeTrie)
        Next


        ' The panel stays open, with Button54 hidden, until Cancel (Button71) reverses both steps.
        GroupBox30.Show()
        Button54.Hide()
        System.Windows.Forms.Application.DoEvents
    End Sub

    Private Sub Button71_Click(sender As Object, e As EventArgs) Handles Button71.Click

        ' CANCEL

        GroupBox30.Hide()
        Button54.Show()
        System.Windows.Forms.Application.DoEvents


    End Sub

    Private Sub ListBox10_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox10.DrawItem
        e.DrawBackground()
        Dim data As String = CType(ListBox10.Items(e.Index), String)
        ' The key is the text before the first space, and every item added by Button54 has one.
        Dim PosEspace As Long = InStr(1, data, " ", CompareMethod.Binary)
        data = Mid(data, 1, PosEspace - 1)
        If data = "00000" Or data = "1252" Or data = "12000" Or data = "65001" Then
            e.Graphics.DrawString(ListBox10.Items(e.Index).ToString(), e.Font, Brushes.ForestGreen, New PointF(e.Bounds.X, e.Bounds.Y))
        Else
            e.Graphics.DrawString(ListBox10.Items(e.Index).ToString(), e.Font, Brushes.Black, New PointF(e.Bounds.X, e.Bounds.Y))
        End If

        ' A selected item is filled over after the first draw, so its text is drawn again on top
        ' of the fill.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(Brushes.PaleGreen, e.Bounds)
            e.Graphics.DrawString(ListBox10.Items(e.Index).ToString(), e.Font, Brushes.DarkOliveGreen, New PointF(e.Bounds.X, e.Bounds.Y))
        End If
        e.DrawFocusRectangle()

    End Sub

    Private Sub Button70_Click(sender As Object, e As EventArgs) Handles Button70.Click
        Dim PosEspace As Long
        ' From "1252 Western European (Windows)" only "1252" is kept, and from the placeholder
        ' only "00000". With no selection the only effect is a beep.
        EncodageDBF = ListBox10.SelectedItem
        If EncodageDBF = "" Then
            Beep()
        Else
            PosEspace = InStr(1, EncodageDBF, " ", CompareMethod.Binary)
            EncodageDBF = Mid(EncodageDBF, 1, PosEspace - 1)
            ChangeEncodageDBF = True
            ' The lists and grid are emptied so that nothing read under the previous encoding
            ' stays on screen.
            GroupBox13.Hide()
            ListBox2.Items.Clear()
            ListBox3.Items.Clear()
            GroupBox13.Hide()
            ListBox2.Items.Clear()
            ListBox3.Items.Clear()
            DataGridView1.Rows.Clear()
            DataGridView1.Columns.Clear()

            System.Windows.Forms.Application.DoEvents
            ControleBouton7 = 1
        End If

    End Sub

    ''' <summary>
    ''' A click applies the entry at once through Button70's handler, without a separate confirm
    ''' step.
    ''' </summary>
    Private Sub ListBox10_Click(sender As Object, e As EventArgs) Handles ListBox10.Click
        Button70.PerformClick()
        System.Windows.Forms.Application.DoEvents
    End Sub

    ''' <summary>
    ''' A click or double-click in ListBox2 closes the encoding panel through the Cancel handler.
    ''' </summary>
    Private Sub ListBox2_Click(sender As Object, e As EventArgs) Handles ListBox2.Click
        Button71.PerformClick()
        System.Windows.Forms.Application.DoEvents
    End Sub

    Private Sub ListBox2_DoubleClick(sender As Object, e As EventArgs) Handles ListBox2.DoubleClick
        Button71.PerformClick()
        System.Windows.Forms.Application.DoEvents
    End Sub

    ''' <summary>
    ''' "Valider" of the import panel: the file of the format checked in GroupBox26 is asked, put in
    ''' its importer's global, and imported.
    ''' </summary>
    Private Sub Button65_Click(sender As Object, e As EventArgs) Handles Button65.Click
        WindowState = FormWindowState.Maximized
        PanelBoutons.Show()
        GroupBox7.Hide()
        Application.DoEvents()
        ' The file name is taken before the format is tested. AI gets it as an argument, and every
        ' other format gets it through its own global.
        Dim Fichier As String = NommerFichierImporter()
        If RadioButton32.Checked Then
            FichierSHP = Fichier
            ImporterFichierSHP()
        ElseIf RadioButton20.Checked Then
            FichierMIF = Fichier
            ImporterFichierMIF()
        ElseIf RadioButton21.Checked Then
            FichierSAS = Fichier
            ImporterFichierSAS()
        ElseIf RadioButton16.Checked Then
            ImporterFichierAI(Fichier)
        ElseIf RadioButton13.Checked Then
            FichierGPKG = Fichier
            ConvertirGPKG2SHP()
        ElseIf RadioButton14.Checked Then
            FichierGEOJSON = Fichier
            ConvertirGEOJSON2SHP()
        End If
        ' Panel1 is shown again after any branch, even when no format is checked.
        Panel1.Show()
        Panel1.Refresh()
    End Sub

    Private Sub Button55_Click(sender As Object, e As EventArgs) Handles Button55.Click
        ' The button state is reset before the export runs.
        ReInitialiserVarBoutons()
        ExporterSHP2GEOJSON()
    End Sub
End Class
