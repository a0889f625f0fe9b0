''' <summary>
''' Picks a display colour for a layer from a fixed palette of 31 named colours. It returns the
''' first palette colour that no existing layer already holds in TabCalquesCouleur. The palette is
''' filled in a set order, so new layers receive colours in that order. Once every palette colour is
''' taken, the choice wraps back to the first one.
''' </summary>
Module Couleurs

    Public Function FN_ChoixCouleurCalque() As Color

        ' Slot 0 of each array is never used; the palette lives in slots 1 to 31, matching the
        ' loops below.
        Dim Nom(31) As String
        Dim Couleurs(31) As Color
        Dim Util(31) As Boolean
        Dim CouleurRetour As Color
        Dim i As Long
        Dim j As Long
        Dim n As Long

        CouleurRetour = Color.Red

        i = 1
        Nom(i) = "DeepSkyBlue"
        i = i + 1
        Nom(i) = "Tomato"
        i = i + 1
        Nom(i) = "LimeGreen"
        i = i + 1
        Nom(i) = "Blue"
        i = i + 1
        Nom(i) = "Fuchsia"
        i = i + 1
        Nom(i) = "Green"
        i = i + 1
        Nom(i) = "Red"
        i = i + 1
        Nom(i) = "Cyan"
        i = i + 1
        Nom(i) = "Coral"
        i = i + 1
        Nom(i) = "DarkCyan"
        i = i + 1
        Nom(i) = "Chocolate"
        i = i + 1
        Nom(i) = "DarkKhaki"
        i = i + 1
        Nom(i) = "RoyalBlue"
        i = i + 1
        Nom(i) = "Crimson"
        i = i + 1
        Nom(i) = "Lime"
        i = i + 1
        Nom(i) = "Gold"
        i = i + 1
        Nom(i) = "HotPink"
        i = i + 1
        Nom(i) = "GreenYellow"
        i = i + 1
        Nom(i) = "Brown"
        i = i + 1
        Nom(i) = "Yellow"
        i = i + 1
        Nom(i) = "DarkBlue"
        i = i + 1
        Nom(i) = "SandyBrown"
        i = i + 1
        Nom(i) = "MediumTurquoise"
        i = i + 1
        Nom(i) = "DodgerBlue"
        i = i + 1
        Nom(i) = "DarkGreen"
        i = i + 1
        Nom(i) = "Peru"
        i = i + 1
        Nom(i) = "MediumSlateBlue"
        i = i + 1
        Nom(i) = "SlateGray"
        i = i + 1
        Nom(i) = "OliveDrab"
        i = i + 1
        Nom(i) = "DarkOrchid"
        i = i + 1
        Nom(i) = "DarkSlateBlue"
        ' Util(j) marks palette slot j as already held by a layer; every slot starts unmarked.
        For j = 1 To 31
            Couleurs(j) = Color.FromName(Nom(j))
            Util(j) = False
        Next j

        ' Layer entries 0 through FN_NbCalquesTotal() minus 2 are checked, so the highest-numbered
        ' layer's colour is not counted.
        For i = 1 To GestionCalques.FN_NbCalquesTotal() - 1
            For j = 1 To 31
                ' Exit For stops at the first matching slot, so each layer marks at most one
                ' colour.
                If TabCalquesCouleur(i - 1) = Couleurs(j) Then
                    Util(j) = True
                    Exit For
                End If
            Next j
        Next i

        ' n stays -1 only when all 31 colours are marked.
        n = -1
        For j = 1 To 31
            If Util(j) = False Then
                n = j
                Exit For
            End If
        Next j

        ' With every colour taken, the palette restarts at DeepSkyBlue. For example, if the layers
        ' hold only DeepSkyBlue and Tomato, n is 3 and LimeGreen is returned.
        If n = -1 Then n = 1

        CouleurRetour = Couleurs(n)

        Return CouleurRetour

    End Function

End Module
