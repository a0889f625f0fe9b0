''' <summary>
''' The sound option: with CheckBox3 ticked, a vertex found under the click and a save play their
''' sounds through My.Computer.Audio, and on a machine with no sound device the edit still goes on.
''' </summary>
Public Class Son
    Public Sub New()
        Preparer()
    End Sub

    <Fact>
    Public Sub LesSonsLaissentLEditionSePoursuivreSansCarteSon()
        Dessin.Calques(Couche("Lacs.S", Dessin.Element(False, 10, 10, 30, 10, 30, 30)))
        FacteurGrossissement = 1
        Fform1.NumericUpDown2.Value = 3
        Fform1.CheckBox3.Checked = True
        YaNouveauPolygone = True
        FichierAIDigit = Path.Combine(Path.GetTempPath(), "LanleroSon" & Guid.NewGuid().ToString("N") & ".ai")
        Try
            Assert.True(File.Exists(Path.Combine(Application.StartupPath, "PointTrouve.WAV")))
            Assert.True(CapturerPointDansFond(New PointF(30, 11)))
            EnregistrerDigitalisation()
        Finally
            YaNouveauPolygone = False
        End Try

        Assert.Equal(New PointF(30, 10), PtEnregistre)
        Assert.Contains("(Lacs.S) Ln", File.ReadAllText(FichierAIDigit))
    End Sub
End Class
