' Handles zooming and the layer list of the main form. Each zoom handler follows the same
' sequence: clear the editing-mode flags, record the centre of the view, and hide Panel1 and
' PictureBox1. It then changes FacteurGrossissement, redraws through AfficherBitmap and
' DessinerFond, and scrolls the panel so the same point sits at the centre again before showing
' the panel. ListBox1 and CheckedListBox2 show the same layers row for row. One index serves
' TabCalques, TabCalquesCheck and TabCalquesCouleur, and the handlers keep both lists scrolled
' together. The tick-box handlers only ask for a redraw.
Imports SpreadsheetLight
Imports System.IO.Compression

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Steps the zoom factor up and redraws with the same point at the centre of the view. Below 1
    ''' the step is 0.1. At 1 or more the step is 0.2, or with Ctrl held a jump to the next factor
    ''' of a fixed set, whose top is 15 in a 64-bit process and 10 otherwise.
    ''' </summary>
    Private Sub BtnZoomIn_Click(sender As Object, e As EventArgs) Handles BtnZoomIn.Click

        Dim ValeurHScroll As Long
        Dim ValeurVScroll As Long

        ' Every editing-mode flag is cleared, so no edit in progress carries over to the new
        ' scale.
        YaNouveauPolygone = False

        YaModifierPoint = 0
        YaAjouterPoints = 0
        YaSupprimerPoints = 0
        YaRetirerElement = 0
        YaModifierIdentifiant = 0
        YaCopieArc = 0

        YaAlignerPoints = False

        ' The centre of the view is read before the panel and the picture are hidden, which
        ' sets the scroll bars back to 0.
        ValeurHScroll = Panel1.HorizontalScroll.Value + Panel1.ClientSize.Width / 2
        ValeurVScroll = Panel1.VerticalScroll.Value + Panel1.ClientSize.Height / 2
        Panel1.Hide()
        PictureBox1.Hide()
        ' DoEvents processes pending paint messages, so the hidden panel and the red button appear
        ' before the redraw runs.
        Application.DoEvents()
        ReinitialiserBoutons()

        BtnZoomIn.ForeColor = Color.Red
        Application.DoEvents()
        GroupBox10.Hide()
        BtnSearch.ForeColor = Color.LightBlue

        ' Sauvegarde des paramètres antérieurs
        Dim OldFacteurGrossissement As Double = FacteurGrossissement

        ' Calcul du nouveau facteur de grossissement
        If FacteurGrossissement < 1 Then
            ' Below 1 the factor climbs by 0.1 without rounding. Only a sum above 1 jumps straight
            ' to 2; a sum of exactly 1 stays at 1.
            FacteurGrossissement += 0.1
            If FacteurGrossissement > 1 Then
                FacteurGrossissement = 2
            End If
        ElseIf Environment.Is64BitProcess = True Then
            ' ModifierKeys And Keys.Control is nonzero while Ctrl is held, and VB reads a nonzero
            ' value as True.
            If Control.ModifierKeys And Keys.Control Then
                ' Select Case compares the Double with whole numbers, so only a whole factor from
                ' 1 to 14 has a next step. A factor such as 1.2, or one of 15 or more, falls to
                ' Case Else, beeps and stays unchanged. Example: 5 gives 8, and 8 gives 10.
                Select Case FacteurGrossissement
                    Case 1
                        FacteurGrossissement = 4
                    Case 2
                        FacteurGrossissement = 4
                    Case 3
                        FacteurGrossissement = 4

                    Case 4
                        FacteurGrossissement = 8
                    Case 5
                        FacteurGrossissement = 8
                    Case 6
                        FacteurGrossissement = 8
                    Case 7
                        FacteurGrossissement = 8

                    Case 8
                        FacteurGrossissement = 10
                    Case 9
                        FacteurGrossissement = 10

                    Case 10
                        FacteurGrossissement = 12
                    Case 11
                        FacteurGrossissement = 12

                    Case 12
                        FacteurGrossissement = 15
                    Case 13
                        FacteurGrossissement = 15
                    Case 14
                        FacteurGrossissement = 15

                    Case Else
                        Beep()
                End Select
            Else
                ' Without Ctrl the step is 0.2, rounded to one decimal so repeated additions stay
                ' on the 0.1 grid; this path has no upper limit. Example: 1 gives 1.2, then 1.4.
                FacteurGrossissement = Math.Round(FacteurGrossissement + 0.2, 1)
            End If
        Else
            ' In a 32-bit process the Ctrl steps stop at 10: 1 gives 2, 2 or 3 gives 4, and so on
            ' by twos up to 10. A whole factor of 10 or more, or any fraction, beeps and keeps its
            ' value.
            If Control.ModifierKeys And Keys.Control Then
                Select Case FacteurGrossissement
                    Case 1
                        FacteurGrossissement = 2

                    Case 2
                        FacteurGrossissement = 4
                    Case 3
                        FacteurGrossissement = 4

                    Case 4
                        FacteurGrossissement = 6
                    Case 5
                        FacteurGrossissement = 6

                    Case 6
                        FacteurGrossissement = 8
                    Case 7
                        FacteurGrossissement = 8

                    Case 8
                        FacteurGrossissement = 10
                    Case 9
                        FacteurGrossissement = 10

                    Case Else
                        Beep()
                End Select
            Else
                FacteurGrossissement = Math.Round(FacteurGrossissement + 0.2, 1)
            End If
        End If

        ' Affichage du facteur d'échelle

        AfficherValeurZoom()

        ' Réactivation des boutons
        BtnZoomIn.Show()
        BtnZoomOut.Show()

        PictureBox1.Enabled = True
        ' The scroll bars are set only after this redraw, so their Maximum, used in the clamp
        ' below, matches the image at the new factor.
        AfficherBitmap(False)
        DessinerFond()

        ' Setting Value outside the scroll bar's Minimum..Maximum throws, so each value is kept
        ' within the bar's range below. The empty Catch would leave the bar wherever the redraw
        ' left it.
        Try
            ' This keeps the view centred. ValeurHScroll and ValeurVScroll hold the centre of the
            ' old view, in pixels of the old factor; scaled to the new factor, it is put back at
            ' the centre of the view. Example: view 500 wide scrolled to 100, factor 1 to 2: the
            ' centre 350 becomes 700, and the bar goes to 450. Near an edge of the image the bar
            ' stops at its end.
            Panel1.HorizontalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurHScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Width / 2), Panel1.HorizontalScroll.Maximum - Panel1.HorizontalScroll.LargeChange + 1))
            Panel1.VerticalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurVScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Height / 2), Panel1.VerticalScroll.Maximum - Panel1.VerticalScroll.LargeChange + 1))

        Catch
        End Try

        ' Panel1 is shown last, so the view first appears at its final scroll position.
        ReinitialiserBoutons()
        Panel1.Show()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Steps the zoom factor down with the same centre-keeping redraw as BtnZoomIn_Click. At 1 or
    ''' more, a plain click takes off 1 and Ctrl jumps to a lower factor of a fixed set. Below 1 the
    ''' step is 0.1, down to a floor of 0.1. Unlike zooming in, it leaves GroupBox10 as it is.
    ''' </summary>
    Private Sub BtnZoomOut_Click(sender As Object, e As EventArgs) Handles BtnZoomOut.Click

        Dim ValeurHScroll As Long
        Dim ValeurVScroll As Long

        YaNouveauPolygone = False

        YaModifierPoint = 0
        YaAjouterPoints = 0
        YaSupprimerPoints = 0
        YaRetirerElement = 0
        YaModifierIdentifiant = 0
        YaCopieArc = 0

        YaAlignerPoints = False

        ValeurHScroll = Panel1.HorizontalScroll.Value + Panel1.ClientSize.Width / 2
        ValeurVScroll = Panel1.VerticalScroll.Value + Panel1.ClientSize.Height / 2
        Panel1.Hide()
        PictureBox1.Hide()
        Application.DoEvents()
        ReinitialiserBoutons()

        BtnZoomOut.ForeColor = Color.Red
        Application.DoEvents()
        BtnSearch.ForeColor = Color.LightBlue

        ' Sauvegarde de l'ancien paramètre
        Dim OldFacteurGrossissement As Double = FacteurGrossissement

        ' Only a factor of 1 or more is changed here; a factor already under 1 goes straight to
        ' the 0.1 step further down.
        If FacteurGrossissement >= 1 Then
            If Environment.Is64BitProcess = True Then
                If Control.ModifierKeys And Keys.Control Then
                    ' Ctrl steps in a 64-bit process: 16 to 30 give 15, 13 to 15 give 12, 11 and
                    ' 12 give 10, and 9 and 10 give 8. Then 5 to 8 give 4, 3 and 4 give 2, and 2
                    ' gives 1. A fraction, 1 itself, or more than 30 beeps and keeps its value, so
                    ' Ctrl never takes the factor under 1.
                    Select Case FacteurGrossissement
                        Case 30
                            FacteurGrossissement = 15
                        Case 29
                            FacteurGrossissement = 15
                        Case 28
                            FacteurGrossissement = 15
                        Case 27
                            FacteurGrossissement = 15
                        Case 26
                            FacteurGrossissement = 15
                        Case 25
                            FacteurGrossissement = 15
                        Case 24
                            FacteurGrossissement = 15
                        Case 23
                            FacteurGrossissement = 15
                        Case 22
                            FacteurGrossissement = 15
                        Case 21
                            FacteurGrossissement = 15
                        Case 20
                            FacteurGrossissement = 15
                        Case 19
                            FacteurGrossissement = 15
                        Case 18
                            FacteurGrossissement = 15
                        Case 17
                            FacteurGrossissement = 15
                        Case 16
                            FacteurGrossissement = 15

                        Case 15
                            FacteurGrossissement = 12
                        Case 14
                            FacteurGrossissement = 12
                        Case 13
                            FacteurGrossissement = 12

                        Case 12
                            FacteurGrossissement = 10
                        Case 11
                            FacteurGrossissement = 10

                        Case 10
                            FacteurGrossissement = 8
                        Case 9
                            FacteurGrossissement = 8

                        Case 8
                            FacteurGrossissement = 4
                        Case 7
                            FacteurGrossissement = 4
                        Case 6
                            FacteurGrossissement = 4
                        Case 5
                            FacteurGrossissement = 4

                        Case 4
                            FacteurGrossissement = 2
                        Case 3
                            FacteurGrossissement = 2

                        Case 2
                            FacteurGrossissement = 1

                        Case Else
                            Beep()
                    End Select
                Else
                    ' A plain click takes off a whole 1, so 3.4 gives 2.4; a result under 1 is
                    ' handled below.
                    FacteurGrossissement = FacteurGrossissement - 1
                End If
            Else
                If Control.ModifierKeys And Keys.Control Then
                    ' Ctrl steps in a 32-bit process: 11 to 30 give 10, 9 and 10 give 8, 7 and 8
                    ' give 6, 5 and 6 give 4, 3 and 4 give 2, and 2 gives 1. Any other value beeps
                    ' and stays.
                    Select Case FacteurGrossissement
                        Case 30
                            FacteurGrossissement = 10
                        Case 29
                            FacteurGrossissement = 10
                        Case 28
                            FacteurGrossissement = 10
                        Case 27
                            FacteurGrossissement = 10
                        Case 26
                            FacteurGrossissement = 10
                        Case 25
                            FacteurGrossissement = 10
                        Case 24
                            FacteurGrossissement = 10
                        Case 23
                            FacteurGrossissement = 10
                        Case 22
                            FacteurGrossissement = 10
                        Case 21
                            FacteurGrossissement = 10
                        Case 20
                            FacteurGrossissement = 10
                        Case 19
                            FacteurGrossissement = 10
                        Case 18
                            FacteurGrossissement = 10
                        Case 17
                            FacteurGrossissement = 10
                        Case 11 To 16
                            FacteurGrossissement = 10

                        Case 10
                            FacteurGrossissement = 8
                        Case 9
                            FacteurGrossissement = 8

                        Case 8
                            FacteurGrossissement = 6
                        Case 7
                            FacteurGrossissement = 6

                        Case 6
                            FacteurGrossissement = 4
                        Case 5
                            FacteurGrossissement = 4

                        Case 4
                            FacteurGrossissement = 2
                        Case 3
                            FacteurGrossissement = 2

                        Case 2
                            FacteurGrossissement = 1

                        Case Else
                            Beep()
                    End Select
                Else
                    FacteurGrossissement = FacteurGrossissement - 1
                End If
            End If
        End If

        ' A whole step down that falls under 1 (1 gives 0, 1.2 gives 0.2) becomes 0.99 here and
        ' then 0.9 below. This means the first factor under 1 is always 0.9.
        If FacteurGrossissement < 1 And OldFacteurGrossissement >= 1 Then
            FacteurGrossissement = 0.99
        End If

        If FacteurGrossissement = 0.99 Then
            FacteurGrossissement = 0.9
        ElseIf FacteurGrossissement < 1 Then
            ' A factor that was already under 1 arrives here unchanged and loses 0.1: 0.5 gives
            ' 0.4. Rounding to one decimal keeps it on the 0.1 grid.
            FacteurGrossissement = Math.Round(FacteurGrossissement - 0.1, 1)
        End If

        ' 0.1 is the floor: a step down from 0.1 reaches 0, is set back to 0.1, and beeps.
        If FacteurGrossissement < 0.1 Then
            FacteurGrossissement = 0.1
            Beep()
        End If

        ' Affichage du facteur d'échelle

        AfficherValeurZoom()

        ' Réactivation des boutons
        BtnZoomIn.Show()
        BtnZoomOut.Show()

        PictureBox1.Enabled = True
        AfficherBitmap(False)
        DessinerFond()

        Try
            ' Same clamped centring as in BtnZoomIn_Click. Example: a view 500 wide scrolled to
            ' 300, going from factor 2 to 1, has its centre 550 become 275, so the bar goes to 275
            ' minus 250, which is 25.
            Panel1.HorizontalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurHScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Width / 2), Panel1.HorizontalScroll.Maximum - Panel1.HorizontalScroll.LargeChange + 1))
            Panel1.VerticalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurVScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Height / 2), Panel1.VerticalScroll.Maximum - Panel1.VerticalScroll.LargeChange + 1))

        Catch
        End Try

        ReinitialiserBoutons()
        Panel1.Show()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' At a factor of 1 or more, jumps to 10 or 5 depending on the button's Tag. Below 1 it only
    ''' makes the same 0.1 step as BtnZoomIn_Click. The view is then recentred on the same point.
    ''' </summary>
    Private Sub BtnZoom10X_Click(sender As Object, e As EventArgs) Handles BtnZoom10X.Click

        Dim ValeurHScroll As Long
        Dim ValeurVScroll As Long

        YaNouveauPolygone = False

        YaModifierPoint = 0
        YaAjouterPoints = 0
        YaSupprimerPoints = 0
        YaRetirerElement = 0
        YaModifierIdentifiant = 0
        YaCopieArc = 0

        YaAlignerPoints = False

        ValeurHScroll = Panel1.HorizontalScroll.Value + Panel1.ClientSize.Width / 2
        ValeurVScroll = Panel1.VerticalScroll.Value + Panel1.ClientSize.Height / 2
        Panel1.Hide()
        PictureBox1.Hide()
        Application.DoEvents()
        ReinitialiserBoutons()

        BtnZoom10X.ForeColor = Color.Red
        Application.DoEvents()
        GroupBox10.Hide()
        Application.DoEvents()
        BtnSearch.ForeColor = Color.LightBlue

        ' Sauvegarde des paramètres antérieurs
        Dim OldFacteurGrossissement As Double = FacteurGrossissement

        If FacteurGrossissement < 1 Then
            FacteurGrossissement += 0.1
            If FacteurGrossissement > 1 Then
                FacteurGrossissement = 2
            End If
        Else
            ' Tag is compared as text: only "10X" gives 10, and any other Tag gives 5.
            If BtnZoom10X.Tag = "10X" Then
                FacteurGrossissement = 10
            Else
                FacteurGrossissement = 5
            End If
        End If

        ' Affichage du facteur d'échelle

        AfficherValeurZoom()

        ' Réactivation des boutons
        BtnZoomIn.Show()
        BtnZoomOut.Show()
        ' All four zoom buttons are shown here, not only the two that BtnZoomIn_Click shows.
        BtnZoom10X.Show()
        BtnZoom1X.Show()

        PictureBox1.Enabled = True
        AfficherBitmap(False)
        DessinerFond()

        Try
            ' Example: centre 350 at factor 1 going to 10 becomes 3500; minus half of a 500-pixel
            ' view, the bar goes to 3250, if its range reaches that far.
            Panel1.HorizontalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurHScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Width / 2), Panel1.HorizontalScroll.Maximum - Panel1.HorizontalScroll.LargeChange + 1))
            Panel1.VerticalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurVScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Height / 2), Panel1.VerticalScroll.Maximum - Panel1.VerticalScroll.LargeChange + 1))

        Catch
        End Try

        ReinitialiserBoutons()
        Panel1.Show()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Sets the factor back to 1 when it is 1 or more. Below 1 it makes the 0.1 step up instead, so
    ''' from 0.5 one click gives 0.6, not 1.
    ''' </summary>
    Private Sub BtnZoom1X_Click(sender As Object, e As EventArgs) Handles BtnZoom1X.Click

        Dim ValeurHScroll As Long
        Dim ValeurVScroll As Long

        YaNouveauPolygone = False

        YaModifierPoint = 0
        YaAjouterPoints = 0
        YaSupprimerPoints = 0
        YaRetirerElement = 0
        YaModifierIdentifiant = 0
        YaCopieArc = 0

        YaAlignerPoints = False

        ValeurHScroll = Panel1.HorizontalScroll.Value + Panel1.ClientSize.Width / 2
        ValeurVScroll = Panel1.VerticalScroll.Value + Panel1.ClientSize.Height / 2
        Panel1.Hide()
        PictureBox1.Hide()
        Application.DoEvents()
        ReinitialiserBoutons()

        BtnZoom1X.ForeColor = Color.Red
        Application.DoEvents()
        GroupBox10.Hide()
        Application.DoEvents()
        BtnSearch.ForeColor = Color.LightBlue

        ' Sauvegarde des paramètres antérieurs
        Dim OldFacteurGrossissement As Double = FacteurGrossissement

        If FacteurGrossissement < 1 Then
            FacteurGrossissement += 0.1
            If FacteurGrossissement > 1 Then
                FacteurGrossissement = 2
            End If
        Else
            FacteurGrossissement = 1
        End If

        ' Affichage du facteur d'échelle

        AfficherValeurZoom()

        ' Réactivation des boutons
        BtnZoomIn.Show()
        BtnZoomOut.Show()
        BtnZoom10X.Show()
        BtnZoom1X.Show()

        PictureBox1.Enabled = True
        AfficherBitmap(False)
        DessinerFond()

        Try
            ' Going from 4 to 1 divides the centre by 4: centre 2000 becomes 500, and with a
            ' 500-pixel view the bar goes to 250.
            Panel1.HorizontalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurHScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Width / 2), Panel1.HorizontalScroll.Maximum - Panel1.HorizontalScroll.LargeChange + 1))
            Panel1.VerticalScroll.Value = Math.Max(0, Math.Min(CInt(ValeurVScroll * FacteurGrossissement / OldFacteurGrossissement - Panel1.ClientSize.Height / 2), Panel1.VerticalScroll.Maximum - Panel1.VerticalScroll.LargeChange + 1))

        Catch
        End Try

        ReinitialiserBoutons()
        Panel1.Show()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Redraws only when YaBitmap is True and no new polygone is being drawn.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged

        If YaBitmap = True And YaNouveauPolygone = False Then
            DessinerFond()
        End If


    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

        DessinerFond()

    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged

        DessinerFond()

    End Sub

    ''' <summary>
    ''' CheckBox8 is offered only while CheckBox7 is ticked; either way the view is redrawn.
    ''' </summary>
    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged

        If CheckBox7.Checked = False Then
            CheckBox8.Hide()
        Else
            CheckBox8.Show()
        End If
        DessinerFond()

    End Sub

    Private Sub CheckBox8_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged

        DessinerFond()

    End Sub

    ''' <summary>
    ''' Both lists show the same layers in the same rows, so scrolling one sets the first visible
    ''' row of the other.
    ''' </summary>
    Private Sub CheckedListBox2_MouseWheel(sender As Object, e As MouseEventArgs) Handles CheckedListBox2.MouseWheel

        ListBox1.TopIndex = CheckedListBox2.TopIndex

    End Sub

    ''' <summary>
    ''' ItemCheck is raised before the box changes, so GetItemCheckState still returns the old
    ''' state: Checked means the box is being cleared. The new state is stored in TabCalquesCheck
    ''' under the same index.
    ''' </summary>
    Private Sub CheckedListBox2_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox2.ItemCheck

        Dim Index As Object

        Index = e.Index

        If CheckedListBox2.GetItemCheckState(Index) = CheckState.Checked Then

            ' Unticking the selected layer also deselects it in ListBox1, which raises
            ' ListBox1_SelectedIndexChanged, and hides GroupBox6.
            If ListBox1.GetSelected(Index) = True Then
                ListBox1.SetSelected(Index, False)
                GroupBox6.Hide()
                Application.DoEvents()
            End If

            TabCalquesCheck(Index) = False

        Else

            If ListBox1.GetSelected(Index) = True Then
                ' Ticking the selected layer shows GroupBox6 again, unless GroupBox12 is on
                ' screen.
                If GroupBox12.Visible = False Then
                    GroupBox6.Show()
                Else
                    GroupBox6.Hide()
                End If
                Application.DoEvents()
            End If

            TabCalquesCheck(Index) = True

        End If

    End Sub

    ''' <summary>
    ''' GroupBox22 is closed with a beep as soon as no layer is ticked or none is selected in
    ''' ListBox1. In every case the view is redrawn.
    ''' </summary>
    Private Sub CheckedListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckedListBox2.SelectedIndexChanged

        If GroupBox22.Visible = True Then
            If CheckedListBox2.CheckedItems.Count = 0 Or ListBox1.SelectedItems.Count = 0 Then
                GroupBox22.Hide()
                Beep()
            End If
        End If

        Application.DoEvents()
        DessinerFond()

    End Sub

    ''' <summary>
    ''' Keyboard moves do not raise MouseWheel, so the rows are lined up again on KeyUp.
    ''' </summary>
    Private Sub CheckedListBox2_KeyUp(sender As Object, e As KeyEventArgs) Handles CheckedListBox2.KeyUp

        ListBox1.TopIndex = CheckedListBox2.TopIndex
        Application.DoEvents()

    End Sub

    Private Sub ListBox1_MouseWheel(sender As Object, e As MouseEventArgs) Handles ListBox1.MouseWheel

        CheckedListBox2.TopIndex = ListBox1.TopIndex

    End Sub

    ''' <summary>
    ''' Selecting a layer clears the editing modes, ticks the layer and makes it CalqueEnCours. It
    ''' then shows only the toolbar buttons that suit the layer's type and content.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

        GroupBox10.Hide()
        Refresh()
        Application.DoEvents()

        YaNouveauPolygone = False
        YaModifierPoint = 0
        YaAjouterPoints = 0
        YaSupprimerPoints = 0
        YaRetirerElement = 0
        YaModifierIdentifiant = 0
        YaCopieArc = 0

        YaAlignerPoints = False

        Dim Index As Long

        ' SelectedIndex is -1 when nothing is selected, and then only the steps after the If run.
        Index = ListBox1.SelectedIndex

        If Index > -1 Then

            ' Selecting a layer also ticks it. When this changes the box,
            ' CheckedListBox2_ItemCheck sets TabCalquesCheck for that layer.
            CheckedListBox2.SetItemChecked(Index, True)

            ' GestionBarreOutils reads the layer in CalqueEnCours.
            CalqueEnCours = TabCalques(Index)
            GestionBarreOutils()

            ' A layer of type ".P" gets no add-point or remove-point buttons; any other type shows
            ' them.
            If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne()) = ".P" Then
                BtnAddPt.Hide()
                BtnRemPt.Hide()
            Else
                BtnAddPt.Show()
                BtnRemPt.Show()
            End If

            Application.DoEvents()

            ' With no polygone in the selected layer, every button that works on an existing
            ' element is hidden, along with BtnStopDigit.
            If FN_NumCalqueSelectionne() >= 0 Then
                CalqueEnCours = TabCalques(FN_NumCalqueSelectionne())

                If CalqueEnCours.nPolygones = 0 Then
                    BtnStopDigit.Hide()
                    BtnMovePt.Hide()
                    BtnAddPt.Hide()
                    BtnRemPt.Hide()
                    BtnRemElem.Hide()
                    BtnIdenElem.Hide()
                    BtnAlignerPoints.Hide()
                    Application.DoEvents()
                End If

            End If

            If GroupBox12.Visible = False Then
                GroupBox6.Show()
            Else
                GroupBox6.Hide()
            End If

            ' This test sets GroupBox6 on each path: it is shown only when GroupBox2 is hidden and
            ' YaGeoreferencement is False.
            If GroupBox2.Visible = False Then
                If YaGeoreferencement = True Then
                    GroupBox6.Hide()
                Else
                    GroupBox6.Show()
                End If
            Else
                GroupBox6.Hide()
            End If

        End If

        ReinitialiserBoutons()

        ' CheckBox9 is offered only for a layer of type ".S". This test also runs when no layer is
        ' selected.
        If FN_TypeCalqueSelectionne(FN_NumCalqueSelectionne()) = ".S" Then
            CheckBox9.Show()
        Else
            CheckBox9.Hide()
        End If

        Label7.Hide()
        GroupBox8.Hide()
        Application.DoEvents()

        ' When YaSupprimerCalque is True, the handler stops before DessinerFond.
        If YaSupprimerCalque = True Then
            Exit Sub
        End If

        DessinerFond()

    End Sub

    Private Sub ListBox1_KeyUp(sender As Object, e As KeyEventArgs) Handles ListBox1.KeyUp

        CheckedListBox2.TopIndex = ListBox1.TopIndex
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Draws each row of ListBox1 by hand. A selected row gets a swatch in the layer's colour from
    ''' TabCalquesCouleur, a pale turquoise background and bold text; any other row gets plain text
    ''' only.
    ''' </summary>
    Private Sub ListBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ListBox1.DrawItem

        Dim items As ListBox.ObjectCollection
        Dim text As String
        Dim font As Drawing.Font
        Dim boldfont As Drawing.Font

        Dim backbrush As Object
        Dim whitebrush As Object
        Dim textbrush As Object
        Dim brush As Object

        Dim bounds As Rectangle
        Dim boundsColor As Rectangle

        ' A draw request can come with Index -1, which has no item to read.
        If e.Index < 0 Then Exit Sub

        items = ListBox1.Items
        text = items(e.Index.ToString())
        font = e.Font
        boldfont = New Drawing.Font(font.FontFamily, font.Size, FontStyle.Bold)

        backbrush = New SolidBrush(TabCalquesCouleur(e.Index))
        whitebrush = New SolidBrush(Color.White)
        textbrush = New SolidBrush(Color.Black)
        brush = New SolidBrush(Color.PaleTurquoise)



        ' The first 20 pixels of the row hold the swatch, which is 8 pixels high and starts 4
        ' pixels below the row's top. The text starts 20 pixels to the right.
        bounds = e.Bounds
        boundsColor = bounds
        boundsColor.Width = 20
        boundsColor.Y = boundsColor.Y + 4
        boundsColor.Height = 8
        bounds.X = bounds.Left + 20

        If ListBox1.GetSelected(e.Index) Then
            e.Graphics.FillRectangle(whitebrush, bounds)
            e.Graphics.FillRectangle(backbrush, boundsColor)
            e.Graphics.FillRectangle(brush, bounds)
            e.Graphics.DrawString(text, boldfont, textbrush, bounds)
        Else
            e.Graphics.DrawString(text, font, textbrush, bounds)
        End If
        ' Only the font and brushes created here are freed; e.Font belongs to the list and is not
        ' disposed.
        boldfont.Dispose() : backbrush.Dispose() : whitebrush.Dispose() : textbrush.Dispose() : brush.Dispose()

        ' Synchroniser le défilement de la liste des cases à cocher
        CheckedListBox2.TopIndex = ListBox1.TopIndex

    End Sub

    ''' <summary>
    ''' Double-clicking an entry of ListBox2 copies it to ListBox3, and Button26 is shown only while
    ''' ListBox3 has entries. With nothing selected, s is Nothing, which VB compares equal to "", so
    ''' nothing is added. The same entry can be added more than once.
    ''' </summary>
    Private Sub ListBox2_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListBox2.MouseDoubleClick

        Dim s As String = ListBox2.SelectedItem

        If s <> "" Then
            ListBox3.Items.Add(s)
        End If

        If ListBox3.Items.Count > 0 Then
            Button26.Show()
        Else
            Button26.Hide()
        End If

    End Sub

End Class
