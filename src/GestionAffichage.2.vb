Partial Module GestionAffichage
    Public Sub MarquerPoint(pt As PointF, couleur As String)
        Throw New NotImplementedException("Drawing the layers and finding the vertex under the mouse (the missing part of GestionAffichage)")
    End Sub

    Public Sub DessinerCalque(numCalque As Long, g As Graphics)
        Throw New NotImplementedException("Drawing the layers and finding the vertex under the mouse (the missing part of GestionAffichage)")
    End Sub

    Public Sub AfficherPointsGeoRef()
        Throw New NotImplementedException("Drawing the layers and finding the vertex under the mouse (the missing part of GestionAffichage)")
    End Sub

    Public Function CapturerPointDansFond(pt As PointF) As Boolean
        Throw New NotImplementedException("Drawing the layers and finding the vertex under the mouse (the missing part of GestionAffichage)")
    End Function

    Public Function RepererPointDansFond() As Boolean
        Throw New NotImplementedException("Drawing the layers and finding the vertex under the mouse (the missing part of GestionAffichage)")
    End Function

    Public Sub CapturerPoint(numCalque As Long, ByRef yaPoint As Boolean)
        Throw New NotImplementedException("Drawing the layers and finding the vertex under the mouse (the missing part of GestionAffichage)")
    End Sub
End Module
