' Imports every .mif/.mid pair found in the folder of FichierMIF into layers, then runs projection
' and output steps on all of them together. ImporterFichierMIF checks the folder first. For each
' .mif with a non-empty .mid it calls LireMID, which writes both files as normalised ".txt" copies
' and fills the shared attribute table TabDbf. It then calls LireMIF, which reads the geometry of
' the .mif copy into a new Calque, one element per point, line, section or ring. LireMIF looks up
' IdenDBF by object number, so for each file it runs only after LireMID and FormerIdentifiantDBF.
' Data passes through module-level variables (TabDbf, NombreDeVariablesDbf,
' NombreEnregistrementsDBF, Prefixe, TabNomFichiersSegments) and through the layer array and count
' handed along by reference.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Text
Module ImporterMIF
    ''' <summary>
    ''' The first checks below stop the whole program with End, so a failure there never returns to
    ''' the caller. A problem with a single file only shows a message, and the loop moves on to the
    ''' next file.
    ''' </summary>
    Public Sub ImporterFichierMIF()

        ''--------------------------------------------------------------------------------------------------
        'Vérification de la présence du dossier "DataImport" dans le répertoire de travail et création
        Dim DossierDuFichierMif As String = Path.GetDirectoryName(FichierMIF)
        ' The file list is taken once, before any copy is written, so the ".txt" copies that
        ' LireMID writes into this folder are never visited; their extension would not match
        ' ".MIF" anyway.
        Dim TabFichiers()
        TabFichiers = New DirectoryInfo(DossierDuFichierMif).GetFiles

        ' CreateSubdirectory does not fail when DataImport already exists, so the Catch only sees
        ' other failures, and those end the program.
        Try
            Dim dosInfo As New DirectoryInfo(DossierDuFichierMif)
            dosInfo.CreateSubdirectory("DataImport")
        Catch exception As Exception

            MsgBox(GestionAffichage.RechercheResource("T0296") & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0297") & vbCrLf & exception.Message & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0298"), MsgBoxStyle.Critical, "Lanlero")
            End
        End Try

        ''--------------------------------------------------------------------------------------------------
        'Vérification de la présence ou non du nom d'un dossier dans le chemin de recherche
        Dim PositionBackSlash As Long = 0
        ' Keeps the text after the last backslash: "C:\Data\Roads" gives "Roads", a drive root
        ' such as "C:\" gives "", and a path with no backslash is kept whole.
        Dim CaractereEnCours As String, CheminDossier As String
        Dim NomDossier As String
        CheminDossier = DossierDuFichierMif
        For i As Long = 1 To Len(CheminDossier)
            CaractereEnCours = Mid(CheminDossier, i, 1)
            If CaractereEnCours = "\" Then
                PositionBackSlash = i
            End If
        Next
        If PositionBackSlash > 0 Then
            NomDossier = Mid(CheminDossier, PositionBackSlash + 1)
        Else
            NomDossier = CheminDossier
        End If

        ''--------------------------------------------------------------------------------------------------
        'Vérification de la présence d'un mot MIF dans le nom du dossier
        If InStr(1, NomDossier, "MIF") > 0 Then
            ' Only the folder's own name is tested, not its parents; a match ends the program
            ' before any extent is reset or any file is read.
            MsgBox(GestionAffichage.RechercheResource("T0382") & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0383") & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0146"), MsgBoxStyle.Critical, "Lanlero")
            End
        End If

        ''--------------------------------------------------------------------------------------------------
        'Vérification de la présence d'un mot MID dans le nom du dossier
        If InStr(1, NomDossier, "MID") > 0 Then
            ' Same rule for "MID", with its own first message line.
            MsgBox(GestionAffichage.RechercheResource("T0384") & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0383") & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0146"), MsgBoxStyle.Critical, "Lanlero")
            End
        End If

        ''--------------------------------------------------------------------------------------------------
        'Initialisation des zones MinX, MinY, MaxX, MaxY
        InitialiserMinMaxTousCalques()

        ''--------------------------------------------------------------------------------------------------
        'Liste des prochains fichiers MID
        Dim ProchainNumeroFichier As Integer = 0
        ' Counts the layers: LireMIF adds one per file it reads, and LesCalques and
        ' TabNomFichiersSegments are both indexed from 1 to this count, with index 0 unused.
        Dim ProchainNumeroFichierSegments As Integer = 0
        Dim NomFichierTrouve As String
        Dim FichierDuDossier As Object, ExtensionFichier As String
        Dim NomFichierMid, NomFichierMif, NomBaseMif As String

        Dim LesCalques() As Calque
        For Each FichierDuDossier In TabFichiers
            ' Upper-casing lets ".mif", ".Mif" and ".MIF" all match.
            ExtensionFichier = UCase(Path.GetExtension(FichierDuDossier.name))
            If ExtensionFichier = ".MIF" Then
                ' The .mid beside it, named as it is read below: a missing one goes on to the
                ' message of the missing file.
                FichierMID = DossierDuFichierMif & "\" & Path.GetFileNameWithoutExtension(FichierDuDossier.name) & ".mid"

                    ' An empty .mid is reported and its pair skipped; the progress box is hidden
                    ' first, and DoEvents lets the form repaint before the modal message blocks.
                    If File.Exists(FichierMID) = True AndAlso New FileInfo(FichierMID).Length = 0 Then
                        Fform1.GroupBox17.Hide()
                        System.Windows.Forms.Application.DoEvents()
                        MsgBox(GestionAffichage.RechercheResource("T0306") & vbCrLf & FichierMID & vbCrLf & vbCrLf & GestionAffichage.RechercheResource("T0307"), MsgBoxStyle.Exclamation, "Lanlero")
                    Else

                        NomFichierTrouve = FichierDuDossier.Name

                        ' InStr gives the start of the extension, so one less is the length of the
                        ' base name: "Roads.mif" is searched as "ROADS.MIF", finds ".MIF" at 6,
                        ' and keeps "Roads" in its original case.
                        Dim PositionDansLeNom As Long = InStr(1, UCase(NomFichierTrouve), ExtensionFichier) - 1
                        Dim NomPartiel As String = Mid(NomFichierTrouve, 1, PositionDansLeNom)
                        ' The extensions are rebuilt in lower case; Windows paths ignore case, so
                        ' these still name the files found.
                        NomFichierMif = DossierDuFichierMif & "\" & NomPartiel & ".mif"
                        NomFichierMid = DossierDuFichierMif & "\" & NomPartiel & ".mid"

                        Dim FichierMidPresent As Object = New FileInfo(NomFichierMid).Exists
                        Dim TexteT0172 As String = GestionAffichage.RechercheResource("T0172")
                        Dim TexteT0173 As String = GestionAffichage.RechercheResource("T0173")
                        Dim TexteT0174 As String = GestionAffichage.RechercheResource("T0174")
                        Dim TexteT0175 As String = GestionAffichage.RechercheResource("T0175")

                        If FichierMidPresent = False Then
                            Dim TexteException As String = TexteT0172 & vbCrLf & NomFichierMid & vbCrLf & TexteT0173 & vbCrLf & NomFichierMif & vbCrLf & TexteT0174 & vbCrLf & DossierDuFichierMif & " ." & vbCrLf & vbCrLf & TexteT0175
                            MsgBox(TexteException, MsgBoxStyle.Exclamation, "Lanlero")
                        Else

                            ProchainNumeroFichier = ProchainNumeroFichier + 1

                            '-----------------------------------------------------------------------
                            'Examine/Traite le fichier MID
                            Call LireMID(NomFichierMid, NomFichierMif)
                            ' Receives the path of the ".mif.txt" copy.
                            AfficherVariableDBF(NomFichierMif)

                            ''Contrôle sur Variable "ControleBouton7" afin de traiter ou non les fichiers DBF & les structures de sauvegarde
                            If ControleBouton7 <> 2 Then
                                ' When ControleBouton7 is 2, none of this block runs for the file:
                                ' no layer is added and the layer count does not move.
                                FormerIdentifiantDBF()
                                '-----------------------------------------------------------------------
                                'Travaille sur le fichier MIF
                                Call LireMIF(LesCalques, ProchainNumeroFichierSegments, (NomFichierMif))

                                ' These are the ".txt" copies, so the source .mif and .mid stay on
                                ' disk; LireMID closes its readers on the copies before returning,
                                ' which the delete needs.
                                File.Delete(NomFichierMif)
                                File.Delete(NomFichierMid)

                                ' The base name is taken again from the original file name,
                                ' keeping its case: "Roads.MIF" gives "Roads", and the attribute
                                ' text goes to DataImport\Roads[Data].txt.
                                NomBaseMif = FichierDuDossier.name
                                ExtensionFichier = Path.GetExtension(FichierDuDossier.name)
                                PositionDansLeNom = InStr(1, NomBaseMif, ExtensionFichier)
                                NomBaseMif = Mid(NomBaseMif, 1, (PositionDansLeNom - 1))
                                EnregistrerDbfTexte(DossierDuFichierMif & "\DataImport\" & NomBaseMif & "[Data].txt")
                                ' Grown to the new layer count so that entry k names the
                                ' [NbPolygones].txt file of layer k; Preserve keeps the names of
                                ' earlier layers.
                                ReDim Preserve TabNomFichiersSegments(ProchainNumeroFichierSegments)
                                TabNomFichiersSegments(ProchainNumeroFichierSegments) = DossierDuFichierMif & "\DataImport\" & NomBaseMif & "[NbPolygones].txt"
                            End If
                        End If
                    End If
            End If
        Next
        ' Hidden once the loop ends, whether or not any file was read.
        Fform1.GroupBox17.Hide()
        System.Windows.Forms.Application.DoEvents()

        'Projection
        Projeter(ProchainNumeroFichierSegments, LesCalques)
        ' Every step from the projection on receives the same layer count and array; when no file
        ' was read the count is 0 and LesCalques was never dimensioned.
        Fform1.Label23.Text = GestionAffichage.RechercheResource("T0046") & vbCrLf & GestionAffichage.RechercheResource("T0047")
        Fform1.GroupBox17.Show()
        System.Windows.Forms.Application.DoEvents()
        ' Sleep blocks the UI thread for two seconds, which keeps the message painted by DoEvents
        ' on screen before the next steps run.
        System.Threading.Thread.Sleep(2000)

        AffecterSegment2(ProchainNumeroFichierSegments, LesCalques)
        EnregistrerSegmentsTexte2(ProchainNumeroFichierSegments, LesCalques)
        CreerFichierLanleroApresImportation(ProchainNumeroFichierSegments, LesCalques, DossierDuFichierMif)

        Fform1.GroupBox17.Hide()

    End Sub
    ''' <summary>
    ''' Normalises the .mif and .mid into ".txt" copies, reads the column names from the .mif header
    ''' and every .mid row into TabDbf, then appends two generated columns. TabDbf is indexed
    ''' (column, record): row 0 holds column names, and records start at 1.
    ''' </summary>
    Private Sub LireMID(ByRef FichierMid As String, ByRef FichierMif As String)
        Dim EncodageMif As String = ""
        Dim EncodageMid As String
        EncodageDBF = Nothing
        'Lecture du fichier MIF, suppression des lignes vierges, reformattage puis écriture dans un fichier temporaire
        Dim LecteurMif As TextReader = New StreamReader(FichierMif, System.Text.Encoding.Default)
        Dim ContenantMif As String = LecteurMif.ReadToEnd
        ContenantMif = UCase(ContenantMif)
        LecteurMif.Close()
        LecteurMif.Dispose()

        Dim Wcharset, Wendcharset As Long
        Wcharset = InStr(1, ContenantMif, "CHARSET")
        If Wcharset > 0 Then
            ' "CHARSET" is 7 characters and the 2 after it skip the space and the opening quote.
            ' For CHARSET "WindowsLatin1", the upper-cased text gives WINDOWSLATIN1 up to the
            ' closing quote, which RechercherEncodageMID turns into WINDOWS-1252.
            Wcharset = Wcharset + 7 + 2
            Wendcharset = InStr(Wcharset, ContenantMif, Chr(34))
            EncodageMif = Mid(ContenantMif, Wcharset, Wendcharset - Wcharset)
        End If
        ' A missing charset, NEUTRAL or DEFAULT makes the .mid be read as UTF-8.
        If EncodageMif = "" OrElse EncodageMif = "NEUTRAL" OrElse EncodageMif = "DEFAULT" Then EncodageMif = "UTF-8"
        EncodageMid = RechercherEncodageMID(EncodageMif)
        LecteurMif = New StreamReader(FichierMif, System.Text.Encoding.Default)
        ContenantMif = LecteurMif.ReadToEnd
        LecteurMif.Close()
        LecteurMif.Dispose()
        Dim Longueur, LongueurPrecedente As Long

        ' Collapses runs of CR until the length stops changing: CR CR CR becomes one CR.
        Do
            LongueurPrecedente = Len(ContenantMif)
            ContenantMif = Replace(ContenantMif, vbCr & vbCr, vbCr)
            Longueur = Len(ContenantMif)
        Loop While LongueurPrecedente <> Longueur

        ' Example: A CRLF CRLF B becomes A CR CR B, then A CR B, and the next step turns it into A
        ' CRLF B.
        Do
            LongueurPrecedente = Len(ContenantMif)
            ' The CR that a blank line's CRLF becomes joins the line end before it.
            ContenantMif = Replace(Replace(ContenantMif, vbCr & vbLf, vbCr), vbCr & vbCr, vbCr)
            Longueur = Len(ContenantMif)
        Loop While LongueurPrecedente <> Longueur

        ' Every CR and CRLF line end is now a single CRLF, and no blank line is left between lines.
        ContenantMif = Replace(ContenantMif, vbCr, vbCrLf)

        ' The caller sees this new name; the copy sits next to the original as name.mif.txt.
        FichierMif = FichierMif & ".txt"
        Dim EcrivainMif As StreamWriter
        ' StreamWriter(path) writes UTF-8 and replaces any earlier copy of the same name.
        EcrivainMif = New StreamWriter(FichierMif)
        EcrivainMif.Write(ContenantMif)
        EcrivainMif.Close()

        ' This reader stays open over the copy and serves the header reads below; it is closed at
        ' the end of the method.
        LecteurMif = New StreamReader(FichierMif, System.Text.Encoding.Default)

        'Lecture du fichier MID, suppression des lignes vierges, reformattage puis écriture dans un fichier temporaire
        Dim LecteurMid As TextReader = New StreamReader(FichierMid, System.Text.Encoding.GetEncoding(EncodageMid))
        Dim ContenantMid As String = LecteurMid.ReadToEnd
        LecteurMid.Close()

        ' Same blank-line removal as for the .mif.
        Do
            LongueurPrecedente = Len(ContenantMid)
            ContenantMid = Replace(ContenantMid, vbCr & vbCr, vbCr)
            Longueur = Len(ContenantMid)
        Loop While LongueurPrecedente <> Longueur

        Do
            LongueurPrecedente = Len(ContenantMid)
            ContenantMid = Replace(Replace(ContenantMid, vbCr & vbLf, vbCr), vbCr & vbCr, vbCr)
            Longueur = Len(ContenantMid)
        Loop While LongueurPrecedente <> Longueur

        ContenantMid = Replace(ContenantMid, vbCr, vbCrLf)

        FichierMid = FichierMid & ".txt"
        Dim EcrivainMid As StreamWriter
        EcrivainMid = New StreamWriter(FichierMid)
        ' WriteLine leaves one empty line after the last record, and that line ends the record
        ' loop below.
        EcrivainMid.WriteLine(ContenantMid)
        EcrivainMid.Close()

        LecteurMid = New StreamReader(FichierMid, System.Text.Encoding.GetEncoding("UTF-8"))

        Dim objInfo As New System.IO.FileInfo(FichierMid)
        Dim FileSize As Long = objInfo.Length

        Dim Delimiteur As String = ""
        ' A non-empty start value so the loop test passes the first time. In VB a Nothing string
        ' equals "", so the loop also stops at end of file.
        Dim ColonneEnCours As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Dim Position As Long

        'Vérification du délimiteur
        Do While ColonneEnCours <> "" AndAlso InStr(1, UCase(ColonneEnCours), "COLUMNS") = 0
            ' Delimiter, when given, comes before Columns in the header; without it the loop stops
            ' on the Columns line, which the search below then keeps.
            ColonneEnCours = LecteurMif.ReadLine
            Position = InStr(1, UCase(ColonneEnCours), "DELIMITER")
            If Position > 0 Then
                ' "DELIMITER" is 9 characters and 2 more skip the space and the quote, landing on
                ' the delimiter itself: Delimiter "," gives ",".
                Delimiteur = Mid(ColonneEnCours, Position + 2 + 9, 1)
                Exit Do
            End If
        Loop
        ' Without a Delimiter clause, fields are split on tabs.
        If Delimiteur = "" Then Delimiteur = vbTab

        'Défilement jusqu'à la ligne "Columns x"
        Do While InStr(1, UCase(ColonneEnCours), "COLUMNS") = 0
            ColonneEnCours = LecteurMif.ReadLine
        Loop

        ColonneEnCours = LTrim(ColonneEnCours)
        Position = InStr(1, UCase(ColonneEnCours), "COLUMNS")
        ' Val reads the number after the word: "Columns 3" gives 3.
        NombreDeVariablesDbf = Val(Mid(ColonneEnCours, Position + Len("COLUMNS")))

        Dim TabNomsColonnes() As String
        ' Index 0 is unused; names sit at 1 to the column count.
        ReDim Preserve TabNomsColonnes(NombreDeVariablesDbf)
        For i = 1 To NombreDeVariablesDbf
            ColonneEnCours = LecteurMif.ReadLine
            ' Each column line is a name, then a type, so the name ends at the first space: "
            ' Name Char(20)" gives "Name".
            ColonneEnCours = Replace(ColonneEnCours, Chr(32) & Chr(32), Chr(32))
            ColonneEnCours = LTrim(ColonneEnCours)
            Position = InStr(1, ColonneEnCours, Chr(32))
            ColonneEnCours = Mid(ColonneEnCours, 1, Position - 1)

            TabNomsColonnes(i) = ColonneEnCours
        Next

        ' The two spare columns hold SEQUENCE and PREFIXE/SEQUENCE, which are added after reading;
        ' there is room for 1000 records at first.
        Dim DeltaVariables = NombreDeVariablesDbf + 2
        ' Records are the last dimension because ReDim Preserve can only change the last one.
        ReDim TabDbf(DeltaVariables, 1000)

        For i = 1 To NombreDeVariablesDbf
            TabDbf(i, 0) = TabNomsColonnes(i)
        Next

        'Renseigne/complète les données du tabDbf à partir du fichier Mid
        Dim NumeroEnregistrement As Long = 0
        Dim NumeroDeLigneDeReferenceDeGestionDesRedimensionnements As Long = 1000
        ' Non-empty start so the loop enters; it ends when ReadLine returns "" or, at end of file,
        ' Nothing, which VB also compares equal to "".
        ColonneEnCours = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Dim DelimiteurVirgule As String = ", "
        Dim DelimiteurParDefaut As String = "_"
        ' Any exception in the loop ends reading silently and keeps the rows read so far. Reading
        ' also stops at the first empty line, the one WriteLine added after the last record, as
        ' the blank lines between records were removed above.
        Try
            Do While ColonneEnCours <> ""
                ColonneEnCours = LecteurMid.ReadLine
                NumeroEnregistrement = NumeroEnregistrement + 1
                ' With a comma delimiter, a comma followed by a space is treated as text, not as a
                ' separator: "Paris, France",5 becomes "Paris_France",5 and splits into two
                ' fields.
                If Delimiteur = "," Then
                    ColonneEnCours = Replace(ColonneEnCours, DelimiteurVirgule, DelimiteurParDefaut)
                End If
                Dim Tableau() As String = ColonneEnCours.Split(Delimiteur)
                ' Forces exactly one entry per column, padding a short row or cutting a long one.
                ' Padded entries are Nothing, which compares equal to "" and is stored as X below.
                If UBound(Tableau) + 1 <> NombreDeVariablesDbf Then
                    ReDim Preserve Tableau(NombreDeVariablesDbf - 1)
                End If


                ''''redimensionnement du tabDbf
                If NumeroEnregistrement > NumeroDeLigneDeReferenceDeGestionDesRedimensionnements Then
                    NumeroDeLigneDeReferenceDeGestionDesRedimensionnements = NumeroDeLigneDeReferenceDeGestionDesRedimensionnements + 1000
                    ReDim Preserve TabDbf(DeltaVariables, NumeroDeLigneDeReferenceDeGestionDesRedimensionnements)
                End If

                For i = 1 To NombreDeVariablesDbf
                    Dim ContenuDeLaColonneEnCours As String = Tableau(i - 1)
                    ' Quotes are removed and the value is trimmed; an empty value is stored as X,
                    ' so no cell is left empty.
                    ContenuDeLaColonneEnCours = Replace(ContenuDeLaColonneEnCours, Chr(34), "")
                    ContenuDeLaColonneEnCours = RTrim(ContenuDeLaColonneEnCours)
                    ContenuDeLaColonneEnCours = LTrim(ContenuDeLaColonneEnCours)
                    If ContenuDeLaColonneEnCours = "" OrElse ContenuDeLaColonneEnCours = " " OrElse ContenuDeLaColonneEnCours = "  " Then
                        ContenuDeLaColonneEnCours = "X"
                    End If
                    TabDbf(i, NumeroEnregistrement) = ContenuDeLaColonneEnCours
                Next
            Loop
        Catch

        End Try

        ' The last line read is the empty one, or end of file, and it was counted, so one is taken
        ' off: three records plus the closing empty line leave NumeroEnregistrement at 4 and the
        ' count at 3.
        NombreEnregistrementsDBF = NumeroEnregistrement - 1

        'Redimensionnement du TabDbf
        ReDim Preserve TabDbf(DeltaVariables, NombreEnregistrementsDBF)

        NombreDeVariablesDbf = NombreDeVariablesDbf + 1
        TabDbf(NombreDeVariablesDbf, 0) = "SEQUENCE"
        ' Str puts a leading space before a non-negative number, so this is the digit count of the
        ' record count: 250 gives " 250" and Taille 3.
        Dim Taille As Long = Len(Str(NombreEnregistrementsDBF)) - 1
        Dim LongueurColonneEnCours As Long
        Dim Zero As String

        ' Each record number is left-padded with zeros to that width, so with 250 records record 7
        ' becomes "007" and text order matches number order.
        For i = 1 To NombreEnregistrementsDBF
            ColonneEnCours = Str(i)
            ColonneEnCours = Mid(ColonneEnCours, 2)
            LongueurColonneEnCours = Len(ColonneEnCours)
            Dim Nuls As Long = Taille - LongueurColonneEnCours
            Zero = ""
            For ii = 1 To Nuls
                Zero = Zero & "0"
            Next

            TabDbf(NombreDeVariablesDbf, i) = Zero & ColonneEnCours
        Next

        ' FichierMid already ends in ".txt" here, so the name without it still ends in ".mid",
        ' which is cut: roads.mid.txt gives the prefix ROADS, as the SHP reader gives.
        Prefixe = Path.GetFileNameWithoutExtension(FichierMid)
        Dim Extension As String
        Extension = Path.GetExtension(Prefixe)
        ' The name is cut at the first place the extension text appears in it.
        Position = InStr(1, Prefixe, Extension)
        Prefixe = UCase(Mid(Prefixe, 1, Position - 1))

        NombreDeVariablesDbf = NombreDeVariablesDbf + 1
        TabDbf(NombreDeVariablesDbf, 0) = "PREFIXE/SEQUENCE"
        For i = 1 To NombreEnregistrementsDBF
            ' The prefixed value joins the prefix and the padded sequence, for example
            ' ROADS0007.
            TabDbf(NombreDeVariablesDbf, i) = Prefixe & TabDbf(NombreDeVariablesDbf - 1, i)
        Next

        ' Both copies are closed here so that the caller can delete them.
        LecteurMid.Close()
        LecteurMif.Close()

    End Sub
    ''' <summary>
    ''' Maps a charset word or code page number to an encoding name for Encoding.GetEncoding.
    ''' Matching is exact, so the word is expected in upper case, as LireMID passes it:
    ''' "WINDOWSLATIN1" and "1252" both give WINDOWS-1252, and "CODEPAGE850" gives IBM850.
    ''' </summary>
    Public Function RechercherEncodageMID(ByVal Encodage As String) As String
        ' Registering the code pages provider makes the IBM, Windows and other code page names
        ' below available to GetEncoding.
        System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance)

        Select Case Encodage
            Case "", "DEFAULT", "00000"
                ' An empty word, DEFAULT or 00000 gives the body name of the default encoding.
                Return System.Text.Encoding.Default.BodyName
            Case "ASCII"
                Return "ASCII"
            Case "BIGENDIANUNICODE"
                Return "BIGENDIANUNICODE"
            Case "UNICODE"
                Return "UNICODE"
            Case "37", "IBM037", "IBM EBCDIC (US-CANADA)"
                Return "IBM037"
            Case "437", "IBM437", "OEM UNITED STATES", "CODEPAGE437"
                Return "IBM437"
            Case "500", "IBM500", "IBM EBCDIC (INTERNATIONAL)"
                Return "IBM500"
            Case "708", "ASMO-708", "ARABIC (ASMO 708)"
                Return "ASMO-708"
            Case "720", "DOS-720", "ARABIC (DOS)"
                Return "DOS-720"
            Case "737", "IBM737", "GREEK (DOS)"
                Return "IBM737"
            Case "775", "IBM775", "BALTIC (DOS)"
                Return "IBM775"
            Case "850", "IBM850", "WESTERN EUROPEAN (DOS)", "CODEPAGE850"
                Return "IBM850"
            Case "852", "IBM852", "CENTRAL EUROPEAN (DOS)", "CODEPAGE852"
                Return "IBM852"
            Case "855", "IBM855", "OEM CYRILLIC", "CODEPAGE855"
                Return "IBM855"
            Case "857", "IBM857", "TURKISH (DOS)", "CODEPAGE857"
                Return "IBM857"
            Case "858", "IBM00858", "OEM MULTILINGUAL LATIN I"
                Return "IBM00858"
            Case "860", "IBM860", "PORTUGUESE (DOS)", "CODEPAGE860"
                Return "IBM860"
            Case "861", "IBM861", "ICELANDIC (DOS)", "CODEPAGE861"
                Return "IBM861"
            Case "862", "DOS-862", "HEBREW (DOS)"
                Return "DOS-862"
            Case "863", "IBM863", "FRENCH CANADIAN (DOS)", "CODEPAGE863"
                Return "IBM863"
            Case "864", "IBM864", "ARABIC (864)", "CODEPAGE864"
                Return "IBM864"
            Case "865", "IBM865", "NORDIC (DOS)", "CODEPAGE865"
                Return "IBM865"
            Case "866", "CP866", "CYRILLIC (DOS)"
                Return "CP866"
            Case "869", "IBM869", "GREEK, MODERN (DOS)", "CODEPAGE869"
                Return "IBM869"
            Case "870", "IBM870", "IBM EBCDIC (MULTILINGUAL LATIN-2)"
                Return "IBM870"
            Case "874", "WINDOWS-874", "THAI (WINDOWS)", "WINDOWSTHAI"
                Return "WINDOWS-874"
            Case "875", "CP875", "IBM EBCDIC (GREEK MODERN)"
                Return "CP875"
            Case "932", "SHIFT_JIS", "JAPANESE (SHIFT-JIS)", "WINDOWSJAPANESE"
                Return "SHIFT_JIS"
            Case "936", "GB2312", "CHINESE SIMPLIFIED (GB2312)", "WINDOWSSIMPCHINESE"
                Return "GB2312"
            Case "949", "KS_C_5601-1987", "KOREAN", "WINDOWSKOREAN"
                Return "KS_C_5601-1987"
            Case "950", "BIG5", "CHINESE TRADITIONAL (BIG5)", "WINDOWSTRADCHINESE"
                Return "BIG5"
            Case "1026", "IBM1026", "IBM EBCDIC (TURKISH LATIN-5)"
                Return "IBM1026"
            Case "1047", "IBM01047", "IBM LATIN-1"
                Return "IBM01047"
            Case "1140", "IBM01140", "IBM EBCDIC (US-CANADA-EURO)"
                Return "IBM01140"
            Case "1141", "IBM01141", "IBM EBCDIC (GERMANY-EURO)"
                Return "IBM01141"
            Case "1142", "IBM01142", "IBM EBCDIC (DENMARK-NORWAY-EURO)"
                Return "IBM01142"
            Case "1143", "IBM01143", "IBM EBCDIC (FINLAND-SWEDEN-EURO)"
                Return "IBM01143"
            Case "1144", "IBM01144", "IBM EBCDIC (ITALY-EURO)"
                Return "IBM01144"
            Case "1145", "IBM01145", "IBM EBCDIC (SPAIN-EURO)"
                Return "IBM01145"
            Case "1146", "IBM01146", "IBM EBCDIC (UK-EURO)"
                Return "IBM01146"
            Case "1147", "IBM01147", "IBM EBCDIC (FRANCE-EURO)"
                Return "IBM01147"
            Case "1148", "IBM01148", "IBM EBCDIC (INTERNATIONAL-EURO)"
                Return "IBM01148"
            Case "1149", "IBM01149", "IBM EBCDIC (ICELANDIC-EURO)"
                Return "IBM01149"
            Case "1200", "UTF-16", "UTF16"
                Return "UTF-16"
            Case "1201", "UNICODEFFFE", "UNICODE (BIG ENDIAN)"
                Return "UNICODEFFFE"
            Case "1250", "WINDOWS-1250", "CENTRAL EUROPEAN (WINDOWS)", "WINDOWSLATIN2"
                Return "WINDOWS-1250"
            Case "1251", "WINDOWS-1251", "CYRILLIC (WINDOWS)", "WINDOWSCYRILLIC"
                Return "WINDOWS-1251"
            Case "1252", "WINDOWS-1252", "WESTERN EUROPEAN (WINDOWS)", "CP1252", "CP-1252", "WINDOWSLATIN1"
                Return "WINDOWS-1252"
            Case "1253", "WINDOWS-1253", "GREEK (WINDOWS)", "CP1253", "CP-1253", "WINDOWSGREEK"
                Return "WINDOWS-1253"
            Case "1254", "WINDOWS-1254", "TURKISH (WINDOWS)", "CP1254", "CP-1254", "WINDOWSTURKISH"
                Return "WINDOWS-1254"
            Case "1255", "WINDOWS-1255", "HEBREW (WINDOWS)", "CP1255", "CP-1255", "WINDOWSHEBREW"
                Return "WINDOWS-1255"
            Case "1256", "WINDOWS-1256", "ARABIC (WINDOWS)", "CP1256", "CP-1256", "WINDOWSARABIC"
                Return "WINDOWS-1256"
            Case "1257", "WINDOWS-1257", "BALTIC (WINDOWS)", "CP1257", "CP-1257", "WINDOWSBALTICRIM"
                Return "WINDOWS-1257"
            Case "1258", "WINDOWS-1258", "VIETNAMESE (WINDOWS)", "CP1258", "CP-1258", "WINDOWSVIETNAMESE"
                Return "WINDOWS-1258"
            Case "1361", "JOHAB", "KOREAN (JOHAB)"
                Return "JOHAB"
            Case "10000", "MACINTOSH", "WESTERN EUROPEAN (MAC)"
                Return "MACINTOSH"
            Case "10001", "X-MAC-JAPANESE", "JAPANESE (MAC)"
                Return "X-MAC-JAPANESE"
            Case "10002", "X-MAC-CHINESETRAD", "CHINESE TRADITIONAL (MAC)"
                Return "X-MAC-CHINESETRAD"
            Case "10003", "X-MAC-KOREAN", "KOREAN (MAC)"
                Return "X-MAC-KOREAN"
            Case "10004", "X-MAC-ARABIC", "ARABIC (MAC)"
                Return "X-MAC-ARABIC"
            Case "10005", "X-MAC-HEBREW", "HEBREW (MAC)"
                Return "X-MAC-HEBREW"
            Case "10006", "X-MAC-GREEK", "GREEK (MAC)"
                Return "X-MAC-GREEK"
            Case "10007", "X-MAC-CYRILLIC", "CYRILLIC (MAC)"
                Return "X-MAC-CYRILLIC"
            Case "10008", "X-MAC-CHINESESIMP", "CHINESE SIMPLIFIED (MAC)"
                Return "X-MAC-CHINESESIMP"
            Case "10010", "X-MAC-ROMANIAN", "ROMANIAN (MAC)"
                Return "X-MAC-ROMANIAN"
            Case "10017", "X-MAC-UKRAINIAN", "UKRAINIAN (MAC)"
                Return "X-MAC-UKRAINIAN"
            Case "10021", "X-MAC-THAI", "THAI (MAC)"
                Return "X-MAC-THAI"
            Case "10029", "X-MAC-CE", "CENTRAL EUROPEAN (MAC)"
                Return "X-MAC-CE"
            Case "10079", "X-MAC-ICELANDIC", "ICELANDIC (MAC)"
                Return "X-MAC-ICELANDIC"
            Case "10081", "X-MAC-TURKISH", "TURKISH (MAC)"
                Return "X-MAC-TURKISH"
            Case "10082", "X-MAC-CROATIAN", "CROATIAN (MAC)"
                Return "X-MAC-CROATIAN"
            Case "12000", "UTF-32", "UNICODE (UTF-32)", "UTF32"
                Return "UTF-32"
            Case "12001", "UTF-32BE", "UNICODE (UTF-32 BIG ENDIAN)"
                Return "UTF-32BE"
            Case "20000", "X-CHINESE-CNS", "CHINESE TRADITIONAL (CNS)"
                Return "X-CHINESE-CNS"
            Case "20001", "X-CP20001", "TCA TAIWAN"
                Return "X-CP20001"
            Case "20002", "X-CHINESE-ETEN", "CHINESE TRADITIONAL (ETEN)"
                Return "X-CHINESE-ETEN"
            Case "20003", "X-CP20003", "IBM5550 TAIWAN"
                Return "X-CP20003"
            Case "20004", "X-CP20004", "TELETEXT TAIWAN"
                Return "X-CP20004"
            Case "20005", "X-CP20005", "WANG TAIWAN"
                Return "X-CP20005"
            Case "20105", "X-IA5", "WESTERN EUROPEAN (IA5)"
                Return "X-IA5"
            Case "20106", "X-IA5-GERMAN", "GERMAN (IA5)"
                Return "X-IA5-GERMAN"
            Case "20107", "X-IA5-SWEDISH", "SWEDISH (IA5)"
                Return "X-IA5-SWEDISH"
            Case "20108", "X-IA5-NORWEGIAN", "NORWEGIAN (IA5)"
                Return "X-IA5-NORWEGIAN"
            Case "20127", "US-ASCII"
                Return "US-ASCII"
            Case "20261", "X-CP20261", "T.61"
                Return "X-CP20261"
            Case "20269", "X-CP20269", "ISO-6937"
                Return "X-CP20269"
            Case "20273", "IBM273", "IBM EBCDIC (GERMANY)"
                Return "IBM273"
            Case "20277", "IBM277", "IBM EBCDIC (DENMARK-NORWAY)"
                Return "IBM277"
            Case "20278", "IBM278", "IBM EBCDIC (FINLAND-SWEDEN)"
                Return "IBM278"
            Case "20280", "IBM280", "IBM EBCDIC (ITALY)"
                Return "IBM280"
            Case "20284", "IBM284", "IBM EBCDIC (SPAIN)"
                Return "IBM284"
            Case "20285", "IBM285", "IBM EBCDIC (UK)"
                Return "IBM285"
            Case "20290", "IBM290", "IBM EBCDIC (JAPANESE KATAKANA)"
                Return "IBM290"
            Case "20297", "IBM297", "IBM EBCDIC (FRANCE)"
                Return "IBM297"
            Case "20420", "IBM420", "IBM EBCDIC (ARABIC)"
                Return "IBM420"
            Case "20423", "IBM423", "IBM EBCDIC (GREEK)"
                Return "IBM423"
            Case "20424", "IBM424", "IBM EBCDIC (HEBREW)"
                Return "IBM424"
            Case "20833", "X-EBCDIC-KOREANEXTENDED", "IBM EBCDIC (KOREAN EXTENDED)"
                Return "X-EBCDIC-KOREANEXTENDED"
            Case "20838", "IBM-THAI", "IBM EBCDIC (THAI)"
                Return "IBM-THAI"
            Case "20866", "KOI8-R", "CYRILLIC (KOI8-R)"
                Return "KOI8-R"
            Case "20871", "IBM871", "IBM EBCDIC (ICELANDIC)"
                Return "IBM871"
            Case "20880", "IBM880", "IBM EBCDIC (CYRILLIC RUSSIAN)"
                Return "IBM880"
            Case "20905", "IBM905", "IBM EBCDIC (TURKISH)"
                Return "IBM905"
            Case "20924", "IBM00924"
                Return "IBM00924"
            Case "20932", "EUC-JP", "JAPANESE (JIS 0208-1990 AND 0212-1990)", "PACKEDEUCJAPANESE"
                Return "EUC-JP"
            Case "20936", "X-CP20936", "CHINESE SIMPLIFIED (GB2312-80)"
                Return "X-CP20936"
            Case "20949", "X-CP20949", "KOREAN WANSUNG"
                Return "X-CP20949"
            Case "21025", "CP1025", "IBM EBCDIC (CYRILLIC SERBIAN-BULGARIAN)"
                Return "CP1025"
            Case "21866", "KOI8-U", "CYRILLIC (KOI8-U)"
                Return "KOI8-U"
            Case "28591", "ISO-8859-1", "WESTERN EUROPEAN (ISO)", "ISO8859_1"
                Return "ISO-8859-1"
            Case "28592", "ISO-8859-2", "CENTRAL EUROPEAN (ISO)", "ISO8859_2"
                Return "ISO-8859-2"
            Case "28593", "ISO-8859-3", "LATIN 3 (ISO)", "ISO8859_3"
                Return "ISO-8859-3"
            Case "28594", "ISO-8859-4", "BALTIC (ISO)", "ISO8859_4"
                Return "ISO-8859-4"
            Case "28595", "ISO-8859-5", "CYRILLIC (ISO)", "ISO8859_5"
                Return "ISO-8859-5"
            Case "28596", "ISO-8859-6", "ARABIC (ISO)", "ISO8859_6"
                Return "ISO-8859-6"
            Case "28597", "ISO-8859-7", "GREEK (ISO)", "ISO8859_7"
                Return "ISO-8859-7"
            Case "28598", "ISO-8859-8", "HEBREW (ISO-VISUAL)", "ISO8859_8"
                Return "ISO-8859-8"
            Case "28599", "ISO-8859-9", "TURKISH (ISO)", "ISO8859_9"
                Return "ISO-8859-9"
            Case "28603", "ISO-8859-13", "ESTONIAN (ISO)"
                Return "ISO-8859-13"
            Case "28605", "ISO-8859-15", "LATIN 9 (ISO)"
                Return "ISO-8859-15"
            Case "29001", "X-EUROPA", "EUROPA"
                Return "X-EUROPA"
            Case "38598", "ISO-8859-8-I", "HEBREW (ISO-LOGICAL)"
                Return "ISO-8859-8-I"
            Case "50220", "ISO-2022-JP", "JAPANESE (JIS)"
                Return "ISO-2022-JP"
            Case "50221", "CSISO2022JP", "JAPANESE (JIS-ALLOW 1 BYTE KANA)"
                Return "CSISO2022JP"
            ' "ISO-2022-JP" also appears in an earlier case, and "EUC-JP" appears twice below;
            ' Select Case takes the first match, and both cases return the same name.
            Case "50222", "ISO-2022-JP", "JAPANESE (JIS-ALLOW 1 BYTE KANA - SO/SI)"
                Return "ISO-2022-JP"
            Case "50225", "ISO-2022-KR", "KOREAN (ISO)"
                Return "ISO-2022-KR"
            Case "50227", "X-CP50227", "CHINESE SIMPLIFIED (ISO-2022)"
                Return "X-CP50227"
            Case "51932", "EUC-JP", "JAPANESE (EUC)"
                Return "EUC-JP"
            Case "51936", "EUC-CN", "CHINESE SIMPLIFIED (EUC)"
                Return "EUC-CN"
            Case "51949", "EUC-KR", "KOREAN (EUC)"
                Return "EUC-KR"
            Case "52936", "HZ-GB-2312", "CHINESE SIMPLIFIED (HZ)"
                Return "HZ-GB-2312"
            Case "54936", "GB18030", "CHINESE SIMPLIFIED (GB18030)"
                Return "GB18030"
            Case "57002", "X-ISCII-DE", "ISCII DEVANAGARI"
                Return "X-ISCII-DE"
            Case "57003", "X-ISCII-BE", "ISCII BENGALI"
                Return "X-ISCII-BE"
            Case "57004", "X-ISCII-TA", "ISCII TAMIL"
                Return "X-ISCII-TA"
            Case "57005", "X-ISCII-TE", "ISCII TELUGU"
                Return "X-ISCII-TE"
            Case "57006", "X-ISCII-AS", "ISCII ASSAMESE"
                Return "X-ISCII-AS"
            Case "57007", "X-ISCII-OR", "ISCII ORIYA"
                Return "X-ISCII-OR"
            Case "57008", "X-ISCII-KA", "ISCII KANNADA"
                Return "X-ISCII-KA"
            Case "57009", "X-ISCII-MA", "ISCII MALAYALAM"
                Return "X-ISCII-MA"
            Case "57010", "X-ISCII-GU", "ISCII GUJARATI"
                Return "X-ISCII-GU"
            Case "57011", "X-ISCII-PA", "ISCII PUNJABI"
                Return "X-ISCII-PA"
            Case "65000", "UTF-7", "UNICODE (UTF-7)", "UTF7"
                Return "UTF-7"
            Case "65001", "UTF-8", "UNICODE (UTF-8)", "UTF8"
                Return "UTF-8"
            ' Any word not listed, lower-case input included, gets the body name of the default
            ' encoding.
            Case Else
                Return System.Text.Encoding.Default.BodyName
        End Select
    End Function

    ''' <summary>
    ''' Reads the objects after the "Data" line of the MIF copy at path into a new layer count + 1:
    ''' Point, Line, Pline (Multiple) and Region, one element per section or ring; object i is MID
    ''' row i and takes the identifier IdenDBF(i), and None is an object without element. The words
    ''' of the other clauses (Pen, Brush, Symbol, Smooth, Center) are passed over. The layer takes
    ''' the type (.P, .L, .S) of its objects, of the last one when they differ.
    ''' </summary>
    Private Sub LireMIF(ByRef LesCalques() As Calque, ByRef count As Integer, path As String)

        ' Skips the header up to the line "Data". Without that line ReadLine ends at Nothing,
        ' ReadToEnd gives "" and the layer is added with no element.
        Dim Lecteur As New StreamReader(path, System.Text.Encoding.Default)
        Dim Ligne As String
        Do
            Ligne = Lecteur.ReadLine()
        Loop Until Ligne Is Nothing OrElse UCase(Trim(Ligne)) = "DATA"
        ' Splitting on spaces, tabs and line ends turns the whole data section into one word list,
        ' so each object is read by word position whatever its line breaks.
        Dim Mots() As String = Lecteur.ReadToEnd().Split(New Char() {" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Lecteur.Close()

        ' The count is raised before reading, so the new layer is LesCalques(count), and Preserve
        ' keeps the earlier layers.
        count = count + 1
        ReDim Preserve LesCalques(count)
        ' A layer with no Point, Line, Pline or Region keeps ".P".
        Dim TypeCalque As String = ".P"
        Dim NumObjet As Long = 0
        Dim NbSections As Long
        Dim i As Long = 0
        ' Every word not named in a Case, such as Pen or Brush and their values, is passed over by
        ' the step at the end of the loop.
        Do While i < Mots.Length
            Select Case UCase(Mots(i))
                Case "NONE"
                    ' None still takes an object number, so the objects after it stay aligned with
                    ' their MID rows.
                    NumObjet = NumObjet + 1
                Case "POINT"
                    NumObjet = NumObjet + 1
                    TypeCalque = ".P"
                    ' Point x y gives one vertex, read from the two words after Point.
                    AjouterElementMIF(LesCalques(count), IdenDBF(NumObjet), Mots, i, 1)
                Case "LINE"
                    NumObjet = NumObjet + 1
                    TypeCalque = ".L"
                    ' Line x1 y1 x2 y2 gives two vertices.
                    AjouterElementMIF(LesCalques(count), IdenDBF(NumObjet), Mots, i, 2)
                Case "PLINE", "REGION"
                    ' "Pline n", "Pline Multiple k" then n before each section, "Region k" then n
                    ' before each ring.
                    NumObjet = NumObjet + 1
                    NbSections = 1
                    ' The colon-joined statements all belong to the Then part: for Region, i moves
                    ' onto the ring count; for Pline, only the type is set. "Region 2 4 …" sets
                    ' NbSections to 2 with i on "2".
                    If UCase(Mots(i)) = "REGION" Then TypeCalque = ".S" : i = i + 1 : NbSections = Val(Mots(i)) Else TypeCalque = ".L"
                    ' For Region the next word is a vertex count, never MULTIPLE, so only Pline
                    ' changes here: "Pline Multiple 2 3 …" moves i onto "2" and reads two
                    ' sections.
                    If UCase(Mots(i + 1)) = "MULTIPLE" Then i = i + 2 : NbSections = Val(Mots(i))
                    For Section As Long = 1 To NbSections
                        ' Moves onto the vertex count of the section: for "Pline 3 0 0 1 1 2 2", i
                        ' reaches "3" and the element gets (0,0), (1,1) and (2,2), with i left on
                        ' the last "2".
                        i = i + 1
                        AjouterElementMIF(LesCalques(count), IdenDBF(NumObjet), Mots, i, Val(Mots(i)))
                    Next
            End Select
            ' Moves past the last word used, so the next object keyword is examined.
            i = i + 1
        Loop

        ' The copy is "name.mif.txt": the layer is "name" and its type.
        LesCalques(count).NomCalque = System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetFileNameWithoutExtension(path)) & TypeCalque

    End Sub

    ''' <summary>
    ''' Adds to the layer an element of n vertices, read from the n pairs of words after Mots(i);
    ''' i is left on the last of them. The vertices widen XminTousCalques … YmaxTousCalques.
    ''' </summary>
    Private Sub AjouterElementMIF(ByRef LeCalque As Calque, Iden As String, Mots() As String, ByRef i As Long, n As Long)
        ' X and Y are handed to MinMaxTousCalques and then used as the vertex, so each vertex is
        ' what they hold after that call.
        Dim X, Y As Double
        With LeCalque
            ' Elements are numbered from 1, index 0 of FondPolygone stays unused, and each element
            ' grows the array by one.
            .nPolygones = .nPolygones + 1
            ReDim Preserve .FondPolygone(.nPolygones)
            With .FondPolygone(.nPolygones)
                .Iden = Iden
                .nPointsPoly = n
                ' Vertices are stored at 1 to n; Coord(0) stays empty.
                ReDim .Coord(n)
                For k As Long = 1 To n
                    MinMaxTousCalques(Mots(i + 1), Mots(i + 2), X, Y)
                    ' PointF holds Single values, so the Double coordinates are narrowed when
                    ' stored, which Option Strict Off allows without a cast.
                    .Coord(k) = New PointF(X, Y)
                    ' Two words per vertex: after n vertices i has moved 2n words and sits on the
                    ' last Y.
                    i = i + 2
                Next
            End With
        End With
    End Sub
End Module
