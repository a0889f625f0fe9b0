' Stand-in for ogr2ogr.exe (GDAL), a host program that Lanlero runs from its ogr2ogr folder: hands
' its arguments on to this system's ogr2ogr (Debian's gdal-bin), with the backslashes of the
' program's paths turned into slashes, and gives back its exit code.
Module Ogr2ogr
    Function Main(args As String()) As Integer
        Dim Arguments As String = String.Join(" ", args.Select(Function(a) """" & a.Replace("\", "/") & """"))
        Using Conversion As Process = Process.Start(New ProcessStartInfo("ogr2ogr", Arguments) With {.UseShellExecute = False})
            Conversion.WaitForExit()
            Return Conversion.ExitCode
        End Using
    End Function
End Module
