' Imports every shapefile layer found in the folder of FichierSHP, one layer at a time. For each
' .shp that has a matching .dbf, LireCPG picks the text encoding and LireDBF loads the attributes
' into the shared TabDbf table. AfficherVariableDBF shows a preview and blocks until the user
' picks the identifier fields, which FormerIdentifiantDBF turns into IdenDBF before LireSHP reads
' the geometry. The calls must run in that order because they hand data to each other only through
' module-level state. After the loop, the gathered segments are projected, assigned, written out
' and passed to CreerFichierLanleroApresImportation.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports SpreadsheetLight
Imports System.IO.Compression
Imports System.Threading.Thread

Partial Module ImporterSHP
    ''' <summary>
    ''' Name of the encoding used to decode DBF text. LireCPG fills it for each layer, and
    ''' ImporterFichierSHP passes it on to LireDBF.
    ''' </summary>
    Public EncodageDBF As String
    ''' <summary>
    ''' Cleared before each layer. If it is True once the preview closes, ImporterFichierSHP jumps
    ''' back to Reprendre and reads the same DBF again with the current EncodageDBF.
    ''' </summary>
    Public ChangeEncodageDBF As Boolean

    ''' <summary>
    ''' Upper-cases the text and drops only the characters whose code is 0. It uses Asc or AscW
    ''' depending on FrameworkEnCours, so for example "ab" followed by a NUL becomes "AB".
    ''' </summary>
    Private Function NettoyerVarNomShp(texte As String) As String

        Dim modif As String
        Dim c As String
        Dim result As Integer
        modif = ""
        For i As Long = 1 To Len(texte)
            c = UCase(Mid(texte, i, 1))
            If FrameworkEnCours <> ".NET" Then result = Asc(c) Else result = AscW(c)
            Select Case result
                Case = 0
                Case Else
                    modif = modif & c
            End Select
        Next i

        NettoyerVarNomShp = modif

    End Function
    ''' <summary>
    ''' Drives the whole import. Each accepted layer adds segments to ListeNomSegments and
    ''' NombreSegments through LireSHP, and every later step works on those accumulated totals.
    ''' </summary>
    Public Sub ImporterFichierSHP()
        Dim Nomfichier As Object
        Dim Repertoire As String
        Dim files As Object
        Dim nombreFichiers As Integer
        Dim ListeNomSegments() As Calque
        Dim NombreSegments As Integer
        Dim NomCalque As String
        Dim NomCalqueSHP As String
        Dim Extension As String
        Dim Longueur As Long

        Repertoire = Path.GetDirectoryName(FichierSHP)
        files = (New DirectoryInfo(Repertoire)).GetFiles()

        ' All text exports go to DataImport. If the folder cannot be created, End stops the whole
        ' application after the message, not just this import.
        Try
            Dim di As New IO.DirectoryInfo(Repertoire)
            di.CreateSubdirectory("DataImport")
        Catch Excep As Exception
            MsgBox(GestionAffichage.RechercheResource("T0296") & vbCrLf _
                    + vbCrLf + GestionAffichage.RechercheResource("T0297") & vbCrLf _
                    & Excep.Message & vbCrLf _
                    & vbCrLf + GestionAffichage.RechercheResource("T0298"), MsgBoxStyle.Critical, "Lanlero")
            End
        End Try

        InitialiserMinMaxTousCalques()

        nombreFichiers = 0
        NombreSegments = 0
        ' Every file in the folder is listed, but only names whose upper-cased extension is .SHP
        ' are processed; any other file falls through the Select untouched.
        For Each Nomfichier In files
            Extension = UCase(Path.GetExtension(Nomfichier.name))
            Select Case Extension
                Case = ".SHP"
                    NomCalqueSHP = Nomfichier.Name
                    ' The extension is found case-insensitively, so "Roads.SHP" gives Longueur 5
                    ' and NomCalque "Roads".
                    Longueur = InStr(1, UCase(NomCalqueSHP), Extension) - 1
                    NomCalque = Mid(NomCalqueSHP, 1, Longueur)

                    'Lecture du fichier SHP
                    '----------------------
                    NomFichierShp = Repertoire & "\" & NomCalque & ".shp"
                    NomFichierDbf = Repertoire & "\" & NomCalque & ".dbf"
                    NomFichierShx = Repertoire & "\" & NomCalque & ".shx"
                    Dim NomFichierCpg As String
                    NomFichierCpg = Repertoire & "\" & NomCalque & ".cpg"

                    Dim Texte1 As String = GestionAffichage.RechercheResource("T0172")
                    Dim Texte2 As String = GestionAffichage.RechercheResource("T0173")
                    Dim Texte3 As String = GestionAffichage.RechercheResource("T0174")
                    Dim Texte4 As String = GestionAffichage.RechercheResource("T0175")
                    'Fichier obligatoire
                    If New FileInfo(NomFichierDbf).Exists = False Then
                        MsgBox(Texte1 & vbCrLf _
                        & NomFichierDbf & vbCrLf _
                        & Texte2 & vbCrLf _
                        & NomFichierShp & vbCrLf _
                        & Texte3 & vbCrLf _
                        & Repertoire & " ." & vbCrLf _
                        & vbCrLf + Texte4, MsgBoxStyle.Exclamation, "Lanlero")
                        GoTo BoucleSuivante
                    End If
                    Dim Nom As String
                    ' Calling GetFileNameWithoutExtension twice also strips a second suffix:
                    ' "zone.v2.shp" is shown as "zone".
                    Nom = Path.GetFileNameWithoutExtension(Nomfichier.name)
                    Nom = Path.GetFileNameWithoutExtension(Nom)
                    Fform1.Label23.Text = GestionAffichage.RechercheResource("T0302") & vbCrLf & Nom + vbCrLf + GestionAffichage.RechercheResource("T0047")
                    Fform1.GroupBox17.Show()
                    Application.DoEvents()
                    ' DoEvents lets the wait panel paint before a one-second pause.
                    Sleep(1000)

                    nombreFichiers += 1

                    ChangeEncodageDBF = False
                    LireCPG(NomFichierCpg, EncodageDBF)
