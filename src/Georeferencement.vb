''' <summary>
''' Builds a georeferencing model that maps digitized plane coordinates to real coordinates from
''' control points. Control points come from a tab-separated text file or an Excel sheet. The
''' Definir methods list the header columns for the user. The Lire methods match the chosen
''' identifier column against polygon identifiers of the selected layer, write a .georef file and
''' click Dialog1.Ouvrir_Button. FichierTempGeoRefVersGeoRef loads the temporary file into the
''' shared arrays GeoRefCoord and GeoRefIden, drops rejected and duplicate points and rewrites the
''' file; RegressionMultiple reads those arrays to fit one second-degree polynomial for each real
''' axis.
''' </summary>
Module Georeferencement


    ''' <summary>
    ''' Fits real X and real Y each as c0 + c1·X + c2·X² + c3·XY + c4·Y + c5·Y² of the digitized X,
    ''' Y by least squares. It stores the coefficients in that index order with each fit's R², shows
    ''' them rounded, copies them unrounded to the clipboard and sets YaEquationsGeoRef.
    ''' </summary>
    Public Sub RegressionMultiple()

        ' Each equation has six unknown coefficients, so at least six control points are required;
        ' otherwise the dialog returns to Panel1.
        If nGeoRefCoord < 6 Then
            Dim texte As String
            texte = RechercheResource("T0425")
            MsgBox(texte, MsgBoxStyle.Critical)
            Dialog1.Panel3.Hide()
            Dialog1.Panel2.Hide()
            Dialog1.Panel1.Show()
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End If

        Try

            Dim nbco As Long
            nbco = nGeoRefCoord - 1

            ' These arrays are 0-based while GeoRefCoord rows start at 1, hence the y + 1 below.
            ' They hold the terms of each design-matrix row: constant 1, X, X², XY, Y and Y².
            Dim CoordX(nbco), CoordY(nbco), CoordXReel(nbco) As Single
            Dim CoordX2(nbco), CoordY2(nbco), CoordXY(nbco), CoordYReel(nbco) As Single
            Dim TermeConstant(nbco) As Single, z_prev_Calc(nbco) As Double
            Dim texte As String
            Dim i As Long
            Dim y As Long
            i = -1
            For y = 0 To nbco
                ' Rows whose digitized X and Y are both below -1000 are left out. i counts the
                ' kept rows and so ends one below their count. Example: 8 rows with one excluded
                ' leave i = 6, and the label shows 7.
                If GeoRefCoord(1, y + 1) < -1000 And GeoRefCoord(2, y + 1) < -1000 Then
                    Continue For
                End If
                i += 1
                CoordX(i) = GeoRefCoord(1, y + 1)
                CoordY(i) = GeoRefCoord(2, y + 1)
                CoordX2(i) = GeoRefCoord(1, y + 1) * GeoRefCoord(1, y + 1)
                CoordY2(i) = GeoRefCoord(2, y + 1) * GeoRefCoord(2, y + 1)
                CoordXY(i) = GeoRefCoord(1, y + 1) * GeoRefCoord(2, y + 1)
                CoordXReel(i) = GeoRefCoord(3, y + 1)
                CoordYReel(i) = GeoRefCoord(4, y + 1)
                TermeConstant(i) = 1
            Next y
            nbco = i
            Dialog1.Label14.Text = RechercheResource("T0494") & (i + 1).ToString

            ' Truncates the arrays to the kept rows so that z_prev_Calc has the same length as
            ' z_prev_Exist, which is sized from the reduced nbco, when both are passed to
            ' CoefficientOfDetermination.
            ReDim Preserve CoordX(nbco), CoordY(nbco), CoordX2(nbco), CoordY2(nbco), CoordXY(nbco)
            ReDim Preserve CoordXReel(nbco), CoordYReel(nbco), TermeConstant(nbco), z_prev_Calc(nbco)

            Dim OurData As MathNet.Numerics.LinearAlgebra.Single.DenseMatrix
            Dim OurResponse As MathNet.Numerics.LinearAlgebra.Single.DenseVector
            ' One row per kept point and six columns in the order constant, X, X², XY, Y, Y². This
            ' column order decides which coefficient index belongs to which term.
            OurData = New MathNet.Numerics.LinearAlgebra.Single.DenseMatrix(nbco + 1, 6)
            OurResponse = New MathNet.Numerics.LinearAlgebra.Single.DenseVector(nbco + 1)

            'équation pour X
            For i = 0 To nbco
                OurData(i, 0) = TermeConstant(i)
                OurData(i, 1) = CoordX(i)
                OurData(i, 2) = CoordX2(i)
                OurData(i, 3) = CoordXY(i)
                OurData(i, 4) = CoordY(i)
                OurData(i, 5) = CoordY2(i)
                OurResponse(i) = CoordXReel(i)
            Next i
            Dim EquaX As MathNet.Numerics.LinearAlgebra.Vector(Of Single)
            ' QR returns the least-squares coefficient vector with one entry per matrix column, so
            ' indexes 0 to 5 follow the column order above.
            EquaX = MathNet.Numerics.LinearRegression.MultipleRegression.QR(OurData, OurResponse)
            For i = 0 To 5
                X_CoefficientsRegressionPolynomiale(i) = EquaX(i)
            Next i

            Dim z_prev_Exist(nbco) As Double
            For i = 0 To nbco
                ' Evaluates the fitted polynomial at every control point.
                ' CoefficientOfDetermination then compares these predictions with the measured
                ' real X to give R², where 1 means an exact fit.
                z_prev_Calc(i) = X_CoefficientsRegressionPolynomiale(0) * TermeConstant(i) + X_CoefficientsRegressionPolynomiale(1) * CoordX(i) + X_CoefficientsRegressionPolynomiale(2) * CoordX2(i) + X_CoefficientsRegressionPolynomiale(3) * CoordXY(i) + X_CoefficientsRegressionPolynomiale(4) * CoordY(i) + X_CoefficientsRegressionPolynomiale(5) * CoordY2(i)
                z_prev_Exist(i) = CoordXReel(i)
            Next
            X_R2Polynomial = MathNet.Numerics.GoodnessOfFit.CoefficientOfDetermination(z_prev_Calc, z_prev_Exist)

            'équation pour Y
            OurData = New MathNet.Numerics.LinearAlgebra.Single.DenseMatrix(nbco + 1, 6)
            OurResponse = New MathNet.Numerics.LinearAlgebra.Single.DenseVector(nbco + 1)

            For i = 0 To nbco
                OurData(i, 0) = TermeConstant(i)
                OurData(i, 1) = CoordX(i)
                OurData(i, 2) = CoordX2(i)
                OurData(i, 3) = CoordXY(i)
                OurData(i, 4) = CoordY(i)
                OurData(i, 5) = CoordY2(i)
                OurResponse(i) = CoordYReel(i)
            Next i
            Dim EquaY As MathNet.Numerics.LinearAlgebra.Vector(Of Single)
            EquaY = MathNet.Numerics.LinearRegression.MultipleRegression.QR(OurData, OurResponse)
            For i = 0 To 5
                Y_CoefficientsRegressionPolynomiale(i) = EquaY(i)
            Next i
            ' Clears the observed values before they are refilled with real Y, while z_prev_Calc
            ' is overwritten in place.
            ReDim z_prev_Exist(nbco)
            For i = 0 To nbco
                z_prev_Calc(i) = Y_CoefficientsRegressionPolynomiale(0) * TermeConstant(i) + Y_CoefficientsRegressionPolynomiale(1) * CoordX(i) + Y_CoefficientsRegressionPolynomiale(2) * CoordX2(i) + Y_CoefficientsRegressionPolynomiale(3) * CoordXY(i) + Y_CoefficientsRegressionPolynomiale(4) * CoordY(i) + Y_CoefficientsRegressionPolynomiale(5) * CoordY2(i)
                z_prev_Exist(i) = CoordYReel(i)
            Next
            Y_R2Polynomial = MathNet.Numerics.GoodnessOfFit.CoefficientOfDetermination(z_prev_Calc, z_prev_Exist)

            'affichage des résultats
            texte = RechercheResource("T0436") & vbNewLine & RechercheResource("T0435") & vbNewLine
            ' Terms are displayed as Cte, X, Y, X², XY, Y², so indexes 0, 1, 4, 2, 3, 5 appear in
            ' that sequence. Coefficients are rounded to 5 decimals and R² to 3; ChrW(178) is the
            ' superscript two.
            texte = texte & "Cte " & Math.Round(X_CoefficientsRegressionPolynomiale(0), 5).ToString
            texte = texte & vbNewLine & "X   " & Math.Round(X_CoefficientsRegressionPolynomiale(1), 5).ToString
            texte = texte & vbNewLine & "Y   " & Math.Round(X_CoefficientsRegressionPolynomiale(4), 5).ToString
            texte = texte & vbNewLine & "X" & ChrW(178) & "  " & Math.Round(X_CoefficientsRegressionPolynomiale(2), 5).ToString
            texte = texte & vbNewLine & "XY  " & Math.Round(X_CoefficientsRegressionPolynomiale(3), 5).ToString
            texte = texte & vbNewLine & "Y" & ChrW(178) & "  " & Math.Round(X_CoefficientsRegressionPolynomiale(5), 5).ToString
            texte = texte & vbNewLine & "R2 = " & Math.Round(X_R2Polynomial, 3).ToString

            Dialog1.Label8.Text = texte
            texte = RechercheResource("T0434") & vbNewLine & RechercheResource("T0435") & vbNewLine
            texte = texte & "Cte " & Math.Round(Y_CoefficientsRegressionPolynomiale(0), 5).ToString
            texte = texte & vbNewLine & "X   " & Math.Round(Y_CoefficientsRegressionPolynomiale(1), 5).ToString
            texte = texte & vbNewLine & "Y   " & Math.Round(Y_CoefficientsRegressionPolynomiale(4), 5).ToString
            texte = texte & vbNewLine & "X" & ChrW(178) & "  " & Math.Round(Y_CoefficientsRegressionPolynomiale(2), 5).ToString
            texte = texte & vbNewLine & "XY  " & Math.Round(Y_CoefficientsRegressionPolynomiale(3), 5).ToString
            texte = texte & vbNewLine & "Y" & ChrW(178) & "  " & Math.Round(Y_CoefficientsRegressionPolynomiale(5), 5).ToString
            texte = texte & vbNewLine & "R2 = " & Math.Round(Y_R2Polynomial, 3).ToString
            Dialog1.Label9.Text = texte

            Dialog1.Label8.Show()
            Dialog1.Label9.Show()
            Dialog1.GroupBox2.Show()
            Dialog1.GroupBox2.Text = RechercheResource("T0431")

            ' The clipboard text repeats both equations unrounded, in the same term order, for use
            ' outside the program.
            texte = RechercheResource("T0436") & vbNewLine
            texte = texte & "Cte " & X_CoefficientsRegressionPolynomiale(0).ToString
            texte = texte & vbNewLine & "X   " & X_CoefficientsRegressionPolynomiale(1).ToString
            texte = texte & vbNewLine & "Y   " & X_CoefficientsRegressionPolynomiale(4).ToString
            texte = texte & vbNewLine & "X" & ChrW(178) & "  " & X_CoefficientsRegressionPolynomiale(2).ToString
            texte = texte & vbNewLine & "XY  " & X_CoefficientsRegressionPolynomiale(3).ToString
            texte = texte & vbNewLine & "Y" & ChrW(178) & "  " & X_CoefficientsRegressionPolynomiale(5).ToString
            texte = texte & vbNewLine & "R2 = " & X_R2Polynomial.ToString & vbNewLine & vbNewLine

            texte = texte & RechercheResource("T0434") & vbNewLine
            texte = texte & "Cte " & Y_CoefficientsRegressionPolynomiale(0).ToString
            texte = texte & vbNewLine & "X   " & Y_CoefficientsRegressionPolynomiale(1).ToString
            texte = texte & vbNewLine & "Y   " & Y_CoefficientsRegressionPolynomiale(4).ToString
            texte = texte & vbNewLine & "X" & ChrW(178) & "  " & Y_CoefficientsRegressionPolynomiale(2).ToString
            texte = texte & vbNewLine & "XY  " & Y_CoefficientsRegressionPolynomiale(3).ToString
            texte = texte & vbNewLine & "Y" & ChrW(178) & "  " & Y_CoefficientsRegressionPolynomiale(5).ToString
            texte = texte & vbNewLine & "R2 = " & Y_R2Polynomial.ToString & vbNewLine

            My.Computer.Clipboard.SetText(texte)

            Dialog1.Label10.Text = RechercheResource("T0437")
            Dialog1.Label10.Show()

            ' Marks both coefficient sets as filled for the rest of the program.
            YaEquationsGeoRef = True

            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            Dim texte As String
            texte = RechercheResource("T0428") + vbNewLine
            texte = texte + ex.Message
            MsgBox(texte, MsgBoxStyle.Critical, "Lanlero " & RechercheResource("T0394"))
            Dialog1.Panel3.Hide()
            Dialog1.Panel2.Hide()
            Dialog1.Panel1.Show()
            System.Windows.Forms.Application.DoEvents()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Saves the georeferencing by copying the temporary file to FichierPermGeoRef, asking for a
    ''' destination only when none is set yet.
    ''' </summary>
    Public Sub EnregistrerFichierGeoreferencement()

        Try

            ' There is nothing to save while TexteGeoReferencement is empty.
            If TexteGeoReferencement = "" Then
                Exit Sub
            End If

            If FichierPermGeoRef = "" Then

                ' Declared As Object, so its members are bound late; the lowercase filename below
                ' still resolves because late binding ignores case.
                Dim EnregFichier As Object = New SaveFileDialog
                EnregFichier.Title = RechercheResource("T0485")
                EnregFichier.Filter = "GeoRef Files (*.GeoRef*)|*.GeoRef"
                If EnregFichier.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    FichierPermGeoRef = EnregFichier.filename
                Else
                    ' Cancelling clears both the path and the text, so a later call has no
                    ' destination and exits early on the empty text.
                    FichierPermGeoRef = ""
                    TexteGeoReferencement = ""
                    Exit Sub
                End If


            End If

            Try
                ' Overwrites an existing permanent file. A copy failure is reported and ends the
                ' save; any other exception reaches the outer empty Catch and is dropped.
                IO.File.Copy(FichierTempGeoRef, FichierPermGeoRef, True)
            Catch e As Exception
                Dim texte As String
                texte = RechercheResource("T0418") & vbNewLine & vbNewLine
                texte = texte & e.Message
                MsgBox(texte, MsgBoxStyle.Information, "Lanlero " & RechercheResource("T0394"))
                Exit Sub
            End Try
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Four Integer edges, declared in the order top, left, bottom, right.
    ''' </summary>
    Structure Rect
        Dim Top As Integer
        Dim Left As Integer
        Dim Bottom As Integer
        Dim Right As Integer
    End Structure

    ''' <summary>
    ''' Returns the lowercased executable path of the program registered to open http URLs.
    ''' </summary>
    Public Function RechercherNavigateurParDefaut() As String
        Dim SousCleDeRegistre As Microsoft.Win32.RegistryKey = Nothing
        Dim sValeur As String = String.Empty
        Try
            SousCleDeRegistre = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("HTTP\shell\open\command", False)
            ' Takes the key's default value and removes all quotes. Example: "c:\app\browser.exe"
            ' --single "%1" becomes c:\app\browser.exe --single %1, and the cut below keeps text
            ' up to and including the last ".exe", giving c:\app\browser.exe.
            sValeur = SousCleDeRegistre.GetValue(Nothing).ToString().ToLower().Replace("""", "")
            If Not sValeur.EndsWith("exe") Then sValeur = sValeur.Substring(0, sValeur.LastIndexOf(".exe") + 4)
        Finally
            ' Finally closes the key even when reading its value throws; the exception itself
            ' still reaches the caller.
            If SousCleDeRegistre IsNot Nothing Then SousCleDeRegistre.Close()
        End Try
        Return sValeur
    End Function

    ''' <summary>
    ''' Loads the whole temporary georeferencing file into TexteGeoReferencement and adds a trailing
    ''' newline.
    ''' </summary>
    Public Sub FichierGeoRefVersChaineGeoref()
        Dim reader As IO.StreamReader
        reader = My.Computer.FileSystem.OpenTextFileReader(FichierTempGeoRef)

        TexteGeoReferencement = reader.ReadToEnd()
        TexteGeoReferencement = TexteGeoReferencement & vbNewLine
        reader.Close()

    End Sub

    ''' <summary>
    ''' Parses the temporary tab-separated file into GeoRefCoord and GeoRefIden and removes points
    ''' that share a digitized position. It then rewrites the file from the result and, unless
    ''' YaTexteOuExcel is set, flashes a notice in the dialog.
    ''' </summary>
    Public Sub FichierTempGeoRefVersGeoRef()


        Dim FileReader As System.IO.StreamReader
        Dim ligne, textsplit() As String
        Dim fs As Object

        ' Rows start at 1, so row 0 and component 0 are unused. Components 1–2 hold digitized X, Y
        ' and 3–4 hold real X, Y. The row is the last dimension because ReDim Preserve can resize
        ' only the last dimension.
        GeoRefCoord = New Double(4, 0) {}
        GeoRefIden = New String(0) {}

        nGeoRefCoord = 0
        Dim n As Long = 0
        Dim y As Long
        FileReader = New System.IO.StreamReader(FichierTempGeoRef)

        Using (FileReader)

            ' The first line is the header and is discarded; each pass then reads the next line
            ' first. At end of file ReadLine gives Nothing, which equals "" in a VB string
            ' comparison, so Continue Do jumps to the loop test and the loop ends.
            ligne = FileReader.ReadLine
            Do Until ligne Is Nothing
                ligne = FileReader.ReadLine
                If ligne = "" Then Continue Do
                textsplit = ligne.Split(vbTab)  'Split s'effectue jusqu'au dernier
                'détecter s'il n'y a pas la dernière colonne
                If UBound(textsplit) + 1 = 5 Then  'Ubound commence forcément à 0
                    n = n + 1
                    ReDim Preserve GeoRefCoord(4, n), GeoRefIden(n)
                    For y = 1 To 4

                        Try
                            ' Commas become dots because Val reads only a dot as the decimal
                            ' separator. This also lets values that ToString wrote with a comma
                            ' culture be read back.
                            textsplit(y) = Replace(textsplit(y), ",", ".")
                            GeoRefCoord(y, n) = Val(textsplit(y))
                            GeoRefIden(n) = textsplit(0)
                        Catch
                            n = n - 1
                            ReDim Preserve GeoRefCoord(4, n), GeoRefIden(n)
                            Exit For
                        End Try
                    Next
                    ' A point whose digitized X and Y are both below -1000 is removed again at
                    ' once by shrinking n. This is the same exclusion that RegressionMultiple
                    ' applies.
                    If GeoRefCoord(1, n) < -1000 And GeoRefCoord(2, n) < -1000 Then
                        n = n - 1
                        ReDim Preserve GeoRefCoord(4, n), GeoRefIden(n)
                    End If
                    nGeoRefCoord = n
                End If
            Loop
        End Using

        Dim m As Long
        ' Declared As Object, so the values are converted back with CType when they are copied
        ' into GeoRefCoord.
        Dim CoordUniques(4, 1) As Object, IdenUniques(1) As String

        Try
            ' If no row was read, GeoRefCoord has no row 1 and this access raises. An empty or
            ' fully rejected file therefore ends in the error message below.
            CoordUniques(1, 1) = GeoRefCoord(1, 1)
            CoordUniques(2, 1) = GeoRefCoord(2, 1)
            CoordUniques(3, 1) = GeoRefCoord(3, 1)
            CoordUniques(4, 1) = GeoRefCoord(4, 1)
            IdenUniques(1) = GeoRefIden(1)

            'ici, on regarde tous les semis de points s'il y avait des doublons.

            m = 0
            ' A point is kept only when no later row has the same digitized X and Y. In each
            ' duplicate group the last occurrence survives, with its identifier and real values.
            ' Example: rows 1, 2, 3 where 1 and 3 share digitized coordinates keep 2 and 3, so m =
            ' 2.
            For i = 1 To nGeoRefCoord
                For j = i + 1 To nGeoRefCoord
                    If GeoRefCoord(1, i) = GeoRefCoord(1, j) And GeoRefCoord(2, i) = GeoRefCoord(2, j) Then GoTo suite
                Next j
                m = m + 1

                ReDim Preserve CoordUniques(4, m), IdenUniques(m)

                CoordUniques(1, m) = GeoRefCoord(1, i)
                CoordUniques(2, m) = GeoRefCoord(2, i)
                CoordUniques(3, m) = GeoRefCoord(3, i)
                CoordUniques(4, m) = GeoRefCoord(4, i)
                IdenUniques(m) = GeoRefIden(i)
