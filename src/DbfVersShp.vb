' Converts a dBase table into a point shapefile. The user picks a source .dbf and an output
' folder, the table is read into memory, and DBF2SHP writes matching .shp, .shx and .dbf files
' with one point per exported record. OuvrirFichierDBF must run first: it calls NommerFichierDBF,
' sets RepertoireSelection and hands the file to LireDBF. LireDBF fills the shared field names,
' types, lengths, record count and the TabDbf grid, plus the three list boxes from which DBF2SHP
' takes its key, X and Y fields. EcrireBigEndian32 supplies the big-endian integers that the
' shapefile headers and record headers need.
Imports System.IO
Module DbfVersShp

#Region "Lire les DBF"
    ''' <summary>
    ''' Output folder with a trailing backslash, set by OuvrirFichierDBF and empty after a cancelled
    ''' folder choice; DBF2SHP builds its three output paths by plain concatenation with it.
    ''' </summary>
    Public RepertoireSelection As String
    Public Sub OuvrirFichierDBF()                                                                                               '                        Module "DbfVersShp"
        ' NommerFichierDBF ends the whole application if its dialog is cancelled, so past this
        ' line FichierDBF holds a chosen path.
        FichierDBF = NommerFichierDBF()

        Dim disque As String
        disque = Path.GetDirectoryName(FichierDBF)
        Dim Name1 As String
        Name1 = Path.GetFileNameWithoutExtension(FichierDBF)

        Dim dialog As FolderBrowserDialog = New FolderBrowserDialog() With {.ShowNewFolderButton = True}
        dialog.RootFolder = Environment.SpecialFolder.Desktop
        Dim texte As String = ""
        texte = RechercheResource("Rdigit578")
        dialog.Description = texte
        If dialog.ShowDialog = DialogResult.OK Then
            RepertoireSelection = dialog.SelectedPath
            RepertoireSelection &= "\"
        Else
            RepertoireSelection = ""
            ' On cancel nothing is read and the form shows GroupBox7 again.
            Fform1.GroupBox7.Visible = True
            Exit Sub
        End If
        If Directory.Exists(RepertoireSelection) Then
            Dim Repdata = New DirectoryInfo(RepertoireSelection).GetFiles()
            Dim elem As Long
            ' Only top-level files are counted; a folder holding only subfolders is kept without
            ' asking, and so is a folder holding the source table, which emptying would delete.
            For Each file As Object In Repdata                             'vider le repertoire de sortie
                elem += 1
            Next file
            Dim texte1 As String = ""
            texte1 = RechercheResource("Rdigit579")
            ' Emptying is offered only when the folder has files and the full source path does not
            ' begin with the full folder path, compared case-insensitively.
            If elem > 0 And Not Path.GetFullPath(FichierDBF).StartsWith(Path.GetFullPath(RepertoireSelection), StringComparison.OrdinalIgnoreCase) Then
                Dim reponse As MsgBoxResult = MsgBox(texte1, MsgBoxStyle.YesNo)
                If reponse = vbYes Then
                    ' Each loop repeats its call until Directory.Exists agrees, so the folder is
                    ' gone and then present again before the table is read.
                    While Directory.Exists(RepertoireSelection)
                        Directory.Delete(RepertoireSelection, True)
                    End While
                    If Not Directory.Exists(RepertoireSelection) Then
                        Do While Not (Directory.Exists(RepertoireSelection))
                            Directory.CreateDirectory(RepertoireSelection)
                        Loop
                    End If
                End If
            End If
        End If
        Dim MonFichierDBF As New FileInfo(FichierDBF)
        If MonFichierDBF.Exists Then
        End If
        Dim texte2 As String = FichierDBF
        Dim L1 As Long
        Dim j As Long
        Dim I As Long
        L1 = Len(texte2)
        ' Paths longer than 38 characters are cut to the part from the last backslash with a
        ' leading ellipsis, so a long path ending in \Parcelles.dbf shows as ...\Parcelles.dbf.
        If L1 > 38 Then
            For j = L1 To 1 Step -1
                If Mid(texte2, j, 1) = "\" Then I = j : Exit For
            Next j
            If I > 0 Then
                texte2 = Mid(texte2, I)
            End If
            texte2 = "..." & texte2
        End If
        texte = RechercheResource("Rdigit566")
        Fform1.Label38.Text = texte & Chr(13) & Chr(10) & texte2
        Fform1.Label38.Visible = True
        Fform1.Label38.Refresh()
        LireDBF(FichierDBF)
    End Sub

    Public Function NommerFichierDBF() As String
        Dim Reponse3 As String
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
        Dim T1 As String = ""
        Dim T2 As String = ""
        Dim T3 As String = ""
        T1 = RechercheResource("Rdigit577")
        T2 = RechercheResource("Rdigit157")
        T3 = RechercheResource("Rdigit158")
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = T1
        OpenFileDialog1.Filter = "DBF (*.dbf)|*.dbf"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim texte As String
            texte = OpenFileDialog1.FileName
            Reponse3 = texte
        Else
            MsgBox(T2 & Chr(13) & Chr(10) & T3, vbCritical)
            End
        End If

        NommerFichierDBF = Reponse3
    End Function

    ''' <summary>
    ''' Parses the dBase file in two passes: a BinaryReader takes the record count and header length
    ''' from the fixed header, then the whole file is read again as text in the system default code
    ''' page so fields can be cut with Mid by character position. Results go to the shared arrays
    ''' NomVarDbf, TypeVarDbf, LongueurVarDbf and TabDbf, with 1-based indices for fields and
    ''' records.
    ''' </summary>
    Private Sub LireDBF(ByVal FichierDbf As String)
        ReDim LongueurVarDbf(1)
        ReDim TypeVarDbf(1)
        ReDim Preserve LongueurVarDbf(1)
        Dim Monfichier1 As New FileInfo(FichierDbf)
        Dim Lfx As Long = Monfichier1.Length
        Dim FluxDbf As New FileStream(FichierDbf, FileMode.Open, FileAccess.Read)
        Dim BR1 As New BinaryReader(FluxDbf)
        ' Bytes 4 to 7 hold the record count and bytes 8 and 9 the header length, both
        ' little-endian as BinaryReader reads them.
        BR1.BaseStream.Seek(4, SeekOrigin.Begin)
        NombreEnregistrementsDBF = BR1.ReadInt32
        BR1.BaseStream.Seek(8, SeekOrigin.Begin)
        Dim ByteCum As Int64 = BR1.ReadInt16
        BR1.BaseStream.Seek(0, SeekOrigin.Begin)
        ReDim HeaderDBF(ByteCum)
        ' ReadBytes returns a new array, which replaces the one sized on the line above.
        HeaderDBF = BR1.ReadBytes(ByteCum)
        FluxDbf.Close()
        Dim TexteFichierDBF As String = File.ReadAllText(FichierDbf, System.Text.Encoding.Default)
        ' Mid is 1-based, so position 33 is byte 32, where the first 32-byte field descriptor
        ' starts.
        Dim Adresse As Int64 = 1 + 32
        NombreDeVariablesDbf = 0
        Dim LongEnreg As Int64 = 0
        Dim Enreg As String
        Dim Code As Int64
        Do
            ' Each descriptor is read as two 16-character halves: the first gives the 11-character
            ' name and the type letter at character 12, and the first character of the second half
            ' gives the field length.
            Enreg = Mid(TexteFichierDBF, Adresse, 16)
            Adresse += 16
            Code = Asc(Left(Enreg, 1))
            ' A carriage return (13) in place of a name ends the descriptor list.
            If Code = 13 Then Exit Do
            NombreDeVariablesDbf += 1
            ReDim Preserve NomVarDbf(NombreDeVariablesDbf)
            ReDim Preserve TypeVarDbf(NombreDeVariablesDbf)
            ReDim Preserve LongueurVarDbf(NombreDeVariablesDbf)
            Dim NomVarT As String = Mid(Enreg, 1, 11)
            NomVarT = ImporterSHP.NettoyerVarNomShp(NomVarT)
            NomVarDbf(NombreDeVariablesDbf) = NomVarT
            TypeVarDbf(NombreDeVariablesDbf) = Mid(Enreg, 12, 1)
            ' Adresse now points at descriptor byte 16, the length byte; the next += 16 moves on
            ' to the following descriptor.
            Enreg = Mid(TexteFichierDBF, Adresse, 1)
            Adresse += 16
            Dim LongVar As Int64 = Asc(Left(Enreg, 1))
            LongueurVarDbf(NombreDeVariablesDbf) = LongVar
            ' The first field's length gets one extra byte for the deletion flag that leads every
            ' record, so fields of 10, 8 and 8 characters give LongEnreg = 27.
            If NombreDeVariablesDbf = 1 Then LongVar += 1
            LongEnreg += LongVar
        Loop Until Code = 13
        ' Row 0 of TabDbf holds field names and rows 1 to the record count hold values.
        ReDim TabDbf(NombreDeVariablesDbf, NombreEnregistrementsDBF)
        Dim nvar As Int64

        For nvar = 1 To NombreDeVariablesDbf
            TabDbf(nvar, 0) = NomVarDbf(nvar)
        Next nvar
        ' After the terminator Adresse has already moved 16 past it, so subtracting 15 lands on
        ' the character just after it, where records begin; with three fields the terminator is at
        ' position 129 and records start at 130.
        Adresse = Adresse - 15
        Dim nenr As Int64
        For nenr = 1 To NombreEnregistrementsDBF
            Dim Enreg2 As String = Mid(TexteFichierDBF, Adresse, LongEnreg)
            Adresse += LongEnreg
            ' Starting at 2 skips the deletion flag character of each record.
            Dim Adverif As Int64 = 2
            For nvar = 1 To NombreDeVariablesDbf
                Dim Contenu As String = Mid(Enreg2, Adverif, LongueurVarDbf(nvar))
                TabDbf(nvar, nenr) = Contenu
                Adverif += LongueurVarDbf(nvar)
            Next nvar
        Next nenr

        ' Values are trimmed on both sides and upper-cased, so keys that differ only by case or
        ' padding become equal for the distinct-key test in DBF2SHP.
        For nvar = 1 To NombreDeVariablesDbf
            For nenr = 1 To NombreEnregistrementsDBF
                Enreg = TabDbf(nvar, nenr)
                Enreg = RTrim(Enreg)
                Enreg = LTrim(Enreg)
                TabDbf(nvar, nenr) = UCase(Enreg)
            Next nenr

        Next nvar
        ' The same names go into the three list boxes that DBF2SHP reads as key, X and Y choices;
        ' list index plus one is the field number.
        Fform1.ListBox8.Items.Clear()
        Fform1.ListBox9.Items.Clear()
        Fform1.ListBox10.Items.Clear()
        For nvar = 1 To NombreDeVariablesDbf
            Fform1.ListBox8.Items.Add(NomVarDbf(nvar))
            Fform1.ListBox9.Items.Add(NomVarDbf(nvar))
            Fform1.ListBox10.Items.Add(NomVarDbf(nvar))
        Next nvar


        Fform1.GroupBox28.Visible = True
        Fform1.ListBox8.Visible = True
        Fform1.ListBox9.Visible = True
        Fform1.ListBox10.Visible = True
    End Sub
    ''' <summary>
    ''' Writes the three output files in one forward pass, then seeks back to patch the length
    ''' fields and the extent. The order is: shapefile and index headers with placeholder length and
    ''' extent, the dBase header with its field descriptors, then one point, one index entry and one
    ''' table row per exported record. The output table starts with a copy of the key field and a
    ''' SEQUENCE field before all source fields. The key, X and Y fields come from the selected
    ''' items of ListBox8, ListBox9 and ListBox10, filled by LireDBF.
    ''' </summary>
    Public Sub DBF2SHP()
        '... Messages d'erreur
        Dim Texte1 As String = ""
        Dim Texte2 As String = ""
        Dim Texte3 As String = ""
        Dim Texte4 As String = ""
        Texte1 = RechercheResource("Rdigit126")
        Texte2 = RechercheResource("Rdigit127")
        Texte3 = RechercheResource("Rdigit128")
        Texte4 = RechercheResource("Rdigit129")
        Dim FichierShp As String
        Dim FichierShx As String
        Dim FichierDbfSortie As String
        Dim DonneeX As Double
        Dim DonneeY As Double
        Dim Xmin As Double
        Dim Ymin As Double
        Dim Xmax As Double
        Dim Ymax As Double
        Dim VersionShp As Integer
        Dim IndicaTypeShape As Integer
        Dim Lh As Int64                              'Longueur Lig au format entier donc divise par 2   
        Dim Cf1 As Int64
        Dim Decalage As Long
        Dim LongueurLigne As Int64
        Dim Offset As Int64
        Dim FormatInt As Integer
        Dim FormatDouble As Double
        Dim BWShp0 As BinaryWriter
        Dim BWShx0 As BinaryWriter
        Dim BWDbf0 As BinaryWriter

        Dim ChaineA As String
        Dim ValeurCle As String
        Dim ChaineB As String
        Dim CodeFmt As Integer
        Dim TexteX As String
        Dim LgX As Long
        Dim NbVarSHP As Long
        Dim NumVarSHP As Long
        Dim NombreCles As Long
        Dim Compteur As Long
        Dim NumMax As Integer
        Dim LgEnt1 As Long
        Dim Ilib As Integer
        Dim NumChampX As Long
        Dim NumChampY As Long
        Dim nEnr As Long
        Dim NumChampCle As Int32
        Dim Byte1 As Byte
        Dim WTbyte() As Byte = New Byte(3) {}
        Dim WTbyteShx() As Byte = New Byte(3) {}
        Dim WTbyteDbf() As Byte = New Byte(3) {}


        '... Creation du premier message 
        Texte1 = ""
        Texte2 = ""
        Texte3 = ""
        Texte1 = RechercheResource("Rdigit135")
        Texte2 = RechercheResource("Rdigit136")
        Texte3 = RechercheResource("Rdigit128")
        '... Creation des variables d'exportation du fichier Shp
        FichierShp = RepertoireSelection & Fform1.ListBox8.SelectedItem & ".shp"
        Try
            If File.Exists(FichierShp) = True Then File.Delete(FichierShp)
        Catch
            MsgBox(Texte1 & Chr(13) & Chr(10) & FichierShp & Chr(13) & Chr(10) & Texte2 & Chr(13) & Chr(10) & Chr(13) & Chr(10) & Texte3, vbExclamation)
            Exit Sub
        End Try

        ' CreateNew fails if the file still exists, which the deletion above prevents.
        Dim FluxShp As New FileStream(FichierShp, FileMode.CreateNew, FileAccess.Write)
        BWShp0 = New BinaryWriter(FluxShp)
        BWShp0.BaseStream.Seek(0, SeekOrigin.Begin)

        FichierShx = RepertoireSelection & Fform1.ListBox8.SelectedItem & ".shx"
        Try
            If File.Exists(FichierShx) = True Then File.Delete(FichierShx)
        Catch
            MsgBox(Texte1 & Chr(13) & Chr(10) & FichierShx & Chr(13) & Chr(10) & Texte2 & Chr(13) & Chr(10) & Chr(13) & Chr(10) & Texte3, vbExclamation)
            ' Writers already opened are closed before leaving, so their files are not left open.
            BWShp0.Close()
            Exit Sub
        End Try

        Dim FluxShx As New FileStream(FichierShx, FileMode.CreateNew, FileAccess.Write)
        BWShx0 = New BinaryWriter(FluxShx)
        BWShx0.BaseStream.Seek(0, SeekOrigin.Begin)
        FichierDbfSortie = RepertoireSelection & Fform1.ListBox8.SelectedItem & ".dbf"
        Try
            If File.Exists(FichierDbfSortie) = True Then File.Delete(FichierDbfSortie)
        Catch
            MsgBox(Texte1 & Chr(13) & Chr(10) & FichierDbfSortie & Chr(13) & Chr(10) & Texte2 & Chr(13) & Chr(10) & Chr(13) & Chr(10) & Texte3, vbExclamation)
            BWShp0.Close()
            BWShx0.Close()
            Exit Sub
        End Try
        Dim FluxDbfSortie As New FileStream(FichierDbfSortie, FileMode.CreateNew, FileAccess.Write)
        BWDbf0 = New BinaryWriter(FluxDbfSortie)
        BWDbf0.BaseStream.Seek(0, SeekOrigin.Begin)
        Xmin = 1E+99
        Ymin = 1E+99
        Xmax = -1E+99
        Ymax = -1E+99
        Lh = 0
        Cf1 = 0
        ' Longueur de l'entête seule, en mots de 16 bits : les longueurs des deux fichiers et leur
        ' emprise sont réécrites une fois les points écrits.
        Decalage = 50
        ' Both headers share one layout: file code 9994 big-endian at byte 0, five zero integers,
        ' file length in 16-bit words big-endian at byte 24, version 1000 and shape type
        ' little-endian, four extent doubles from byte 36, then four Z and M range doubles, 100
        ' bytes in all.
        CodeFmt = 9994
        VersionShp = 1000
        IndicaTypeShape = 0                                               'type Nul

        EcrireBigEndian32(CodeFmt, WTbyte)

        BWShp0.Write(WTbyte)
        BWShx0.Write(WTbyte)
        ' Zero written big-endian fills the five unused integers at bytes 4 to 23.
        EcrireBigEndian32(IndicaTypeShape, WTbyte)
        BWShp0.Write(WTbyte)
        BWShp0.Write(WTbyte)
        BWShp0.Write(WTbyte)
        BWShp0.Write(WTbyte)
        BWShp0.Write(WTbyte)
        BWShx0.Write(WTbyte)
        BWShx0.Write(WTbyte)
        BWShx0.Write(WTbyte)
        BWShx0.Write(WTbyte)
        BWShx0.Write(WTbyte)
        EcrireBigEndian32(Decalage, WTbyte)
        BWShp0.Write(WTbyte)
        EcrireBigEndian32(Decalage, WTbyte)
        BWShx0.Write(WTbyte)
        BWShp0.Write(VersionShp)
        BWShx0.Write(VersionShp)
        ' Shape type 1 (point) applies to the whole file and is written little-endian.
        FormatInt = 1
        BWShp0.Write(FormatInt)
        BWShx0.Write(FormatInt)
        ' The extent is written now with the sentinels ±1E+99 and overwritten once all points are
        ' known.
        BWShp0.Write(Xmin)
        BWShp0.Write(Ymin)
        BWShp0.Write(Xmax)
        BWShp0.Write(Ymax)
        BWShx0.Write(Xmin)
        BWShx0.Write(Ymin)
        BWShx0.Write(Xmax)
        BWShx0.Write(Ymax)
        FormatDouble = 0
        BWShp0.Write(FormatDouble)
        BWShp0.Write(FormatDouble)
        BWShp0.Write(FormatDouble)
        BWShp0.Write(FormatDouble)
        BWShx0.Write(FormatDouble)
        BWShx0.Write(FormatDouble)
        BWShx0.Write(FormatDouble)
        BWShx0.Write(FormatDouble)
        WTbyteDbf = New Byte(3) {}
        ' Specific Header
        WTbyteDbf(0) = CType(3, Byte)
        WTbyteDbf(1) = CType(8, Byte)
        WTbyteDbf(2) = CType(1, Byte)
        WTbyteDbf(3) = CType(24, Byte)

        BWDbf0.Write(WTbyteDbf)
        ' Field numbers are list index plus one, matching TabDbf's 1-based field index.
        NumChampCle = Fform1.ListBox8.SelectedIndex + 1
        NombreCles = NombreEnregistrementsDBF
        ' With CheckBox7 checked only the first record of each key value is exported, so the
        ' record count for the header has to be found before any record is written.
        If Fform1.CheckBox7.Checked = True Then
            Fform1.ProgressBar3.Minimum = 0
            Fform1.ProgressBar3.Maximum = CType(NombreEnregistrementsDBF, Integer)
            Fform1.ProgressBar3.Visible = True
            Dim ClesComptees As New HashSet(Of String)
            NombreCles = 0
            For Compteur = 1 To NombreEnregistrementsDBF
                If (Compteur / 100) = (Compteur / 100) Then
                    Fform1.ProgressBar3.Value = CType(Compteur, Integer)
                End If
                ValeurCle = TabDbf(NumChampCle, Compteur)
                ' Each seen value goes into a set, whose Add is False for a value already there.
                If ClesComptees.Add(ValeurCle) Then
                    NombreCles = NombreCles + 1
                End If
            Next Compteur
            Fform1.ProgressBar3.Visible = False
        End If
        NumMax = CType(NombreCles, Int32)
        ' This count must equal the records written below. With CheckBox7 it is the number of
        ' distinct key values, found with the same set test used when writing.
        BWDbf0.Write(NumMax)
        ' Header size counts the 32-byte file header, one 32-byte descriptor for each source field
        ' plus the key copy and SEQUENCE, and the terminator byte; three source fields give 5 * 32
        ' + 33 = 193.
        Dim Taille As Int16 = CType((NombreDeVariablesDbf + 2) * 32 + 32 + 1, Int16)                      '"2" + DateMODIFICATION + NbreENREG + TailleHeader + RESERVE + (30+"EOF"+FinHeaderSup)
        BWDbf0.Write(Taille)
        NumMax = 0
        ' NumMax is reused here as the width of the key column, the length of the longest trimmed
        ' key value.
        For Compteur = 1 To NombreEnregistrementsDBF
            ValeurCle = TabDbf(NumChampCle, Compteur)
            LgX = Len(ValeurCle)
            NumMax = Math.Max(NumMax, LgX)
        Next Compteur
        ' Str puts a space before positive numbers, which Mid removes; Ilib is the number of
        ' digits in the record count and is the width of SEQUENCE, so 250 records give width 3.
        TexteX = Str(NombreEnregistrementsDBF)
        TexteX = Mid(TexteX, 2)
        LgX = Len(TexteX)
        Ilib = CType(LgX, Integer)
        Taille = CType(NumMax + Ilib, Int16)
        LgEnt1 = 0
        For NbVarSHP = 1 To NombreDeVariablesDbf
            LgEnt1 = LgEnt1 + LongueurVarDbf(NbVarSHP)
        Next NbVarSHP
        ' Record length is key width plus SEQUENCE width plus the source widths plus one deletion
        ' flag byte; key width 6, 250 records and fields of 10, 8 and 8 give 6 + 3 + 26 + 1 = 36.
        Taille = CType(Taille + LgEnt1 + 1, Int16)
        BWDbf0.Write(Taille)

        ' Twenty zero bytes complete the 32-byte file header.
        WTbyteDbf = New Byte(19) {}
        BWDbf0.Write(WTbyteDbf)

        '... Variables dBaseIII
        ChaineA = Fform1.ListBox8.SelectedItem
        LgX = Len(ChaineA)
        If LgX > 10 Then LgX = 10
        ' Descriptor layout is an 11-byte zero-padded name cut to 10 characters, the type byte,
        ' four zero bytes, the width byte and fifteen zero bytes, 32 bytes in all.
        WTbyteDbf = New Byte(10) {}
        For NbVarSHP = 1 To LgX
            ChaineB = Mid(ChaineA, NbVarSHP, 1)
            WTbyteDbf(NbVarSHP - 1) = CType(Asc(ChaineB), Byte)
        Next NbVarSHP

        BWDbf0.Write(WTbyteDbf)

        Byte1 = CType(67, Byte)                        'Caractere
        BWDbf0.Write(Byte1)

        WTbyteDbf = New Byte(3) {}
        BWDbf0.Write(WTbyteDbf)

        Byte1 = CType(NumMax, Byte)
        BWDbf0.Write(Byte1)
        WTbyteDbf = New Byte(14) {}
        BWDbf0.Write(WTbyteDbf)

        WTbyteDbf = New Byte(10) {}
        ' The second descriptor names the sequence column SEQUENCE, also type C, with width Ilib.
        WTbyteDbf(0) = CType(Asc("S"), Byte)
        WTbyteDbf(1) = CType(Asc("E"), Byte)
        WTbyteDbf(2) = CType(Asc("Q"), Byte)
        WTbyteDbf(3) = CType(Asc("U"), Byte)
        WTbyteDbf(4) = CType(Asc("E"), Byte)
        WTbyteDbf(5) = CType(Asc("N"), Byte)
        WTbyteDbf(6) = CType(Asc("C"), Byte)
        WTbyteDbf(7) = CType(Asc("E"), Byte)
        BWDbf0.Write(WTbyteDbf)

        Byte1 = CType(67, Byte)                        'Caractere
        BWDbf0.Write(Byte1)

        WTbyteDbf = New Byte(3) {}
        BWDbf0.Write(WTbyteDbf)

        Byte1 = CType(Ilib, Byte)
        BWDbf0.Write(Byte1)

        WTbyteDbf = New Byte(14) {}
        BWDbf0.Write(WTbyteDbf)

        '... Autres variables dBaseIII
        For NumVarSHP = 1 To NombreDeVariablesDbf
            WTbyteDbf = New Byte(10) {}
            ChaineA = NomVarDbf(NumVarSHP)
            LgX = Len(ChaineA)
            If LgX > 10 Then LgX = 10
            For NbVarSHP = 1 To LgX
                ChaineB = Mid(ChaineA, NbVarSHP, 1)
                WTbyteDbf(NbVarSHP - 1) = CType(Asc(ChaineB), Byte)
            Next NbVarSHP
            BWDbf0.Write(WTbyteDbf)

            Byte1 = CType(Asc(TypeVarDbf(NumVarSHP)), Byte)
            BWDbf0.Write(Byte1)

            WTbyteDbf = New Byte(3) {}
            BWDbf0.Write(WTbyteDbf)

            Byte1 = CType(LongueurVarDbf(NumVarSHP), Byte)
            BWDbf0.Write(Byte1)

            WTbyteDbf = New Byte(14) {}
            BWDbf0.Write(WTbyteDbf)

        Next NumVarSHP

        ' Byte 13 closes the descriptor list; its end matches the header size written above.
        Byte1 = CType(13, Byte)
        BWDbf0.Write(Byte1)

        '... Choix des variables incluses dans le fichier SHP
        '... Champ clé et des coordonnees pour le fichier shp et dbf
        NumChampCle = Fform1.ListBox8.SelectedIndex + 1
        NumChampX = Fform1.ListBox9.SelectedIndex + 1
        NumChampY = Fform1.ListBox10.SelectedIndex + 1

        ' Lh is the offset, in 16-bit words, of the next .shp record, starting after the 50-word
        ' header.
        Lh = 50
        Offset = 0
        Fform1.ProgressBar3.Minimum = 0
        Fform1.ProgressBar3.Maximum = CType((NombreEnregistrementsDBF), Integer)
        Fform1.ProgressBar3.Visible = True
        Dim ClesEcrites As New HashSet(Of String)
        For Compteur = 1 To NombreEnregistrementsDBF
            If (Compteur / 100) = (Compteur / 100) Then
                Fform1.ProgressBar3.Value = CType(Compteur, Integer)
            End If

            ValeurCle = TabDbf(NumChampCle, Compteur)
            ' With CheckBox7 a key value seen before skips the whole record, in the .shp, the .shx
            ' and the .dbf alike.
            If Fform1.CheckBox7.Checked = True AndAlso Not ClesEcrites.Add(ValeurCle) Then Continue For
            ' Offset is the 1-based number of the written point, not the source row.
            Offset = Offset + 1
            WTbyte = New Byte(3) {}
            EcrireBigEndian32(Offset, WTbyte)

            BWShp0.Write(WTbyte)
            ' Content length in words: 4 bytes of shape type plus two 8-byte doubles make 20
            ' bytes, which is 10 words.
            LongueurLigne = 10
            EcrireBigEndian32(LongueurLigne, WTbyte)

            BWShp0.Write(WTbyte)
            IndicaTypeShape = 1                                           'Point

            BWShp0.Write(IndicaTypeShape)
            ' Val reads the leading numeric part with a period as decimal separator; text that
            ' starts with no number gives 0.
            DonneeX = Val(TabDbf(NumChampX, Compteur))
            DonneeY = Val(TabDbf(NumChampY, Compteur))
            BWShp0.Write(DonneeX)
            BWShp0.Write(DonneeY)
            Xmin = Math.Min(Xmin, DonneeX)
            Ymin = Math.Min(Ymin, DonneeY)
            Xmax = Math.Max(Xmax, DonneeX)
            Ymax = Math.Max(Ymax, DonneeY)
            WTbyteShx = New Byte(3) {}
            ' The index entry holds the record's offset and its content length in words, both
            ' big-endian.
            EcrireBigEndian32(Lh, WTbyteShx)

            BWShx0.Write(WTbyteShx)
            EcrireBigEndian32(LongueurLigne, WTbyteShx)

            BWShx0.Write(WTbyteShx)

            ' Each point takes 14 words, 4 for the record header and 10 of content, so record 1 is
            ' at word 50 and record 2 at word 64.
            Lh = Lh + LongueurLigne + 4
            Texte1 = ""
            Texte2 = ""
            Texte3 = ""
            Texte4 = ""
            '... Ecriture du fichier dbf
            ValeurCle = TabDbf(NumChampCle, Compteur)
            Texte1 = ValeurCle
            LgX = Len(Texte1)
            For NbVarSHP = 1 To NumMax - LgX
                Texte1 = Texte1 & " "
            Next NbVarSHP
            ' SEQUENCE holds the source row number Compteur, not the written number, so rows
            ' skipped as duplicate keys leave gaps.
            Texte2 = Mid(Str(Compteur), 2)
            LgX = Len(Texte2)
            For NbVarSHP = 1 To Ilib - LgX
                Texte2 = Texte2 & " "
            Next NbVarSHP
            For NumVarSHP = 1 To NombreDeVariablesDbf
                Texte3 = TabDbf(NumVarSHP, Compteur)
                LgX = Len(Texte3)
                For nEnr = 1 To LongueurVarDbf(NumVarSHP) - LgX
                    Texte3 = Texte3 & " "
                Next nEnr
                Texte4 = Texte4 & Texte3
            Next NumVarSHP
            ' The leading space is the not-deleted flag, and with it the row length equals the
            ' record length written in the header.
            TexteX = " " & Texte1 & Texte2 & Texte4
            LgX = Len(TexteX)
            WTbyteDbf = New Byte(LgX - 1) {}
            For NbVarSHP = 1 To LgX
                ' Each character becomes one byte through its Asc code.
                WTbyteDbf(NbVarSHP - 1) = CType(Asc(Mid(TexteX, NbVarSHP, 1)), Byte)
            Next NbVarSHP
            BWDbf0.Write(WTbyteDbf)
        Next Compteur

        '... Longueurs (en-tête de 50 mots plus 14 mots par point au .shp, 4 à l'index) et emprise
        '... réécrites à l'octet 24 et aux octets 36 à 67 des deux en-têtes
        For Each BW As BinaryWriter In {BWShp0, BWShx0}
            BW.Seek(24, SeekOrigin.Begin)
            ' Only the length values differ between the two files; three points give 50 + 14 * 3 =
            ' 92 words for the .shp and 50 + 4 * 3 = 62 for the .shx.
            EcrireBigEndian32(If(BW Is BWShp0, Lh, 50 + 4 * Offset), WTbyte)
            BW.Write(WTbyte)
            BW.Seek(36, SeekOrigin.Begin)
            BW.Write(Xmin)
            BW.Write(Ymin)
            BW.Write(Xmax)
            BW.Write(Ymax)
        Next BW

        '... Clotures du fichier shp et shx
        BWShp0.Close()
        BWShx0.Close()
        FluxDbfSortie.Close()
        FluxDbfSortie.Dispose()

        BWDbf0.Close()
        Fform1.ProgressBar3.Visible = False

        Texte1 = RechercheResource("Rdigit580")
        ' The message reports Offset, the number of points written.
        MsgBox(Texte1 & Str(Offset) & ".", MsgBoxStyle.Information)
        '... Reinitialisation du form
        Fform1.GroupBox28.Visible = False
        Fform1.GroupBox7.Visible = True
    End Sub

    ''' <summary>
    ''' Builds the four big-endian bytes of Valeur by formatting it as hex, left-padding it to eight
    ''' digits and parsing each pair; 9994 gives 270A, padded to 0000270A, written as 00 00 27 0A.
    ''' This holds for values from 0 to 4294967295, whose hex form fits in eight digits, and the
    ''' caller's array needs at least four elements.
    ''' </summary>
    Private Sub EcrireBigEndian32(ByVal Valeur As Long, ByRef ChaineBytes() As Byte)
        Dim Adr As Int64
        Dim Ch1 As String
        Dim m1 As Int64
        Ch1 = Hex(Valeur)
        Dim LgCh1 As Int64 = Len(Ch1)
        For Adr = 1 To 8 - LgCh1
            Ch1 = "0" & Ch1
        Next Adr
        m1 = Convert.ToInt32(Mid(Ch1, 1, 2), 16)
        ChaineBytes(0) = CType(m1, Byte)
        m1 = Convert.ToInt32(Mid(Ch1, 3, 2), 16)
        ChaineBytes(1) = CType(m1, Byte)
        m1 = Convert.ToInt32(Mid(Ch1, 5, 2), 16)
        ChaineBytes(2) = CType(m1, Byte)
        m1 = Convert.ToInt32(Mid(Ch1, 7, 2), 16)
        ChaineBytes(3) = CType(m1, Byte)
    End Sub
#End Region

End Module