' Loop target used when the user changes the encoding in the preview; LireDBF rebuilds TabDbf from
' scratch each time.
Reprendre:
                    LireDBF(NomFichierDbf, EncodageDBF)
                    ' A DBF with no readable records is skipped, before the preview grid is built.
                    If NombreEnregistrementsDBF = 0 Then
                        Fform1.GroupBox17.Hide()
                        Application.DoEvents()
                        MsgBox(GestionAffichage.RechercheResource("T0306") & vbCrLf _
                        & NomFichierDbf & vbCrLf & vbCrLf _
                        & GestionAffichage.RechercheResource("T0307"), MsgBoxStyle.Exclamation, "Lanlero")
                        GoTo BoucleSuivante
                    End If

                    AfficherVariableDBF(NomCalqueSHP)
                    ' ControleBouton7 is set by the preview's buttons. The value 2 drops this
                    ' layer without reading its geometry.
                    If ControleBouton7 = 2 Then
                        GoTo BoucleSuivante
                    End If
                    If ChangeEncodageDBF = True Then
                        ChangeEncodageDBF = False
                        GoTo Reprendre
                    End If

                    FormerIdentifiantDBF()

                    LireSHP(NomFichierShp, NomFichierShx, ListeNomSegments, NombreSegments)

                    ' Recomputes the layer name with a case-sensitive InStr on the extension
                    ' exactly as it appears in the file name.
                    NomCalque = Nomfichier.name
                    Extension = Path.GetExtension(Nomfichier.name)
                    Longueur = InStr(1, NomCalque, Extension)
                    NomCalque = Mid(NomCalque, 1, Longueur - 1)

                    EnregistrerDbfTexte(Repertoire & "\DataImport\" & NomCalque & "[Data].txt")

                    ' The slot index is NombreSegments after LireSHP has updated it, so each
                    ' layer's file path lands at the running segment total.
                    ReDim Preserve TabNomFichiersSegments(NombreSegments)
                    TabNomFichiersSegments(NombreSegments) = Repertoire & "\DataImport\" & NomCalque & "[NbPolygones].txt"

                    'Nécessaire si le système renvoi des fichiers de système (zérozro.db)
BoucleSuivante:
            End Select
        Next Nomfichier

        ' These steps run once, on the segments of all imported layers together, and only after
        ' the loop ends.
        Projeter(NombreSegments, ListeNomSegments)

        Fform1.Label23.Text = GestionAffichage.RechercheResource("T0046") & vbCrLf & GestionAffichage.RechercheResource("T0047")
        Fform1.GroupBox17.Show()
        Application.DoEvents()

        AffecterSegment2(NombreSegments, ListeNomSegments)

        EnregistrerSegmentsTexte2(NombreSegments, ListeNomSegments)

        CreerFichierLanleroApresImportation(NombreSegments, ListeNomSegments, Repertoire)

        Fform1.GroupBox17.Hide()
        Application.DoEvents()
        YaImportSHP = True

    End Sub
    ''' <summary>
    ''' Fills the preview grid and ListBox2 from TabDbf, then spins on DoEvents until a handler sets
    ''' ControleBouton7 to a non-zero value. The method therefore does not return until the user
    ''' answers. ImporterFichierSHP calls it only when NombreEnregistrementsDBF is above 0, which
    ''' the final selection of cell (0, 0) relies on.
    ''' </summary>
    Public Sub AfficherVariableDBF(NomFichier As String)

        Dim Extension As String
        Dim NbEnregistrements As Long

        Extension = UCase(Path.GetExtension(NomFichier))

        ' Button54 is shown only for shapefile sources; a .TXT source hides it. Any other
        ' extension leaves both controls as they were.
        Select Case Extension

            Case = ".SHP"
                Fform1.Button54.Show()
                Fform1.GroupBox30.Hide()
            Case ".TXT"
                Fform1.Button54.Hide()
                Fform1.GroupBox30.Hide()
        End Select

        'Afficher le nom des variables DBF
        Application.DoEvents()
        Fform1.GroupBox13.Hide()
        Application.DoEvents()

        ' Prefixe was set by the preceding LireDBF call.
        Fform1.TextBox6.Text = Prefixe

        'Afficher les 50 premiers enregistrements de chaque fichier DBF
        '-------------------------------------------------------------

        Fform1.DataGridView1.AllowUserToAddRows = False
        ' The preview is capped at 50 rows; for example, 1200 records show 50 and 7 records show
        ' 7.
        If NombreEnregistrementsDBF <= 50 Then NbEnregistrements = NombreEnregistrementsDBF Else NbEnregistrements = 50

        Fform1.DataGridView1.RowCount = NbEnregistrements
        Fform1.ListBox2.BeginUpdate()

        ' The grid's existing first column is removed before the DBF columns are added, so the
        ' grid keeps exactly one column per field.
        Fform1.DataGridView1.Columns.RemoveAt(0)

        Fform1.DataGridView1.Columns.Add("1", TabDbf(1, 0))
        Fform1.ListBox2.Items.Add(TabDbf(1, 0))

        Fform1.DataGridView1.RowCount = NbEnregistrements

        For ii As Integer = 1 To NbEnregistrements
            Fform1.DataGridView1.CurrentCell = Fform1.DataGridView1.Item(0, ii - 1)
            Fform1.DataGridView1.CurrentCell.Value = TabDbf(1, ii)
            Fform1.DataGridView1.CurrentCell.ReadOnly = True
        Next ii

        ' The loop runs up to NombreDeVariablesDbf, which already includes the SEQUENCE and
        ' PREFIXE/SEQUENCE columns added by LireDBF, so both appear in the grid and in ListBox2.
        For i As Integer = 2 To NombreDeVariablesDbf
            Fform1.ListBox2.Items.Add(TabDbf(i, 0))
            ' Str adds a leading space for positive numbers, so this column name is " 2", not "2",
            ' while the header text is the field name.
            Fform1.DataGridView1.Columns.Add(Str(i), TabDbf(i, 0))
            For j As Integer = 1 To NbEnregistrements
                Fform1.DataGridView1.CurrentCell = Fform1.DataGridView1.Item(i - 1, j - 1)
                Fform1.DataGridView1.CurrentCell.Value = TabDbf(i, j)
                Fform1.DataGridView1.CurrentCell.ReadOnly = True
            Next j
        Next i

        Fform1.ListBox2.EndUpdate()

        Fform1.DataGridView1.CurrentCell = Fform1.DataGridView1.Item(0, 0)

        'Cachée de la fenetre d'attente
        Fform1.GroupBox17.Hide()
        Application.DoEvents()

        'Afficher la liste des variables retenues
        '----------------------------------------
        Fform1.GroupBox13.Text = GestionAffichage.RechercheResource("T0442") & Path.GetFileNameWithoutExtension(NomFichier)
        Fform1.GroupBox13.Show()
        Application.DoEvents()

        Fform1.Button26.Hide()
        Application.DoEvents()
        ControleBouton7 = 0
        ' Busy wait: DoEvents keeps the form responsive so that a button handler can change
        ' ControleBouton7 and end the loop.
        While ControleBouton7 = 0
            Application.DoEvents()
        End While

    End Sub
    ''' <summary>
    ''' Parses the DBF header and its records into TabDbf, with field names in row 0 and records in
    ''' rows 1 to NombreEnregistrementsDBF. It then appends two columns, a zero-padded record number
    ''' and that number prefixed by the file name. The EncodageDBF parameter is a by-value copy,
    ''' separate from the module field of the same name.
    ''' </summary>
    Public Sub LireDBF(FichierDbf As String, EncodageDBF As String)

        Dim TableauOctet As Byte()
        Dim longueurHeader As Long
        Dim HeaderNom As String
        Dim HeaderNomTemp As String
        Dim res As String
        Dim LongueurVar As Long
        Dim i As Long
        Dim j As Long
        Dim texte As String
        Dim LongueurIdentifiant As Long
        Dim ExtensionDbf As String
        Dim LongueurNomFichier As Long

        ReDim NomVarDbf(1)
        ReDim LongueurVarDbf(1)
        ReDim TypeVarDbf(1)

        Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance)
        Dim file7 = New FileStream(FichierDbf, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim binreader7 As System.IO.BinaryReader
        binreader7 = New System.IO.BinaryReader(file7)
        ' The DBF header stores the record count as a 32-bit integer at offset 4 and the header
        ' length as a 16-bit integer at offset 8.
        binreader7.BaseStream.Seek(4, SeekOrigin.Begin)
        NombreEnregistrementsDBF = binreader7.ReadInt32
        binreader7.BaseStream.Seek(8, SeekOrigin.Begin)
        longueurHeader = binreader7.ReadInt16
        'lecture de la totalité de l'en-tête du fichier dbf
        binreader7.BaseStream.Seek(0, SeekOrigin.Begin)
        ReDim HeaderDBF(longueurHeader)
        HeaderDBF = binreader7.ReadBytes(longueurHeader)

        ' lecture de la liste des champs contenus dans le dbf
        binreader7.BaseStream.Seek(32, SeekOrigin.Begin)

        NombreDeVariablesDbf = 0
Encore:
        ' Each 32-byte field descriptor is read as 16 characters (11-byte name, 1-byte type, 4
        ' more bytes), then 1 length byte, then the remaining 15 characters.
        HeaderNomTemp = New String(binreader7.ReadChars(16))      'Contient le nom, le type et la longueur du champ +données
        NombreDeVariablesDbf = NombreDeVariablesDbf + 1
        ReDim Preserve NomVarDbf(NombreDeVariablesDbf)
        ReDim Preserve TypeVarDbf(NombreDeVariablesDbf)
        ReDim Preserve LongueurVarDbf(NombreDeVariablesDbf)
        HeaderNom = Mid(HeaderNomTemp, 1, 11)
        HeaderNom = NettoyerNomVarDBF(HeaderNom)
        NomVarDbf(NombreDeVariablesDbf) = HeaderNom
        TypeVarDbf(NombreDeVariablesDbf) = Mid(HeaderNomTemp, 12, 1)
        Dim OctetLongueur As Byte() = binreader7.ReadBytes(1)
        LongueurVarDbf(NombreDeVariablesDbf) = OctetLongueur(0)
        HeaderNomTemp = New String(binreader7.ReadChars(15))
        res = binreader7.PeekChar
        ' PeekChar returns the next code without consuming it. Reading stops at code 13, the
        ' header terminator.
        If res <> "13" Then GoTo Encore

        ' Consumes the terminator and the one-byte deletion flag of the first record. In the
        ' record loop, the trailing ReadChars(1) consumes the flag of the next record, which keeps
        ' every record aligned.
        binreader7.ReadChars(2)

        'Le nombre d'enregistrements ne peut dépasser ce que contient le fichier
        Dim LongueurEnregistrement As Long = 1
        For i = 1 To NombreDeVariablesDbf Step +1
            LongueurEnregistrement = LongueurEnregistrement + LongueurVarDbf(i)
        Next
        Dim EnregistrementsPossibles As Long
        ' Each record is 1 flag byte plus all field widths. The +1 counts back the first flag
        ' already consumed. For example, fields of 10 and 5 bytes give 16 bytes per record, and
        ' 161 remaining bytes allow (161 + 1) \ 16 = 10 records.
        EnregistrementsPossibles = (binreader7.BaseStream.Length - binreader7.BaseStream.Position + 1) \ LongueurEnregistrement
        If EnregistrementsPossibles < 0 Then EnregistrementsPossibles = 0
        If NombreEnregistrementsDBF < 0 Then NombreEnregistrementsDBF = 0
        ' The header count is clamped to what the file can actually hold, and a negative count
        ' becomes 0.
        If NombreEnregistrementsDBF > EnregistrementsPossibles Then NombreEnregistrementsDBF = EnregistrementsPossibles

        ' Two spare columns are reserved for SEQUENCE and PREFIXE/SEQUENCE.
        ReDim TabDbf(NombreDeVariablesDbf + 2, NombreEnregistrementsDBF)

        For i = 1 To NombreDeVariablesDbf Step +1
            TabDbf(i, 0) = NomVarDbf(i)
        Next

        For JJ As Long = 1 To NombreEnregistrementsDBF Step +1
            For ii As Integer = 1 To NombreDeVariablesDbf Step +1
                TableauOctet = binreader7.ReadBytes(LongueurVarDbf(ii))
                texte = ""
                EncodageDBF = UCase(EncodageDBF)
                texte = EncoderDBF(EncodageDBF, TableauOctet)
                texte = LTrim(texte)
                texte = RTrim(texte)
                ' Field bytes are decoded with EncoderDBF, trimmed, and stripped of NUL padding.
                texte = Replace(texte, Chr(0), "")
                TabDbf(ii, JJ) = texte
            Next
            binreader7.ReadChars(1)
        Next
        binreader7.Close()

        ' All values are upper-cased after loading, so comparisons made later on TabDbf content
        ' see upper-case text only.
        For ii As Integer = 1 To NombreDeVariablesDbf Step +1
            For i = 1 To NombreEnregistrementsDBF Step +1
                HeaderNomTemp = TabDbf(ii, i)
                HeaderNomTemp = RTrim(HeaderNomTemp)
                HeaderNomTemp = LTrim(HeaderNomTemp)
                TabDbf(ii, i) = UCase(HeaderNomTemp)
            Next
        Next

        NombreDeVariablesDbf = NombreDeVariablesDbf + 1
        TabDbf(NombreDeVariablesDbf, 0) = "SEQUENCE"
        ' Str of a non-negative number has a leading space, so this gives the digit count. With
        ' 250 records the width is 3, and record 7 becomes "007".
        LongueurIdentifiant = Len(Str(NombreEnregistrementsDBF)) - 1
        For i = 1 To NombreEnregistrementsDBF Step +1
            HeaderNomTemp = Str(i)
            HeaderNomTemp = Mid(HeaderNomTemp, 2)
            LongueurVar = Len(HeaderNomTemp)
            res = ""
            For j = 1 To LongueurIdentifiant - LongueurVar Step +1
                res = res & "0"
            Next
            TabDbf(NombreDeVariablesDbf, i) = res & HeaderNomTemp
        Next

        'Identification de variables préfixé en fonction du nom du fichier
        Prefixe = Path.GetFileName(FichierDbf)
        ExtensionDbf = Path.GetExtension(FichierDbf)
        LongueurNomFichier = InStr(1, Prefixe, ExtensionDbf)
        ' The file name without its extension, upper-cased: "Roads.dbf" gives "ROADS", so record 7
        ' gets "ROADS007" in PREFIXE/SEQUENCE.
        Prefixe = UCase(Mid(Prefixe, 1, LongueurNomFichier - 1))


        'Création d'une variable pour les segments importés avec prefixe/Plan
        NombreDeVariablesDbf = NombreDeVariablesDbf + 1
        TabDbf(NombreDeVariablesDbf, 0) = "PREFIXE/SEQUENCE"
        For j = 1 To NombreEnregistrementsDBF Step +1
            TabDbf(NombreDeVariablesDbf, j) = Prefixe & TabDbf(NombreDeVariablesDbf - 1, j)
        Next

    End Sub
    ''' <summary>
    ''' Sets EncodageDBF from the .cpg text, with line breaks removed and upper-cased. A missing or
    ''' unreadable file, or empty text, falls back to the default encoding's BodyName.
    ''' </summary>
    Public Sub LireCPG(NomFichierCpg As String, ByRef EncodageDBF As String)

        Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance)

        EncodageDBF = ""
        If File.Exists(NomFichierCpg) = True Then
            Try
                Dim sr As StreamReader
                sr = New StreamReader(NomFichierCpg, System.Text.Encoding.Default)
                EncodageDBF = sr.ReadToEnd()
                EncodageDBF = Replace(EncodageDBF, vbCrLf, "")
                EncodageDBF = UCase(EncodageDBF)
                sr.Close()
                sr.Dispose()
            Catch
            End Try
        End If

        If EncodageDBF = "" Then EncodageDBF = System.Text.Encoding.Default.BodyName

        ' Checks the name by opening the .cpg with it. If that throws, either because the name is
        ' unknown to Encoding.GetEncoding or because the file is absent, the default encoding is
        ' used instead.
        Try
            Dim sr As StreamReader
            sr = New StreamReader(NomFichierCpg, Encoding.GetEncoding(EncodageDBF))
            sr.Close()
            sr.Dispose()
        Catch ex As Exception
            EncodageDBF = System.Text.Encoding.Default.BodyName
        End Try

    End Sub
    ''' <summary>
    ''' DBF field names are padded with NUL bytes to 11 characters. This keeps every non-NUL
    ''' character, upper-cased, so "name" followed by seven NULs becomes "NAME".
    ''' </summary>
    Public Function NettoyerNomVarDBF(texte As String) As String

        ' Tête de nettoyage lorsque la variable contient des lettres minuscules, accentuées ou non.
        Dim modif As String
        Dim c As String
        Dim result As Integer

        modif = ""

        For i As Long = 1 To Len(texte)
            c = UCase(Mid(texte, i, 1))
            result = AscW(c)
            Select Case result
                Case = 0
                Case Else
                    modif = modif & c
            End Select
        Next i

        NettoyerNomVarDBF = modif

    End Function
    ''' <summary>
    ''' Builds IdenDBF, one identifier per record, by concatenating in list order the values of the
    ''' field names chosen in ListBox3. The result is passed through VerifierIdenDBF. The preview
    ''' controls are then cleared for the next layer.
    ''' </summary>
    Public Sub FormerIdentifiantDBF()

        Dim NombreElements As Long, i As Long, j As Long, Ajout As String
        Dim Iden As String
        Dim VariablesDBF() As Long
        ReDim VariablesDBF(Fform1.ListBox3.Items.Count)

        NombreElements = Fform1.ListBox3.Items.Count

        For j = 1 To NombreElements Step +1
            Iden = Fform1.ListBox3.Items(j - 1)
            ' Maps each chosen name to its TabDbf column by matching row 0. A name with no match
            ' leaves index 0, a column that LireDBF never fills.
            For k As Long = 1 To NombreDeVariablesDbf Step +1
                If TabDbf(k, 0) = Iden Then
                    VariablesDBF(j) = k
                    Exit For
                End If
            Next
        Next

        ReDim IdenDBF(NombreEnregistrementsDBF)

        For i = 1 To NombreEnregistrementsDBF Step +1
            Ajout = ""
            For j = 1 To NombreElements Step +1
                Ajout = Ajout & TabDbf(VariablesDBF(j), i)
            Next
            Ajout = VerifierIdenDBF(Ajout)
            ' A record whose cleaned identifier is empty gets "XIDEN". Duplicate identifiers are
            ' not checked here.
            If Ajout = "" Then Ajout = "XIDEN"
            IdenDBF(i) = Ajout
        Next

        Fform1.GroupBox13.Hide()
        Fform1.ListBox2.Items.Clear()
        Fform1.ListBox3.Items.Clear()
        Fform1.DataGridView1.Rows.Clear()
        Fform1.DataGridView1.Columns.Clear()

        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Upper-cases the text, removes spaces, and keeps only the digits 0 to 9 and the letters A to
    ''' Z, so accented letters and punctuation are dropped. The result is cut to 20 characters: "Rue
    ''' de l'Église 12" becomes "RUEDELGLISE12".
    ''' </summary>
    Private Function VerifierIdenDBF(ByVal Texte As String) As String

        Dim Nettoyage As String
        Dim c As String
        Dim CodeCaractere As Long
        Dim LongueurTexte As Long

        Texte = UCase(Texte)
        Texte = Replace(Texte, " ", "")
        LongueurTexte = Len(Texte)

        Nettoyage = ""

        For i As Long = 1 To LongueurTexte Step +1
            c = Mid(Texte, i, 1)
            If FrameworkEnCours <> ".NET" Then CodeCaractere = Asc(c) Else CodeCaractere = AscW(c)
            Select Case CodeCaractere
                Case 48 To 57
                    Nettoyage = Nettoyage & c
                Case 65 To 90
                    Nettoyage = Nettoyage & c
            End Select
        Next

        If Len(Nettoyage) > 20 Then Nettoyage = Mid(Nettoyage, 1, 20)
        VerifierIdenDBF = Nettoyage
    End Function
    ''' <summary>
    ''' Opens the file read-only and returns both the stream and its reader through the ByRef
    ''' parameters; FermerStreamsSHX closes them.
    ''' </summary>
    Private Sub OuvrirStreamSHX(FichierSHX As String, ByRef FileStreamSHX As FileStream, ByRef BinaryReaderSHX As BinaryReader)

        FileStreamSHX = File.Open(FichierSHX, FileMode.Open, FileAccess.Read)
        BinaryReaderSHX = New BinaryReader(FileStreamSHX)

    End Sub
    Private Sub FermerStreamsSHX(FileStreamSHX As FileStream, BinaryReaderSHX As BinaryReader)

        ' The reader is closed before the underlying stream.
        BinaryReaderSHX.Close()
        FileStreamSHX.Close()

    End Sub
    ''' <summary>
    ''' Opens the file read-only and returns both the stream and its reader through the ByRef
    ''' parameters; FermerStreamsSHP closes them.
    ''' </summary>
    Private Sub OuvrirStreamSHP(FichierSHP As String, ByRef FileStreamSHP As FileStream, ByRef BinaryReaderSHP As BinaryReader)

        FileStreamSHP = File.Open(FichierSHP, FileMode.Open, FileAccess.Read)
        BinaryReaderSHP = New BinaryReader(FileStreamSHP)

    End Sub
    Private Sub FermerStreamsSHP(FileStreamSHP As FileStream, BinaryReaderSHP As BinaryReader)

        ' The reader is closed before the underlying stream.
        BinaryReaderSHP.Close()
        FileStreamSHP.Close()

    End Sub
    ''' <summary>
    ''' Reverses the caller's array in place, then reads it as a native Int32. On a little-endian
    ''' machine this turns big-endian bytes 00 00 00 64 into 100. The caller's array stays reversed
    ''' afterwards.
    ''' </summary>
    Private Function BigEndian32(ChaineBytes() As Byte) As Long

        Array.Reverse(ChaineBytes)
        BigEndian32 = BitConverter.ToInt32(ChaineBytes, 0)
    End Function
End Module