suite:
            Next i

            ' The kept rows are written back into the first m slots. CoordUniques is a separate
            ' copy, so no row is overwritten before it is read.
            For i = 1 To m
                GeoRefCoord(1, i) = CType(CoordUniques(1, i), Double)
                GeoRefCoord(2, i) = CType(CoordUniques(2, i), Double)
                GeoRefCoord(3, i) = CType(CoordUniques(3, i), Double)
                GeoRefCoord(4, i) = CType(CoordUniques(4, i), Double)
                GeoRefIden(i) = IdenUniques(i)
            Next

            ' The count and both arrays shrink to the m unique rows.
            nGeoRefCoord = m
            ReDim Preserve GeoRefCoord(4, nGeoRefCoord), GeoRefIden(nGeoRefCoord)

            'reconstituer le fichier FichierTempGeoRef
            fs = New IO.StreamWriter(FichierTempGeoRef, False, System.Text.Encoding.Default)

            ' Rewrites the file with the header layout. Each data line is prefixed with CRLF, so
            ' the file has no trailing newline, and numbers use the current culture's ToString.
            Dim chainecomplete As String
            chainecomplete = "IDEN" & Chr(9) & "Xdigit" & Chr(9) & "Ydigit" & Chr(9) & RechercheResource("T0486") & Chr(9) & RechercheResource("T0487")
            fs.write(chainecomplete)
            Dim ligne2 As String
            For numLigne = 1 To nGeoRefCoord
                ligne2 = Chr(13) & Chr(10) & GeoRefIden(numLigne) & Chr(9) & GeoRefCoord(1, numLigne).ToString & Chr(9) & GeoRefCoord(2, numLigne).ToString & Chr(9) & GeoRefCoord(3, numLigne).ToString & Chr(9) & GeoRefCoord(4, numLigne).ToString
                fs.write(ligne2)
            Next
            fs.close()

        Catch e As Exception
            'une erreur est rencontrée dans le fichier temporaire géoref
            'on arrête la procédure
            Dim texte As String
            texte = RechercheResource("T0491") + vbNewLine + vbNewLine
            texte = texte + FichierPermGeoRef + vbNewLine + vbNewLine
            texte = texte + RechercheResource("T0492") + vbNewLine + vbNewLine
            texte = texte + RechercheResource("T0493")
            MsgBox(texte, MsgBoxStyle.Exclamation, "Lanlero")
            ' fs may still be Nothing or already closed here, and a late-bound call on Nothing
            ' raises, hence the inner Try.
            Try
                fs.close()
            Catch
            End Try
            Exit Sub
        End Try


        ' The import methods in this module set YaTexteOuExcel to True while they click
        ' Ouvrir_Button, which suppresses this notice.
        If YaTexteOuExcel = False Then

            Dialog1.NouvGeoRef_Button.Hide()
            Dialog1.Ouvrir_Button.Hide()
            Dialog1.Button3.Hide()

            Dialog1.Label12.ForeColor = Color.Yellow
            Dialog1.Label12.BackColor = Color.Black
            System.Windows.Forms.Application.DoEvents()
            Dialog1.Label12.Show()
            Dialog1.Label12.Text = RechercheResource("T0406")
            ' Sleep blocks the UI thread for 1.5 seconds with the three buttons hidden, so
            ' DoEvents is called first to paint the label.
            System.Windows.Forms.Application.DoEvents() ' Empêche la fenêtre de se mettre à clignoter
            System.Threading.Thread.Sleep(1500)
            Dialog1.Label12.Hide()
            Dialog1.NouvGeoRef_Button.Show()
            Dialog1.Ouvrir_Button.Show()
            Dialog1.Button3.Show()
            System.Windows.Forms.Application.DoEvents() ' Empêche la fenêtre de se mettre à clignoter
        End If

    End Sub

    ''' <summary>
    ''' Copies an existing file beside itself as "&lt;name&gt; &lt;resource text&gt;.GeoRef",
    ''' overwriting any earlier backup; a missing source file does nothing.
    ''' </summary>
    Public Sub BackupFichier(FichierACopier As String)
        Dim destination, backupdestination As String

        Dim fichierExistant As Boolean = True
        If IO.File.Exists(FichierACopier) Then
            fichierExistant = True
        Else
            fichierExistant = False
        End If

        If fichierExistant = True Then
            Dim fichierOrigine As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(FichierACopier)
            destination = fichierOrigine.DirectoryName
            backupdestination = destination & "\" & System.IO.Path.GetFileNameWithoutExtension(fichierOrigine.Name) & " " & RechercheResource("T0416") & ".GeoRef"
            ' Keeps at most the first 255 characters of the full backup path.
            backupdestination = Mid(backupdestination, 1, 255)
            Try
                ' A copy failure is only reported, and the caller carries on.
                IO.File.Copy(FichierACopier, backupdestination, True)
            Catch e As Exception
                Dim texte As String
                texte = RechercheResource("T0417") & vbNewLine & vbNewLine
                texte = texte & e.Message
                MsgBox(texte, MsgBoxStyle.Information, "Lanlero " & RechercheResource("T0394"))
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Reads only the header line of the tab-separated file and lists its column names in ListBox2,
    ''' ListBox3 and ListBox4, for the identifier, real X and real Y columns. LireIdenLonLatTexte
    ''' uses each list's selected index as a field index, so the lists keep the header order.
    ''' </summary>
    Public Sub DefinirIdenLonLatTexte(FichierIdenLonLat As String)

        Dim textsplit(), ligne As String
        Using FileReader As New System.IO.StreamReader(FichierIdenLonLat)
            ligne = FileReader.ReadLine
            textsplit = ligne.Split(vbTab)
        End Using


        Dim Nmax As Long

        Nmax = UBound(textsplit)

        With Dialog1
            .ListBox2.Items.Clear()
            .ListBox3.Items.Clear()
            .ListBox4.Items.Clear()
            For n = 0 To Nmax
                .ListBox2.Items.Add(textsplit(n))
                .ListBox3.Items.Add(textsplit(n))
                .ListBox4.Items.Add(textsplit(n))
            Next

            .Button4.Hide()
            .Button5.Show()

            .GroupBox5.Text = RechercheResource("T0489")
            .GroupBox5.Show()

            ' Places Panel8 at the dialog's top-left corner and shows it, with Button5 in place of
            ' Button4.
            .Panel8.Top = 0
            .Panel8.Left = 0
            .Panel8.Show()
            .BringToFront()
        End With

        System.Windows.Forms.Application.DoEvents()


    End Sub

    ''' <summary>
    ''' Reads identifiers and real coordinates from the chosen columns and pairs each polygon of the
    ''' selected layer with its identifier. It writes "&lt;source name&gt;.georef" beside the source
    ''' file and then hands over to Ouvrir_Button.
    ''' </summary>
    Public Sub LireIdenLonLatTexte(FichierIdenLonLat As String)

        Dim FileReader As System.IO.StreamReader

        'On stocke dans un grand tableau "IdenLonLat" tous les éléments de "ListColIdenLonLat" séparés par un tabulation
        Dim GeoIdent(,) As Double = New Double(2, 0) {}
        Dim IdenLonLat(0) As String

        Dim n As Long = 0
        FileReader = New System.IO.StreamReader(FichierIdenLonLat)

        Dim ligne As String
        Using FileReader
            ' The header line is skipped as in FichierTempGeoRefVersGeoRef, but here the first
            ' empty line, or the end of the file, stops reading altogether.
            ligne = FileReader.ReadLine

            Do Until ligne Is Nothing

                ligne = FileReader.ReadLine
                If ligne = "" Then Exit Do

                ' All spaces are removed before splitting, so identifiers are compared without
                ' spaces.
                ligne = Replace(ligne, " ", "")
                Dim textsplit() As String
                textsplit = ligne.Split(vbTab)

                n = n + 1
                ' The arrays grow before parsing. If a selected column is missing from the line,
                ' or no column is selected (index -1), indexing raises and the Catch shrinks n
                ' again, dropping that line.
                ReDim Preserve GeoIdent(2, n), IdenLonLat(n)
                Dim ColonneIden, ColonneXReel As Long
                ColonneIden = Dialog1.ListBox2.SelectedIndex
                ColonneXReel = Dialog1.ListBox3.SelectedIndex
                Dim ColonneYReel As Long
                ColonneYReel = Dialog1.ListBox4.SelectedIndex

                Try
                    IdenLonLat(n) = textsplit(ColonneIden)
                    Dim mystring As String
                    mystring = textsplit(ColonneXReel)
                    mystring = Replace(mystring, ",", ".")
                    ' Val returns 0 for text that does not start with a number, so such values are
                    ' kept as 0 rather than rejected.
                    GeoIdent(1, n) = Val(mystring)
                    mystring = textsplit(ColonneYReel)
                    mystring = Replace(mystring, ",", ".")
                    GeoIdent(2, n) = Val(mystring)
                Catch
                    n = n - 1
                    ReDim Preserve GeoIdent(2, n), IdenLonLat(n)
                End Try

            Loop

        End Using

        Dim i, j, jmax, k As Long, IdenCalque, textsplit2 As String


        ' Uses the layer selected in Fform1.ListBox1; its polygons are numbered from 1.
        i = Fform1.ListBox1.SelectedIndex
        Dim OneTabcalque As Calque
        OneTabcalque = TabCalques(i)
        TexteGeoReferencement = ""
        With OneTabcalque
            jmax = .nPolygones
            For j = 1 To jmax
                With .FondPolygone(j)
                    IdenCalque = .Iden
                    Dim icarac As Long
                    ' Cuts a "-x" suffix when the first "-" is the second-to-last character.
                    ' Example: "A12-3" (length 5, "-" at position 4) becomes "A12"; "A-12-3" stays
                    ' whole because its first "-" is at position 2.
                    icarac = InStr(1, IdenCalque, "-")
                    If icarac > 0 And icarac = Len(IdenCalque) - 1 Then
                        IdenCalque = Mid(IdenCalque, 1, icarac - 1)
                    End If
                    Try

                        ' The first table row with an equal identifier wins, and its real
                        ' coordinates are paired with the polygon's first vertex as the digitized
                        ' point. Several polygons that reduce to the same identifier each add a
                        ' line.
                        For k = 1 To n
                            textsplit2 = IdenLonLat(k)
                            If IdenCalque = textsplit2 Then
                                Dim coord As PointF

                                coord = .Coord(1)

                                ' Line layout is identifier, digitized X, digitized Y, real X,
                                ' real Y, separated by tabs: the five fields that
                                ' FichierTempGeoRefVersGeoRef accepts.
                                TexteGeoReferencement = TexteGeoReferencement & textsplit2 & Chr(9) & coord.X.ToString & Chr(9) & coord.Y.ToString & Chr(9) _
                                    & GeoIdent(1, k).ToString & Chr(9) & GeoIdent(2, k).ToString & vbNewLine

                                Exit For
                            End If
                        Next
                    Catch

                    End Try

                End With
            Next

        End With

        ' When no polygon matched any identifier, the user is told and no file is written.
        If TexteGeoReferencement = "" Then
            textsplit2 = RechercheResource("T0484")
            MsgBox(textsplit2, MsgBoxStyle.Critical, "Lanlero")
            Exit Sub
        End If

        'ITEM 2 - Enregistrer le géoréférencement par rapport au fichier IdenEtLonLat


        FichierPermGeoRef = IO.Path.GetDirectoryName(FichierIdenLonLat) & "\" & IO.Path.GetFileNameWithoutExtension(FichierIdenLonLat) & ".georef"

        Try
            ' Removes any earlier file of that name; a failed delete is ignored, and the writer
            ' below opens without append and overwrites it anyway.
            IO.File.Delete(FichierPermGeoRef)
        Catch
        End Try

        Dim fs As Object
        fs = New IO.StreamWriter(FichierPermGeoRef, False, System.Text.Encoding.Default)


        Dim chainecomplete As String
        ' Uses the same header layout as the rewritten temporary file, followed here by a newline.
        chainecomplete = "IDEN" & Chr(9) & "Xdigit" & Chr(9) & "Ydigit" & Chr(9) & RechercheResource("T0486") & Chr(9) & RechercheResource("T0487") & vbNewLine
        fs.write(chainecomplete)
        fs.write(TexteGeoReferencement)
        fs.close()
        Dialog1.Panel8.Hide()
        System.Windows.Forms.Application.DoEvents()

        textsplit2 = RechercheResource("T0488") & vbNewLine & vbNewLine & FichierPermGeoRef & vbNewLine & vbNewLine
        MsgBox(textsplit2, MsgBoxStyle.Information, "Lanlero")

        'Le fichier de géoréférencement est enregistré, maintenant on doit calculer les coefficients OK

        Dialog1.Panel1.Show()
        System.Windows.Forms.Application.DoEvents()
        Dialog1.Panel4.Show()
        System.Windows.Forms.Application.DoEvents()

        YaTexteOuExcel = True ' permet de ne pas agir sur l'ouverture de "georef.txt"

        ' PerformClick runs the button's Click handler synchronously, so YaTexteOuExcel is still
        ' True while the handler runs and is reset right after.
        Dialog1.Ouvrir_Button.PerformClick()
        Dialog1.Panel4.Hide()
        System.Windows.Forms.Application.DoEvents()
        YaTexteOuExcel = False

    End Sub

    ''' <summary>
    ''' Lists the workbook's sheet names in ListBox2 so the user can pick the sheet holding
    ''' identifiers and real coordinates, hiding the controls used for choosing columns.
    ''' </summary>
    Sub RechercherFeuillesLonLatExcel(FichierIdenLonLat As String)
        Dim Xls2 As New SpreadsheetLight.SLDocument(FichierIdenLonLat)

        Dim MySheets As New List(Of String) ' On crée cette liste vide
        MySheets = Xls2.GetWorksheetNames

        With Dialog1
            .Label13.Hide()
            .Label11.Hide()
            .ListBox3.Hide()
            .ListBox4.Hide()
            .Label5.Text = "Sélectionner une feuille de calcul Excel"
            .ListBox2.Height = 132
            .ListBox2.Items.Clear()
            'On met à jour ce ListBox
            System.Windows.Forms.Application.DoEvents() ' Empêche la fenêtre de se mettre à clignoter
            For Each Str As String In MySheets
                .ListBox2.Items.Add(Str)
            Next
            ' On affiche le formulaire
            .Button4.Hide()

            .Panel8.Top = 0
            .Panel8.Left = 0
            .Panel8.Show()

            .Show()
            System.Windows.Forms.Application.DoEvents()

            ' With a single sheet the choice is automatic: the sheet is selected and Button4 is
            ' clicked on the user's behalf.
            If MySheets.Count = 1 Then
                .ListBox2.SetSelected(0, True)
                System.Windows.Forms.Application.DoEvents() ' Empêche la fenêtre de se mettre à clignoter
                .Button4.Show()
                System.Windows.Forms.Application.DoEvents() ' Empêche la fenêtre de se mettre à clignoter

                .Button4.PerformClick()
                System.Windows.Forms.Application.DoEvents() ' Empêche la fenêtre de se mettre à clignoter

            End If

        End With

    End Sub

    ''' <summary>
    ''' Lists the header cells of the chosen sheet in the three column lists, as
    ''' DefinirIdenLonLatTexte does for a text file.
    ''' </summary>
    Sub DefinirIdenLonLatExcel(FichierIdenLonLat As String)
        'identifier par curseur le fichier de restitution normal
        Dim Xls As Object = New SpreadsheetLight.SLDocument(FichierIdenLonLat)
        Xls.SelectWorksheet(NomFeuilleExcelIdenLonLat)
        Dim Stats As Object = Xls.GetWorksheetStatistics
        Dim Nrow As Long = 1
        ' Takes the column span from the sheet statistics; row 1 is then read from column 1 for
        ' that many cells, since SpreadsheetLight indexes cells from 1. Example: used columns A to
        ' D give 4 headers.
        Dim Ncol As Long = Stats.EndColumnIndex - Stats.StartColumnIndex + 1

        Dim TableauChaine(Ncol - 1) As String
        ' List position n maps to cell column n + 1, so the selected indexes later address
        ' TableauChaine directly.
        For i As Long = 1 To Ncol
            TableauChaine(i - 1) = Xls.GetCellValueAsString(Nrow, i)
        Next
        Dim Nmax As Long
        Nmax = UBound(TableauChaine)
        With Dialog1
            .ListBox2.Items.Clear()
            .ListBox3.Items.Clear()
            .ListBox4.Items.Clear()
            For n = 0 To Nmax
                .ListBox2.Items.Add(TableauChaine(n))
                .ListBox3.Items.Add(TableauChaine(n))
                .ListBox4.Items.Add(TableauChaine(n))
            Next
            .Button4.Hide()
            .Button5.Show()

            .GroupBox5.Text = RechercheResource("T0489")
            .GroupBox5.Show()
            System.Windows.Forms.Application.DoEvents()
            .Panel8.Top = 0
            .Panel8.Left = 0
            .Panel8.Show()
            .BringToFront()
            System.Windows.Forms.Application.DoEvents()
        End With

    End Sub

    ''' <summary>
    ''' Reads every data row of the sheet NomFeuilleExcelIdenLonLat from the chosen columns and
    ''' matches polygons to identifiers as the text version does. It writes a .georef file named
    ''' after the sheet and hands over to Ouvrir_Button.
    ''' </summary>
    Sub LireIdenLonLatExcel(FichierIdenLonLat As String)
        'On stocke dans un grand tableau "IdenLonLat" tous les éléments de "ListColIdenLonLat" séparés par un tabulation
        Dim GeoIdent(,) As Double = New Double(2, 0) {}
        Dim IdenLonLat(0) As String

        Dim n As Long = 0
        YaTexteOuExcel = False
        Dim ColonneIden, ColonneXReel As Long
        ColonneIden = Dialog1.ListBox2.SelectedIndex
        ColonneXReel = Dialog1.ListBox3.SelectedIndex
        Dim ColonneYReel As Long
        ColonneYReel = Dialog1.ListBox4.SelectedIndex

        Dim Xls As Object = New SpreadsheetLight.SLDocument(FichierIdenLonLat)
        With Xls
            .SelectWorksheet(NomFeuilleExcelIdenLonLat)
            Dim Stats As Object = .GetWorksheetStatistics
            ' Here Nrow holds the column span and Ncol the row span, and the loops use them that
            ' way: irow runs over rows and jcol over columns.
            Dim Nrow As Long = Stats.EndColumnIndex - Stats.StartColumnIndex + 1
            Dim Ncol As Long = Stats.EndRowIndex - Stats.StartRowIndex + 1

            Dim TableauChaine(Nrow - 1) As String
            For irow As Long = 1 To Ncol
                ' Row 1 holds the headers.
                If irow = 1 Then Continue For

                n = n + 1
                ' Unlike the text reader, empty rows do not stop reading and spaces are kept; an
                ' empty cell reads as "", which Val turns into 0.
                ReDim Preserve GeoIdent(2, n), IdenLonLat(n)

                For jcol As Long = 1 To Nrow
                    TableauChaine(jcol - 1) = .GetCellValueAsString(irow, jcol)
                Next

                Try
                    IdenLonLat(n) = TableauChaine(ColonneIden)
                    Dim mystring As String
                    mystring = TableauChaine(ColonneXReel)
                    mystring = Replace(mystring, ",", ".")
                    GeoIdent(1, n) = Val(mystring)
                    mystring = TableauChaine(ColonneYReel)
                    mystring = Replace(mystring, ",", ".")
                    GeoIdent(2, n) = Val(mystring)
                Catch
                    n = n - 1
                    ReDim Preserve GeoIdent(2, n), IdenLonLat(n)
                End Try

            Next

        End With

        Dim i, j, jmax, k As Long, IdenCalque, textsplit2 As String


        i = Fform1.ListBox1.SelectedIndex
        Dim OneTabcalque As Calque
        OneTabcalque = TabCalques(i)
        TexteGeoReferencement = ""
        With OneTabcalque
            jmax = .nPolygones
            For j = 1 To jmax
                With .FondPolygone(j)
                    IdenCalque = .Iden
                    Dim icarac As Long
                    icarac = InStr(1, IdenCalque, "-")
                    ' Applies the same suffix cut and first-match pairing as LireIdenLonLatTexte.
                    If icarac > 0 And icarac = Len(IdenCalque) - 1 Then
                        IdenCalque = Mid(IdenCalque, 1, icarac - 1)
                    End If
                    Try

                        For k = 1 To n
                            textsplit2 = IdenLonLat(k)
                            If IdenCalque = textsplit2 Then
                                Dim coord As PointF

                                coord = .Coord(1)

                                TexteGeoReferencement = TexteGeoReferencement & textsplit2 & Chr(9) & coord.X.ToString & Chr(9) & coord.Y.ToString & Chr(9) _
                                    & GeoIdent(1, k).ToString & Chr(9) & GeoIdent(2, k).ToString & vbNewLine

                                Exit For
                            End If
                        Next
                    Catch

                    End Try

                End With
            Next

        End With

        If TexteGeoReferencement = "" Then
            textsplit2 = RechercheResource("T0484")
            MsgBox(textsplit2, MsgBoxStyle.Critical, "Lanlero")
            Exit Sub
        End If

        'ITEM 2 - Enregistrer le géoréférencement par rapport au fichier IdenEtLonLat


        FichierPermGeoRef = IO.Path.GetDirectoryName(FichierIdenLonLat) & "\" & IO.Path.GetFileNameWithoutExtension(NomFeuilleExcelIdenLonLat) & ".georef"

        ' The file is named after the sheet, not the workbook, and placed in the workbook's
        ' folder. Example: sheet "Points" of C:\d\book.xlsx gives C:\d\Points.georef; any existing
        ' file of that name is deleted, and a failed delete is ignored.
        Try
            IO.File.Delete(FichierPermGeoRef)
        Catch
        End Try

        Dim fs As Object
        fs = New IO.StreamWriter(FichierPermGeoRef, False, System.Text.Encoding.Default)


        Dim chainecomplete As String
        chainecomplete = "IDEN" & Chr(9) & "Xdigit" & Chr(9) & "Ydigit" & Chr(9) & RechercheResource("T0486") & Chr(9) & RechercheResource("T0487") & vbNewLine
        fs.write(chainecomplete)
        fs.write(TexteGeoReferencement)
        fs.close()
        Dialog1.Panel8.Hide()
        System.Windows.Forms.Application.DoEvents()

        textsplit2 = RechercheResource("T0488") & vbNewLine & vbNewLine & FichierPermGeoRef & vbNewLine & vbNewLine
        MsgBox(textsplit2, MsgBoxStyle.Information, "Lanlero")

        'Le fichier de géoréférencement est enregistré, maintenant on doit calculer les coefficients OK

        Dialog1.Panel1.Show()
        System.Windows.Forms.Application.DoEvents()
        Dialog1.Panel4.Show()
        System.Windows.Forms.Application.DoEvents()

        YaTexteOuExcel = True ' permet de ne pas agir sur l'ouverture de "georef.txt"

        ' The Click handler runs synchronously while YaTexteOuExcel is True; the flag is reset
        ' right after.
        Dialog1.Ouvrir_Button.PerformClick()
        Dialog1.Panel4.Hide()
        System.Windows.Forms.Application.DoEvents()
        YaTexteOuExcel = False

    End Sub

End Module
