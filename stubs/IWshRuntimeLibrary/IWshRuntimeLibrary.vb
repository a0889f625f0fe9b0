' Stand-in for the Windows Script Host object library (IWshRuntimeLibrary, a COM library that this
' machine lacks). It holds only what Lanlero calls: the shell with its special folders, and the
' shortcut type that Initialiser declares.
Namespace IWshRuntimeLibrary

    Public Interface WshShell
        ReadOnly Property SpecialFolders As IWshCollection
    End Interface

    Public Class WshShellClass
        Implements WshShell

        Public ReadOnly Property SpecialFolders As IWshCollection Implements WshShell.SpecialFolders
            Get
                Return New IWshCollection
            End Get
        End Property
    End Class

    ''' <summary>The special folders by their shell names, such as "MyDocuments" or "Desktop".</summary>
    Public Class IWshCollection
        Public Function Item(ByRef Index As Object) As Object
            Return Environment.GetFolderPath(CType([Enum].Parse(GetType(Environment.SpecialFolder), CStr(Index), True), Environment.SpecialFolder))
        End Function
    End Class

    Public Interface IWshShortcut
    End Interface

End Namespace
