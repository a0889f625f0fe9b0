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
        Throw New NotImplementedException("Layer tools: centroids, points in surfaces, colours, printing, and the panels' cancel buttons")
    End Sub

    Public Sub ListerCalques_P_PtInPoly()
        Throw New NotImplementedException("Layer tools: centroids, points in surfaces, colours, printing, and the panels' cancel buttons")
    End Sub

    Public Sub EnregistrerPtInPoly()
        Throw New NotImplementedException("Layer tools: centroids, points in surfaces, colours, printing, and the panels' cancel buttons")
    End Sub

    Public Function FN_PolygonArea(p As Polygone) As Double
        Throw New NotImplementedException("Layer tools: centroids, points in surfaces, colours, printing, and the panels' cancel buttons")
    End Function

    Public Function CalculerCentroide(c As Calque, i As Long) As PointF
        Throw New NotImplementedException("Layer tools: centroids, points in surfaces, colours, printing, and the panels' cancel buttons")
    End Function
End Module
