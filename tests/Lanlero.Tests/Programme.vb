''' <summary>
''' Places the tests where the program runs: under Mono, Application.StartupPath is the folder of
''' the first command-line argument, the test host's; it is pointed at the Lanlero.exe beside the
''' tests, where the build copies the program's data files. HOME is a folder of the tests' own.
''' </summary>
Friend Module Programme
    <DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(argc As Integer, <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.LPStr)> argv As String()) As Integer
    End Function

    Private Prepare As Boolean

    Public Sub Preparer()
        If Prepare Then Return
        Prepare = True
        Dim dossier As String = AppDomain.CurrentDomain.BaseDirectory
        mono_runtime_set_main_args(1, {Path.Combine(dossier, "Lanlero.exe")})
        Dim maison As String = Path.Combine(dossier, "home")
        Directory.CreateDirectory(maison)
        Environment.SetEnvironmentVariable("HOME", maison)
    End Sub

    ''' <summary>An element of the points pts, in image pixels.</summary>
    Friend Function Element(iden As String, inactif As Boolean, ParamArray pts As PointF()) As Polygone
        Dim p As New Polygone With {.Iden = iden, .Inactif = inactif, .nPointsPoly = pts.Length}
        ReDim p.Coord(pts.Length)
        Array.Copy(pts, 0, p.Coord, 1, pts.Length)
        Return p
    End Function

    Friend Function Couche(nom As String, ParamArray elements As Polygone()) As Calque
        Dim c As New Calque With {.NomCalque = nom, .nPolygones = elements.Length}
        ReDim c.FondPolygone(elements.Length)
        Array.Copy(elements, 0, c.FondPolygone, 1, elements.Length)
        Return c
    End Function

    ''' <summary>
    ''' A timer that answers each panel waiting on ControleBouton7: the field champ taken into
    ''' ListBox3 when the field choice offers it, the projection at index projection of ComboBox2.
    ''' </summary>
    Friend Function Repondre(champ As String, Optional projection As Integer = 0) As Timer
        Dim minuterie As New Timer With {.Interval = 50}
        AddHandler minuterie.Tick, Sub()
                                       If ControleBouton7 <> 0 Then Exit Sub
                                       If Fform1.ListBox2.Items.Contains(champ) And Fform1.ListBox3.Items.Count = 0 Then Fform1.ListBox3.Items.Add(champ)
                                       If Fform1.ComboBox2.Items.Count = 3 Then Fform1.ComboBox2.SelectedIndex = projection
                                       ControleBouton7 = 1
                                   End Sub
        minuterie.Start()
        Return minuterie
    End Function

    ''' <summary>
    ''' A timer that closes the message boxes which end some conversions, keeping their texts in
    ''' messages, as the user reads and closes them.
    ''' </summary>
    Friend Function FermerMessages(messages As List(Of String)) As Timer
        Dim minuterie As New Timer With {.Interval = 50}
        AddHandler minuterie.Tick, Sub()
                                       For Each boite As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                           messages.Add(boite.Text)
                                           boite.Close()
                                       Next
                                   End Sub
        minuterie.Start()
        Return minuterie
    End Function
End Module
