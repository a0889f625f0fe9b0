' The program's modules share their state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit makes a new instance for each test, so Preparer runs again before every test of this
''' class.
''' </summary>
Public Class Demarrage
    Public Sub New()
        Preparer()
    End Sub

    ''' <summary>The folder of the program's sources, found upwards from the tests' folder.</summary>
    Friend Shared Function DossierSources() As String
        Dim dossier As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dossier, "src", "Lanlero.vbproj"))
            ' BaseDirectory ends with a separator, and GetDirectoryName of a path ending in one
            ' returns the same folder, so the trim is what makes each pass climb one level.
            dossier = Path.GetDirectoryName(dossier.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(dossier, "src")
    End Function

    <Fact>
    Public Sub ChaqueCleLueParLeProgrammeAUnTexteDansLesNeufLangues()
        LireTraduction()
        ' Element 0 is skipped; LireTraduction leaves nRessource lines after it.
        Dim lignes As String() = ResourceTraduction.Skip(1).Take(CInt(nRessource)).ToArray()

        Dim sources As String = DossierSources()
        ' Only the first Compile Remove attribute of the project is read; its value is a
        ' ";"-separated list of file names.
        Dim horsConstruction As String = Regex.Match(File.ReadAllText(Path.Combine(sources, "Lanlero.vbproj")), "Compile Remove=""([^""]*)""").Groups(1).Value
        Dim manquants As New List(Of String)
        Dim nCles As Integer = 0
        For Each fichier In Directory.GetFiles(sources, "*.vb", SearchOption.AllDirectories)
            If horsConstruction.Split(";"c).Contains(Path.GetFileName(fichier)) OrElse fichier.Contains(Path.DirectorySeparatorChar & "obj" & Path.DirectorySeparatorChar) Then Continue For
            ' Only keys written as a literal in RechercheResource("...") are found; a key built at
            ' run time is not checked.
            For Each m As Match In Regex.Matches(File.ReadAllText(fichier), "RechercheResource\(""([^""]+)""\)")
                nCles += 1
                For Each suffixe In {"_A", "_B", "_C", "_D", "_E", "_F", "_G", "_H", "_J"}
                    Dim debut As String = m.Groups(1).Value & suffixe & vbTab
                    ' A key passes for one language only if a line starts with the key, the suffix
                    ' and a tab and has non-blank text after them: "T0183_A" needs
                    ' "T0183_A<tab>text".
                    If Not lignes.Any(Function(l) l.StartsWith(debut, StringComparison.Ordinal) AndAlso l.Trim().Length > debut.Length) Then
                        manquants.Add(Path.GetFileName(fichier) & ": " & debut.TrimEnd())
                    End If
                Next
            Next
        Next
        ' If the search found no sources or matched nothing, manquants would be empty too; the
        ' count keeps that from passing.
        Assert.True(nCles > 300)
        ' Distinct folds a key that one file reads more than once.
        Assert.Empty(manquants.Distinct())
    End Sub

End Class
