Module Operations
    Public Sub DeplacerPointDansFond()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub AjouterPointDansFond()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub SupprimerPointDansFond()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub SupprimerElement(numCalque As Long)
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub AlignerPoints()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub RechercheSequencePoints()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub AfficherIdentifiantAModifier(numCalque As Long, pt As PointF)
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub ErreurIdenControlesCreation()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub ErreurIdenControlesModification()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Sub SelectionSurIdentifiant()
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Sub

    Public Function LoadCursorFromFile(path As String) As IntPtr
        Throw New NotImplementedException("Digitising and editing tools of the main form")
    End Function

    Public Sub ListerCalques_S_PtInPoly()
        ' Points dans surfaces, étape 1 : choisir le calque de surfaces dans ListBox6.
        ' GroupBox21 est placé dans la largeur de GroupBox1 comme les autres panneaux ; Button44 le referme.
        ListerCalquesPtInPoly(".S", "T0071")
        Fform1.GroupBox4.Hide()
        Fform1.GroupBox5.Hide()
        Fform1.GroupBox6.Hide()
        Fform1.GroupBox21.Top = Fform1.GroupBox2.Top
        Fform1.GroupBox21.Left = Fform1.GroupBox2.Left
        Fform1.GroupBox21.Show()
        Application.DoEvents()
    End Sub

    Public Sub ListerCalques_P_PtInPoly()
        ' étape 2 : choisir le calque de points. La liste vidée n'a plus de sélection, car
        ' Button43 relit ListBox6 dans le même clic.
        ListerCalquesPtInPoly(".P", "T0073")
    End Sub

    Private Sub ListerCalquesPtInPoly(ByVal TypeCalque As String, ByVal Titre As String)
        Fform1.GroupBox21.Text = RechercheResource(Titre)
        Fform1.ListBox6.Items.Clear()
        For i As Long = 0 To FN_NbCalquesTotal() - 1
            If FN_TypeCalqueSelectionne(i) = TypeCalque Then Fform1.ListBox6.Items.Add(TabCalques(i).NomCalque)
        Next
        Application.DoEvents()
    End Sub

    Public Sub EnregistrerPtInPoly()
        ' étape 3 : pour chaque point actif de NomcalquePoints, la première surface active de
        ' NomCalquePolys qui le contient (vide si aucune), en table texte à tabulations à côté du projet.
        Dim CalquePoints As Calque = TabCalques(FN_NumCalqueAssocie(NomcalquePoints))
        Dim CalquePolys As Calque = TabCalques(FN_NumCalqueAssocie(NomCalquePolys))
        Dim Fichier As String = System.IO.Path.GetDirectoryName(FichierAIDigit) & "\" & RechercheResource("T0248") & ".txt"
        Dim IdenSurface As String

        Fform1.ProgressBar1.Maximum = CalquePoints.nPolygones
        Fform1.ProgressBar1.Value = 0
        Fform1.ProgressBar1.Show()
        Using writerPtInPoly As New IO.StreamWriter(Fichier)
            writerPtInPoly.Write(NomcalquePoints & vbTab & NomCalquePolys & vbCrLf)
            For i As Long = 1 To CalquePoints.nPolygones
                With CalquePoints.FondPolygone(i)
                    If Not .Inactif AndAlso .nPointsPoly > 0 Then
                        IdenSurface = ""
                        For j As Long = 1 To CalquePolys.nPolygones
                            If Not CalquePolys.FondPolygone(j).Inactif AndAlso FN_PointDansPolygone(.Coord(1), CalquePolys.FondPolygone(j)) Then
                                IdenSurface = FN_IdenPtInPoly(CalquePolys.FondPolygone(j).Iden)
                                Exit For
                            End If
                        Next
                        writerPtInPoly.Write(FN_IdenPtInPoly(.Iden) & vbTab & IdenSurface & vbCrLf)
                    End If
                End With
                Fform1.ProgressBar1.Value = i
                Application.DoEvents()
            Next
        End Using

        Fform1.ProgressBar1.Hide()
        Fform1.GroupBox21.Hide()
        Fform1.GroupBox4.Show()
        Fform1.GroupBox5.Show()
        Fform1.GroupBox6.Show()
        Application.DoEvents()
    End Sub

    Private Function FN_IdenPtInPoly(ByVal Iden As String) As String
        ' CheckBox6 : "12-3" s'écrit "12", sans le numéro d'élément.
        Dim IndexTiret As Long = InStr(1, Iden, "-")
        If Fform1.CheckBox6.Checked And IndexTiret > 1 Then Return Mid(Iden, 1, IndexTiret - 1)
        Return Iden
    End Function
End Module
