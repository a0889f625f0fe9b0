' Stand-in for the desktop's opener, a host program: Windows' explorer.exe, through which Lanlero
' opens its links. It opens nothing: it prints what it was asked to open.
Module Explorer
    Sub Main(args As String())
        Console.WriteLine("explorer: " & String.Join(" ", args))
    End Sub
End Module
