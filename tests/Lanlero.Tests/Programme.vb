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

    ''' <summary>One element of points (x1, y1, x2, y2, ...), in image pixels.</summary>
    Friend Function Element(inactif As Boolean, ParamArray xy As Single()) As Polygone
        Dim p As New Polygone With {.Iden = "E", .Inactif = inactif, .nPointsPoly = xy.Length \ 2}
        ReDim p.Coord(p.nPointsPoly)
        For n = 1 To p.nPointsPoly
            p.Coord(n) = New PointF(xy(2 * n - 2), xy(2 * n - 1))
        Next
        Return p
    End Function

    ''' <summary>Puts the layers into TabCalques and the two lists, the first one selected.</summary>
    Friend Sub Calques(ParamArray liste As Calque())
        Fform1.ListBox1.Items.Clear()
        Fform1.CheckedListBox2.Items.Clear()
        nCalques = liste.Length
        TabCalques = liste
        ReDim TabCalquesCheck(nCalques - 1)
        ReDim TabCalquesCouleur(nCalques - 1)
        For k = 0 To nCalques - 1
            TabCalquesCouleur(k) = Color.Red
            Fform1.ListBox1.Items.Add(liste(k).NomCalque)
            Fform1.CheckedListBox2.Items.Add(liste(k).NomCalque)
        Next
        Fform1.ListBox1.SelectedIndex = 0
        Fform1.CheckBox1.Checked = False
    End Sub

    Friend Function Calque1(nom As String, ParamArray elements As Polygone()) As Calque
        Dim c As New Calque With {.NomCalque = nom, .nPolygones = elements.Length}
        ReDim c.FondPolygone(elements.Length)
        Array.Copy(elements, 0, c.FondPolygone, 1, elements.Length)
        Return c
    End Function
End Module
