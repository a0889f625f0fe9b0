Module Shapeselect

    ''' <summary>
    ''' LongueurVarDbf, TypeVarDbf and NomVarDbf are 1-based: index i describes field i, and slot 0
    ''' is unused.
    ''' </summary>
    Public LongueurVarDbf() As Long ' Variable globale de type tableau dynamique (dim) et de type long, déclarée "public" pour être reconnue dans tous les modules
    Public TypeVarDbf() As String ' Variable globale de type tableau dynamique (dim) et de type string, déclarée "public" pour être reconnue dans tous les modules
    Public NomVarDbf() As String
    ''' <summary>
    ''' 0 keeps OuvrirFichierSHP waiting, and any other value lets it go on to the extraction.
    ''' </summary>
    Public ControleBoutonQuitter As Long
    Public Modalites() As String
    Public NomFichierDbf As String
    Public NomFichierShp As String
    Public NomFichierShx As String
    Public RepertoireDestination As String
    ''' <summary>
    ''' Raw DBF header bytes as read, rewritten at the start of the selection DBF.
    ''' </summary>
    Public HeaderDBF As Object
    Public ListeCodes() As String

    ''' <summary>
    ''' Asks for the shapefile and an output folder, loads the DBF, then pumps UI events until
    ''' ControleBoutonQuitter turns nonzero, and finally writes the selection. Cancelling the folder
    ''' dialog returns before anything is read.
    ''' </summary>
    Public Sub OuvrirFichierSHP()
        Dim RepCoursDbfArray As Object, MsgBoxReponse As MsgBoxResult, Msg, MsgTitre, MsgTabModal As String, Cpt As Long, NomFile, ExtensionFichier, CheminFichier As String, Position As Long
        Dim Msgn, MsgTitre1, MsgFichier As String, LgFichierShp, Cpt1 As Long
        FichierSHP = NommerFichierShapefileImporter() 'on appelle la fonction NommerFichierShapefile
        Dim RepCours As String = IO.Path.GetDirectoryName(FichierSHP) 'repertoire du fichier dbf
        Dim FDialog As New FolderBrowserDialog
        FDialog.ShowNewFolderButton = True
        FDialog.RootFolder = Environment.SpecialFolder.Desktop
        Msg = GestionAffichage.RechercheResource("Rdigit564")
        FDialog.Description = Msg
        If FDialog.ShowDialog() = DialogResult.OK Then
            RepertoireSelection = FDialog.SelectedPath
            ' The trailing backslash lets ExtraireSHP_DBF append file names directly.
            RepertoireSelection = RepertoireSelection + "\"
        Else
            RepertoireSelection = ""
            Fform1.GroupBox7.Visible = True
            Exit Sub
        End If
        ' on teste l'existence du répertoire et on vide les fichiers éventuels qu'il contient
        If IO.Directory.Exists(RepertoireSelection) Then
            RepCoursDbfArray = (New IO.DirectoryInfo(RepertoireSelection)).GetFiles()
            Cpt = 0
            For Each Fichier As Object In RepCoursDbfArray
                Cpt = Cpt + 1
            Next
            If Cpt > 0 Then
                ' Si le répertoire existe et est non vide, on teste s'il faut le vider
                MsgTabModal = GestionAffichage.RechercheResource("Rdigit565")
                MsgBoxReponse = MsgBox(MsgTabModal, vbYesNo)
                Select Case MsgBoxReponse
                    Case vbYes
                        ' on vide le répertoire qui existe. Dans ce répertoire, il n'y a pas de répertoires (pas de sous répertoires), donc le bloc suivant suffit à supprimer tous les fichiers contenus dans le répertoire qu'on a choisi de vider
                        While IO.Directory.Exists(RepertoireSelection)
                            IO.Directory.Delete(RepertoireSelection, True)
                        End While
                        While Not IO.Directory.Exists(RepertoireSelection)
                            IO.Directory.CreateDirectory(RepertoireSelection) 'Creation du repertoire
                        End While
                End Select
            End If
        End If
        Fform1.ListBox7.Items.Clear()
        Fform1.CheckedListBox1.Items.Clear()
        Fform1.Label27.Enabled = True
        Fform1.Label28.Enabled = True
        Fform1.Label29.Enabled = True
        Fform1.ListBox7.Enabled = True
        Fform1.CheckedListBox1.Enabled = True
        Fform1.Label27.Visible = False
        Fform1.Label28.Visible = False
        Fform1.Label29.Visible = False
        Fform1.ListBox7.Visible = False
        Fform1.CheckedListBox1.Visible = False
        Fform1.Refresh()
        ExtensionFichier = UCase(IO.Path.GetExtension(FichierSHP))
        Select Case ExtensionFichier
            Case ".SHP"
                CheminFichier = FichierSHP
                Position = InStr(1, UCase(CheminFichier), ExtensionFichier) - 1
                NomFile = IO.Path.GetFileNameWithoutExtension(FichierSHP)
                NomFichierShp = RepCours & "\" & NomFile & "." & "shp"
                NomFichierDbf = RepCours & "\" & NomFile & "." & "dbf"
                NomFichierShx = RepCours & "\" & NomFile & "." & "shx"
                ' on vérifie que le fichier dbf existe
                If New IO.FileInfo(NomFichierDbf).Exists = False Then
                    Msg = GestionAffichage.RechercheResource("Rdigit184")
                    MsgTabModal = GestionAffichage.RechercheResource("Rdigit185")
                    MsgTitre = GestionAffichage.RechercheResource("Rdigit186")
                    MsgTitre1 = GestionAffichage.RechercheResource("Rdigit187")
                    Msgn = Msg & vbCrLf & NomFichierDbf & vbCrLf & MsgTabModal & vbCrLf & NomFichierShp & vbCrLf & MsgTitre & vbCrLf & CheminFichier & " ." & vbCrLf & vbCrLf & MsgTitre1
                    MsgBox(Msgn, vbExclamation)
                Else
                    Fform1.GroupBox27.Visible = True ' mettre à jour l'affichage du nom de fichier en cours de traitement
                    Fform1.GroupBox27.Refresh() ' mettre à jour l'affichage du nom de fichier en cours de traitement
                    Msgn = NomFichierShp 'on met en variable le nom du fichier pour l'afficher
                    LgFichierShp = Len(Msgn)
                    ' Paths over 38 characters are shortened to the part from the last backslash
                    ' on. Example: C:\donnees\projets\communes\limites.shp becomes
                    ' ...\limites.shp.
                    If LgFichierShp > 38 Then
                        For Cpt1 = LgFichierShp To 1 Step -1
                            If Mid(Msgn, Cpt1, 1) = "\" Then
                                Position = Cpt1
                                Exit For
                            End If
                        Next Cpt1
                        If Position > 0 Then
                            Msgn = Mid(Msgn, Position)
                        End If
                        Msgn = "..." & Msgn
                    End If
                    MsgFichier = GestionAffichage.RechercheResource("Rdigit566")
                    Fform1.Label29.Text = MsgFichier & vbCrLf & Msgn
                    Fform1.Label29.Visible = True
                    Fform1.Label29.Refresh() ' mettre à jour l'affichage du nom de fichier en cours de traitement

                    LireDBFSelect(NomFichierDbf)

                    Fform1.Label28.Visible = True
                    Fform1.Label28.Refresh() 'on actualise l'affichage
                    Fform1.ListBox7.Visible = True
                    Fform1.Refresh() 'on actualise l'affichage
                    ' While the value is 0, DoEvents keeps the form handling input, so the field
                    ' can be chosen and values ticked before extraction.
                    ControleBoutonQuitter = 0 ' utilisée pour la sortie du modèle
                    While ControleBoutonQuitter = 0 'tant que le controle est 0 (qu'il ne vaut pas 1) la selection se poursuit
                        Application.DoEvents() 'à la sortie du modèle on continue l'enregistrement
                    End While

                    ExtraireSHP_DBF(NomFichierDbf, NomFichierShp, NomFichierShx, RepertoireSelection)

                    ' Reset so the next run waits again.
                    ControleBoutonQuitter = 0
                End If
        End Select
        Fform1.Button50.Visible = False
        Fform1.Button53.Visible = False
        Fform1.Button55.Visible = False
        ' This message is shown on every path past the folder dialog, including when the DBF is
        ' missing or the extension is not .SHP.
        Msg = GestionAffichage.RechercheResource("Rdigit567")
        MsgBox(Msg & vbCrLf & RepertoireSelection)
        Fform1.GroupBox27.Visible = False
        Fform1.GroupBox7.Visible = True ' mettre à jour l'affichage du nom de fichier en cours de traitement
    End Sub


    Private Sub LireDBFSelect(ByVal FichierDbf As String)

        ReDim LongueurVarDbf(1) ' on prévoit 2 variables, une à l'indice 0 pour le rang des enregistrements, une à l'indice 1 pour la première variable, etc...
        ReDim TypeVarDbf(1)
        ReDim Preserve LongueurVarDbf(1)

        Dim InfoDbf As New IO.FileInfo(FichierDbf)
        Dim LgFichier As Long = InfoDbf.Length

        Dim DbfRecord, ValeurVar, EnregistrementDbf, Valeur As String
        Dim FluxLesOctets As IO.FileStream = New IO.FileStream(FichierDbf, IO.FileMode.Open, IO.FileAccess.Read)
        Dim FluxTexte As IO.BinaryReader = New IO.BinaryReader(FluxLesOctets)

        ' Offset 4 holds the record count as a little-endian Int32 and offset 8 the header length
        ' as an Int16, which is the byte order BinaryReader uses.
        FluxTexte.BaseStream.Seek(4, IO.SeekOrigin.Begin)
        NombreEnregistrementsDBF = FluxTexte.ReadInt32()

        FluxTexte.BaseStream.Seek(8, IO.SeekOrigin.Begin)
        Dim LongueurHeaderDBF As Long = FluxTexte.ReadInt16()

        FluxTexte.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        ' HeaderDBF keeps the raw header bytes, field descriptors and terminator included, so
        ' ExtraireSHP_DBF can write the same layout. Its record count is patched at the end of the
        ' extraction.
        ReDim HeaderDBF(LongueurHeaderDBF)
        HeaderDBF = FluxTexte.ReadBytes(LongueurHeaderDBF)

        FluxLesOctets.Close()

        ' The file is read again as text so Mid can address it. Positions equal byte offsets only
        ' while Encoding.Default decodes each byte to exactly one character.
        Dim TexteFichierDBF As String = IO.File.ReadAllText(FichierDbf, System.Text.Encoding.Default)

        Dim NombreAOctetsLus, TypeNombre, LongueurVar, Cpt, Cpt1, Nombre, Longueur As Long
        ' Mid is 1-based, so position 33 is byte offset 32, where the first 32-byte field
        ' descriptor begins.
        NombreAOctetsLus = 33 'les 32 premiers octets sont des octets généraux, le 33eme est le premier de la description de la première variable
        NombreDeVariablesDbf = 0 ' on comptera le nombre de variables réellement présentes dans ce titre. Chaque variable est décrite par 32 octets : NOMVAR (11 octets), TYPEVAR (1 octet), 4 vides, LongVar (1 octet), 15 vides
        Longueur = 0 ' on va déterminer la longueur cumulée de toutes les variables décrites dans ce DBF

        Do
            DbfRecord = Mid(TexteFichierDBF, NombreAOctetsLus, 16) 'chaque record ou fiche de description dans le titre fait 32 octets de long. On lit les 16 premières positions
            NombreAOctetsLus = NombreAOctetsLus + 16 'on cumule 16 au nombre d'octets lus
            TypeNombre = Asc(Mid(DbfRecord, 1, 1))

            ' si le 1er octet de DbfRecord est 13, cela signifie que le HeaderDBF (masse d'octets en entete de fichier) est terminé
            If TypeNombre = 13 Then
                Exit Do ' on a fini de lire les noms et déclarations des variables; en cumulant l'ensemble des longueurs de ces variables, on a la longueur cumulée de l'enregistrement de données
            Else
                NombreDeVariablesDbf = NombreDeVariablesDbf + 1
            End If

            ReDim Preserve NomVarDbf(NombreDeVariablesDbf)
            ReDim Preserve TypeVarDbf(NombreDeVariablesDbf)
            ReDim Preserve LongueurVarDbf(NombreDeVariablesDbf)

            ValeurVar = Mid(DbfRecord, 1, 11)
            ValeurVar = NettoyerVarNomShp(ValeurVar)
            NomVarDbf(NombreDeVariablesDbf) = ValeurVar

            TypeVarDbf(NombreDeVariablesDbf) = Mid(DbfRecord, 12, 1) ' on ajoute le type d'octet

            ' The position now points at offset 16 of the descriptor, which holds the field
            ' length. The second + 16 lands on the next descriptor, 32 bytes after this one.
            DbfRecord = Mid(TexteFichierDBF, NombreAOctetsLus, 1)
            NombreAOctetsLus = NombreAOctetsLus + 16
            LongueurVar = Asc(Mid(DbfRecord, 1, 1))
            LongueurVarDbf(NombreDeVariablesDbf) = LongueurVar

            ' One extra byte, counted once, covers the deletion flag that opens every record.
            ' Example: fields of 10 and 5 give a record length of 16.
            If NombreDeVariablesDbf = 1 Then
                LongueurVar = LongueurVar + 1
            End If
            Longueur = Longueur + LongueurVar
        Loop Until TypeNombre = 13

        ' le nombre d'enregistrements annoncé dans l'entete ne peut dépasser ce que le fichier contient réellement
        Dim NombreMaxEnregistrements As Long = 0
        ' Caps the announced count to the whole records present after the header. Example: a
        ' 1,000-byte file with a 98-byte header and 16-byte records holds at most (1000 - 98) \ 16
        ' = 56 records. A zero record length leaves the count at 0.
        If Longueur > 0 AndAlso LgFichier > LongueurHeaderDBF Then
            NombreMaxEnregistrements = (LgFichier - LongueurHeaderDBF) \ Longueur
        End If
        If NombreEnregistrementsDBF < 0 Then
            NombreEnregistrementsDBF = 0
        End If
        If NombreEnregistrementsDBF > NombreMaxEnregistrements Then
            NombreEnregistrementsDBF = NombreMaxEnregistrements
        End If

        ' le tableau TabDbf (dim deux dimensions) contient la description du fichier dbf
        ReDim TabDbf(NombreDeVariablesDbf, NombreEnregistrementsDBF)

        ' Row 0 holds field names and rows 1 to NombreEnregistrementsDBF hold values. Column 0 is
        ' unused.
        For Cpt = 1 To NombreDeVariablesDbf
            TabDbf(Cpt, 0) = NomVarDbf(Cpt) ' on constitue le tableau tabdbf() avec en 1ere ligne le nom des variables. On incrémente ensuite sur chaque ligne les valeurs de ces variables
        Next Cpt
        ' After the loop the position sits 16 past the terminator found at P, so subtracting 15
        ' gives P + 1, where the first record starts. Example: with one field the terminator is at
        ' position 65, the pointer stops at 81, and 81 - 15 = 66, byte offset 65.
        NombreAOctetsLus = NombreAOctetsLus - 15

        ' ici on avance dans l'enregistrement de données
        For Cpt = 1 To NombreEnregistrementsDBF
            ' on passe à la lecture du fichier de données (record)
            EnregistrementDbf = Mid(TexteFichierDBF, NombreAOctetsLus, Longueur)  ' on a calculé au dessus la longueur cumulée de toutes les variables. On lit cette longueur pour chaque record, ce qui nous fait avancer au record suivant
            NombreAOctetsLus = NombreAOctetsLus + Longueur

            'on commence ici l'extraction de chaque variable dans le record lu
            Nombre = 2 ' ici nombre est une position de lecture de la valeur de la variable dans le record. On commence à 2 car le premier caractère du record est l'indicateur d'effacement

            For Cpt1 = 1 To NombreDeVariablesDbf 'à la position définie par nombre, on lit la variable qui commence à cette position. Cette variable a pour longueur LongueurVarDbf(Cpt1)
                Valeur = Mid(EnregistrementDbf, Nombre, LongueurVarDbf(Cpt1)) ' on lit donc la valeur de la variable Cpt1 dans le tableau TabDbf() de valeurs dbf.
                TabDbf(Cpt1, Cpt) = Valeur ' rangée à la ligne Cpt1 et à la colonne CPT
                Nombre = Nombre + LongueurVarDbf(Cpt1) ' on compte depuis le début du record la position de chaque variable dans un record
            Next Cpt1
        Next Cpt

        For Cpt1 = 1 To NombreDeVariablesDbf
            For Cpt = 1 To NombreEnregistrementsDBF
                DbfRecord = TabDbf(Cpt1, Cpt)
                DbfRecord = RTrim(DbfRecord)
                DbfRecord = LTrim(DbfRecord)
                ' Values are stored trimmed and upper-cased. Tabulation, RetenirEnregistrement and
                ' the written records all use this form.
                TabDbf(Cpt1, Cpt) = UCase(DbfRecord) 'on range les valeurs en majuscule
            Next Cpt
        Next Cpt1

        Fform1.ListBox7.Items.Clear()

        For Cpt = 1 To NombreDeVariablesDbf
            Fform1.ListBox7.Items.Add(NomVarDbf(Cpt))
        Next Cpt
        Fform1.ListBox7.Visible = True
        Fform1.ListBox7.Visible = True
    End Sub
    ''' <summary>
    ''' Builds the sorted distinct values of the field selected in ListBox7 and refills
    ''' CheckedListBox1 with them, so earlier ticks are lost.
    ''' </summary>
    Public Sub Tabulation(ByVal NumCheckListBox As Long)
        ' on constitue un tableau de modalités uniques en prenant garde de ne pas dimensionner le tableau à chaque modalité inconnue.
        Dim NConnus, Cpt, Cpt1, NumVariable, Valeur As Long, ValeurRecherchee As String
        NConnus = 0 ' dans ce sub, ce qui est compté, c'est le nombre de modalités différentes rencontrées dans le tableau
        ' on ventile selon les modalités uniques, rencontrées dans le fichier
        Dim Tab(NombreEnregistrementsDBF), MsgTabModal As String
        ReDim Modalites(0)

        ' ListBox7 lists fields in TabDbf column order starting from 1, hence the + 1.
        NumVariable = Fform1.ListBox7.SelectedIndex + 1
        For Cpt = 1 To NombreEnregistrementsDBF
            Tab(Cpt) = TabDbf(NumVariable, Cpt)
        Next Cpt

        ' Barre de progression en mode recherche des modalités uniques (1ere boucle)
        Fform1.ProgressBar2.Minimum = 0
        Fform1.ProgressBar2.Maximum = NombreEnregistrementsDBF
        Fform1.ProgressBar2.Visible = True
        ' début de la procédure de création du tableau des modalités unique des variables catégoriques
        NConnus = 0
        For Cpt = 1 To NombreEnregistrementsDBF 'fabrication du tableau Modalites()
            ' True only for multiples of 100, so the bar is redrawn every 100 records.
            If (Cpt / 100) = (Cpt \ 100) Then
                Fform1.ProgressBar2.Value = Cpt
                Fform1.ProgressBar2.Refresh()
            End If
            ValeurRecherchee = Tab(Cpt)
            ' on va chercher si la valeur est connue ou non. Si elle est connue (trouvée dans le tableau existant de modalités connues) on passe à l'enregistrement suivant.
            For Cpt1 = 1 To NConnus
                If Modalites(Cpt1) = ValeurRecherchee Then
                    ' la valeur est connue dans Modalites(), on passe à la suivante
                    GoTo 1000
                End If
            Next Cpt1
            'on a terminé la recherche; si la valeur n'appartient pas au tableau des modalités connues on va
            'incrémenter le tableau de modalités connues et y faire figurer cette nouvelle valeur
            Valeur = UBound(Modalites)
            NConnus = NConnus + 1
            ' Modalites grows in blocks of 100, so UBound may exceed NConnus. Only slots 1 to
            ' NConnus hold values, and slot 0 stays empty.
            If Valeur < NConnus Then
                ReDim Preserve Modalites(NConnus + 100) ' si le tableau est trop petit, on l'agrandit d'un bloc de 100 record
            End If
            Modalites(NConnus) = ValeurRecherchee
1000:
        Next Cpt
        Fform1.ProgressBar2.Visible = False
        Fform1.ProgressBar2.Refresh()

        ' Sorting only slots 1 to NConnus keeps the empty slot 0 and the spare tail out of the
        ' list.
        Array.Sort(Of String)(Modalites, 1, NConnus)
        Fform1.ProgressBar2.Minimum = 0
        Fform1.ProgressBar2.Maximum = NConnus
        Fform1.ProgressBar2.Visible = True
        Fform1.ProgressBar2.Refresh()
        ' on remplit la liste avec les modalités de la variable en cours
        Fform1.CheckedListBox1.Items.Clear()
        For Cpt = 1 To NConnus
            If (Cpt / 100) = (Cpt \ 100) Then
                Fform1.ProgressBar2.Value = Cpt
                Fform1.ProgressBar2.Refresh()
            End If
            MsgTabModal = Modalites(Cpt)
            Fform1.CheckedListBox1.Items.Add(MsgTabModal)
        Next
        Fform1.ProgressBar2.Visible = False
        Fform1.ProgressBar2.Refresh()
    End Sub
    ''' <summary>
    ''' Writes Valeur into ChaineBytes(0 to 3), high byte first, through an 8-digit hex string.
    ''' Example: 690 gives 000002B2, so the bytes are 00 00 02 B2. Valeur must lie in 0 to
    ''' &amp;HFFFFFFFF and the array needs at least 4 slots.
    ''' </summary>
    Private Sub EcrireBigEndian32(ByVal Valeur As Long, ByRef ChaineBytes() As Byte)
        Dim LongueurMot As Long, Cpt, Valeur2 As Long
        Dim ChaineValeur As String
        ChaineValeur = Hex(Valeur)
        LongueurMot = Len(ChaineValeur)
        For Cpt = 1 To 8 - LongueurMot
            ChaineValeur = "0" & ChaineValeur
        Next Cpt
        Valeur2 = Convert.ToInt32(Mid(ChaineValeur, 1, 2), 16)
        ChaineBytes(0) = Valeur2
        Valeur2 = Convert.ToInt32(Mid(ChaineValeur, 3, 2), 16)
        ChaineBytes(1) = Valeur2
        Valeur2 = Convert.ToInt32(Mid(ChaineValeur, 5, 2), 16)
        ChaineBytes(2) = Valeur2
        Valeur2 = Convert.ToInt32(Mid(ChaineValeur, 7, 2), 16)
        ChaineBytes(3) = Valeur2
        Return
    End Sub
    ''' <summary>
    ''' Writes the ticked records to the root name plus [selection] with .dbf, .shp and .shx in
    ''' RepertoireDestination, which must end with a backslash. SHX entry i is taken to describe DBF
    ''' row i, so both are walked in step. Shapes go first to TempSHP and TempSHX because the file
    ''' length in the headers is known only after all records are written.
    ''' </summary>
    Private Sub ExtraireSHP_DBF(ByVal NomFichierDbf As String, ByVal NomFichierShp As String, ByVal NomFichierShx As String, ByVal RepertoireDestination As String)
        Dim TabModal1() As String, Select1 As Object, Compteur, Compteur1, Compteur2, NbEnregistrementsRetenus As Long
        Dim FichierSelection As Object, NomRacineFichier, NomFichierSelectionDbf, NomFichierSelectionShp, NomFichierSelectionShx, NomFichierTempShp, NomFichierTempShx As String
        Dim NVariablesSelection, kList1 As Long, Nom_message As String
        Dim EcritureDbfBin, EcritureSHPbin, EcritureSHXbin As IO.BinaryWriter
        Dim FluxEcritureDbfBin, FluxEcritureShpBin, FluxEcritureShxBin, FluxLecturePlageShp, FluxLecturePlageSHX As IO.FileStream
        Dim LecturePlageShpBin, LecturePlageShxbin As IO.BinaryReader
        Dim ValeurEntete, ValeurVarSHP, ValeurVarSHX, ValeurFinEnteteShx, LectureValeurShx0, LectureValeurShp0, LectureLongueurShp0 As Object
        Dim ValeurTailleShp0, ValeurTailleShp1, RangSHP0, RangSHP1, TaillesHx1 As Long
        Dim Valeur0(), LecturePlageShpBinOctets(), ValeurTailleNumericRecord0() As Byte
        Dim ValeurVarDbf0, ValeurVarDbf1, VariableTrop_longue, TypeVariable0 As String
        Dim NModaSel, LongueurValeur, NombreEspaces As Long
        Dim NbLines As Integer

        ' on récupère le dossier de travail et la racine du nom de fichier SHP à créer. C'est à partir de là que vont se constituer les noms des fichiers DBF, SHP et SHX extraits
        NomRacineFichier = IO.Path.GetFileNameWithoutExtension(NomFichierDbf)
        NomFichierSelectionDbf = RepertoireDestination + NomRacineFichier + "[selection].dbf"
        NomFichierSelectionShp = RepertoireDestination + NomRacineFichier + "[selection].shp"
        NomFichierSelectionShx = RepertoireDestination + NomRacineFichier + "[selection].shx"
        NomFichierTempShp = RepertoireDestination + "TempSHP"
        NomFichierTempShx = RepertoireDestination + "TempSHX" ' les fichiers .Shp et .Shx temporaires sont nommés sans extension

        ' on va voir combien de modalités (de valeurs) sont retenues pour la sélection. La liste a été constituée lors de la tabulation préalable
        NVariablesSelection = Fform1.CheckedListBox1.CheckedItems.Count
        kList1 = 1
        Nom_message = GestionAffichage.RechercheResource("Rdigit568")
        ' With nothing ticked the method stops before any output file is created.
        If NVariablesSelection = 0 Then
            MsgBox(Nom_message, vbExclamation)
            Exit Sub
        End If
        ' TabModal1 is 1-based, and slot 0 stays empty.
        ReDim TabModal1(0 To NVariablesSelection)
        Compteur = 0
        For Each Select1 In Fform1.CheckedListBox1.CheckedItems
            Compteur = Compteur + 1
            TabModal1(Compteur) = Select1
        Next
        ' on a dans tabmodal1 la liste des modalités retenues dans le formulaire de sélection
        'ici on crée le fichier de sélection Dbf dans le répertoire choisi

        If IO.File.Exists(NomFichierSelectionDbf) Then IO.File.Delete(NomFichierSelectionDbf)
        ' The header goes through a BinaryWriter and the file is closed before the StreamWriter
        ' reopens it in append mode. Each writer must be closed before the next one opens the
        ' file.
        FluxEcritureDbfBin = New IO.FileStream(NomFichierSelectionDbf, IO.FileMode.CreateNew, IO.FileAccess.Write)
        EcritureDbfBin = New IO.BinaryWriter(FluxEcritureDbfBin)

        EcritureDbfBin.BaseStream.Seek(0, IO.SeekOrigin.Begin) ' on prépare l'écriture en début de fichier dbf
        EcritureDbfBin.Write(HeaderDBF) 'on inscrit l'entete en binaire
        FluxEcritureDbfBin.Close()
        FluxEcritureDbfBin.Dispose()
        EcritureDbfBin.Close()

        FluxLecturePlageShp = New IO.FileStream(NomFichierShp, IO.FileMode.Open, IO.FileAccess.Read)
        LecturePlageShpBin = New IO.BinaryReader(FluxLecturePlageShp)
        LecturePlageShpBin.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        FluxLecturePlageSHX = New IO.FileStream(NomFichierShx, IO.FileMode.Open, IO.FileAccess.Read)
        LecturePlageShxbin = New IO.BinaryReader(FluxLecturePlageSHX)
        LecturePlageShxbin.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        If IO.File.Exists(NomFichierSelectionShp) Then IO.File.Delete(NomFichierSelectionShp)
        ' FileMode.Create empties a TempSHP or TempSHX left by an earlier run. The selection files,
        ' written later with FileMode.CreateNew, are deleted first.
        FluxEcritureShpBin = New IO.FileStream(NomFichierTempShp, IO.FileMode.Create, IO.FileAccess.Write)
        EcritureSHPbin = New IO.BinaryWriter(FluxEcritureShpBin)
        EcritureSHPbin.BaseStream.Seek(0, IO.SeekOrigin.Begin) ' on prépare l'écriture en début de fichier shp temporaire

        If IO.File.Exists(NomFichierSelectionShx) Then IO.File.Delete(NomFichierSelectionShx)
        FluxEcritureShxBin = New IO.FileStream(NomFichierTempShx, IO.FileMode.Create, IO.FileAccess.Write)
        EcritureSHXbin = New IO.BinaryWriter(FluxEcritureShxBin)
        EcritureSHXbin.BaseStream.Seek(0, IO.SeekOrigin.Begin) ' on prépare l'écriture en début de fichier shx temporaire

        ' on extrait du fichier maitre les enregistrements retenus : une nouvelle table Dbf, un nouveau SHP et un nouveau SHX
        ValeurEntete = LecturePlageShpBin.ReadBytes(24) ' lecture des 24 premiers octets de l'entete du fichier SHP maitre
        LecturePlageShpBin.ReadBytes(4) ' 4 octets pour la taille du fichier, réécrite à la fin
        ValeurVarSHP = LecturePlageShpBin.ReadBytes(72)
        ' on recommence ici avec le fichier SHX maitre
        ValeurVarSHX = LecturePlageShxbin.ReadBytes(24)
        LecturePlageShxbin.ReadBytes(4)
        ValeurFinEnteteShx = LecturePlageShxbin.ReadBytes(72)

        ' Append mode puts the records right after HeaderDBF. The padding to LongueurVarDbf gives
        ' the right byte length only while Encoding.Default writes one byte per character.
        FichierSelection = New IO.StreamWriter(NomFichierSelectionDbf, True, System.Text.Encoding.Default)

        ReDim LecturePlageShpBinOctets(3)
        ValeurTailleShp0 = 100 ' c'est la longueur de l'entete du fichier .Shp selectionné; c'est la position du premier enregistrement
        RangSHP0 = 0
        ' initialisation de la barre de progression
        Fform1.ProgressBar2.Minimum = 0
        Fform1.ProgressBar2.Maximum = NombreEnregistrementsDBF
        Fform1.ProgressBar2.Visible = True
        Fform1.ProgressBar2.Refresh()
        NbEnregistrementsRetenus = 0
        For Compteur1 = 1 To NombreEnregistrementsDBF
            If (Compteur1 / 100) = (Compteur1 \ 100) Then
                Fform1.ProgressBar2.Value = Compteur1
                Fform1.ProgressBar2.Refresh()
            End If
            ' on lit une ligne de données dans le fichier SHX maitre
            LectureValeurShx0 = LecturePlageShxbin.ReadBytes(4) ' lecture de la position de l'enregistrement dans le fichier SHP

            RangSHP1 = BigEndian32(LectureValeurShx0) ' on transforme les 4 octets lus en 32 bits
            RangSHP1 = RangSHP1 * 2 ' la position est en mots de 2 octets
            LectureValeurShx0 = LecturePlageShxbin.ReadBytes(4) ' la suite de la ligne est la taille de l'enregistrement
            TaillesHx1 = BigEndian32(LectureValeurShx0)
            ' on lit une ligne dans le fichier SHP maitre en fonction de la position trouvée dans le fichier shx
            LecturePlageShpBin.BaseStream.Seek(RangSHP1, IO.SeekOrigin.Begin)
            LectureValeurShp0 = LecturePlageShpBin.ReadBytes(4) ' numéro de record
            RangSHP0 = BigEndian32(LectureValeurShp0)
            ' The record length bytes are kept raw and copied unchanged into the new record
            ' header.
            LectureLongueurShp0 = LecturePlageShpBin.ReadBytes(4) ' longueur du record
            BigEndian32(LectureLongueurShp0)
            ' The content length excludes the 8-byte record header already read.
            TaillesHx1 = (TaillesHx1 * 2)
            ' la taille lue dans le fichier shx est bornée par les octets restant dans le fichier shp
            If TaillesHx1 < 0 Then
                TaillesHx1 = 0
            End If
            If TaillesHx1 > LecturePlageShpBin.BaseStream.Length - LecturePlageShpBin.BaseStream.Position Then
                TaillesHx1 = Math.Max(0L, LecturePlageShpBin.BaseStream.Length - LecturePlageShpBin.BaseStream.Position)
            End If
            ReDim Valeur0(TaillesHx1)
            Valeur0 = LecturePlageShpBin.ReadBytes(TaillesHx1) ' on vient lire la géométrie à écrire sur la ligne shp en cours d'ecriture

            '  on teste s'il faut retenir la ligne (enregistrement en cours)
            ' The local kList1, which is 1, lands in the callee's last parameter. The count of
            ' ticked values is what bounds the match loop.
            If RetenirEnregistrement(TabModal1, NVariablesSelection, Compteur1, kList1) Then ' l'enregistrement est retenu
                ' The leading space is the deletion flag, marking the record as not deleted.
                ValeurVarDbf1 = " "
                For NModaSel = 1 To NombreDeVariablesDbf
                    ValeurVarDbf0 = RTrim(TabDbf(NModaSel, Compteur1))
                    ValeurVarDbf0 = LTrim(ValeurVarDbf0)
                    LongueurValeur = Len(ValeurVarDbf0)
                    NombreEspaces = LongueurVarDbf(NModaSel) - LongueurValeur
                    VariableTrop_longue = GestionAffichage.RechercheResource("Rdigit569")
                    If NombreEspaces < 0 Then
                        MsgBox(VariableTrop_longue + Str(NModaSel))
                    End If
                    TypeVariable0 = TypeVarDbf(NModaSel)
                    ' Numeric fields are right-aligned by padding on the left, all others
                    ' left-aligned. A value longer than its field gives a negative pad count, so
                    ' no padding is added.
                    Select Case TypeVariable0
                        Case "N"
                            For Compteur2 = 1 To NombreEspaces
                                ValeurVarDbf0 = " " + ValeurVarDbf0
                            Next Compteur2
                        Case Else
                            For Compteur2 = 1 To NombreEspaces
                                ValeurVarDbf0 = ValeurVarDbf0 + " "
                            Next Compteur2
                    End Select
                    ValeurVarDbf1 = ValeurVarDbf1 + ValeurVarDbf0
                Next
                FichierSelection.write(ValeurVarDbf1)
                ' si un enregistrement valide (sélectionné) a été trouvé, on écrit son code binaire dans le fichier SHP de sélection et sa position dans le fichier SHX
                NbEnregistrementsRetenus = NbEnregistrementsRetenus + 1 ' on ajoute 1 au compteur d'enregistrements retenus
                ' Les enregistrements retenus sont numérotés de 1 à la suite.
                RangSHP0 = NbEnregistrementsRetenus
                EcrireBigEndian32(RangSHP0, LectureValeurShp0)
                EcritureSHPbin.Write(LectureValeurShp0)
                EcritureSHPbin.Write(LectureLongueurShp0)
                ' on écrit la géométrie de Shp (variable Valeur0)
                EcritureSHPbin.Write(Valeur0)

                ' ValeurTailleShp0 is this record's byte offset in the new SHP, starting after the
                ' 100-byte header. Example: a first record with 120 content bytes gets offset 100
                ' / 2 = 50 and length 60, and the next starts at (100 + 120 + 8) / 2 = 114. The
                ' halves are exact while byte counts are even.
                EcrireBigEndian32((ValeurTailleShp0 / 2), LecturePlageShpBinOctets) ' position de l'enregistrement dans le nouveau Shp, en mots de 2 octets
                EcritureSHXbin.Write(LecturePlageShpBinOctets)
                EcrireBigEndian32((TaillesHx1 / 2), LecturePlageShpBinOctets)
                EcritureSHXbin.Write(LecturePlageShpBinOctets)
                ValeurTailleShp0 = ValeurTailleShp0 + TaillesHx1 + 8
            End If
        Next Compteur1

        Fform1.ProgressBar2.Visible = False
        Fform1.ProgressBar2.Refresh()

        FichierSelection.close()

        LecturePlageShpBin.Close() 'on ferme le fichier shp maitre
        FluxLecturePlageShp.Close()

        EcritureSHPbin.Close() ' on ferme le fichier shp temporaire
        FluxEcritureShpBin.Close()

        LecturePlageShxbin.Close() ' on ferme le fichier shx maitre
        FluxLecturePlageSHX.Close()

        EcritureSHXbin.Close() ' on ferme le fichier shx temporaire
        FluxEcritureShxBin.Close()

        ' on re-ouvre le fichier temporaire SHP en mode binaire pour constituer le fichier de sélection avec son entete
        FluxLecturePlageShp = New IO.FileStream(NomFichierTempShp, IO.FileMode.Open, IO.FileAccess.Read)
        LecturePlageShpBin = New IO.BinaryReader(FluxLecturePlageShp)
        LecturePlageShpBin.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        FluxEcritureShpBin = New IO.FileStream(NomFichierSelectionShp, IO.FileMode.CreateNew, IO.FileAccess.Write)
        EcritureSHPbin = New IO.BinaryWriter(FluxEcritureShpBin)
        EcritureSHPbin.BaseStream.Seek(0, IO.SeekOrigin.Begin) ' on prépare l'écriture en début de fichier shp
        EcritureSHPbin.Write(ValeurEntete) ' retransfert de l'entete dans le fichier

        ' on veut que l'entete du fichier shp de la sélection soit entierement réécrite en 100 octets
        Dim InfoEcritureShpBin As New System.IO.FileInfo(NomFichierTempShp)
        ValeurTailleShp1 = InfoEcritureShpBin.Length
        ReDim ValeurTailleNumericRecord0(3)
        ' The file length in words counts the 100-byte header plus the temp records. Example:
        ' 1,280 bytes of records give (1280 + 100) / 2 = 690.
        EcrireBigEndian32(((ValeurTailleShp1) + 100) / 2, ValeurTailleNumericRecord0) ' longueur du fichier en mots de 2 octets
        EcritureSHPbin.Write(ValeurTailleNumericRecord0)
        EcritureSHPbin.Write(ValeurVarSHP)

        LectureValeurShx0 = LecturePlageShpBin.ReadBytes(ValeurTailleShp1) ' on lit la masse des octets des enregistrements retenus
        EcritureSHPbin.Write(LectureValeurShx0) 'on écrit les enregistrements dans le fichier de destination
        LecturePlageShpBin.Close() ' on ferme le fichier shp temporaire
        FluxLecturePlageShp.Close()
        EcritureSHPbin.Close()
        FluxEcritureShpBin.Close()
        System.IO.File.Delete(NomFichierTempShp)

        FluxLecturePlageSHX = New IO.FileStream(NomFichierTempShx, IO.FileMode.Open, IO.FileAccess.Read)
        LecturePlageShxbin = New IO.BinaryReader(FluxLecturePlageSHX)
        LecturePlageShxbin.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        FluxEcritureShxBin = New IO.FileStream(NomFichierSelectionShx, IO.FileMode.CreateNew, IO.FileAccess.Write)
        EcritureSHXbin = New IO.BinaryWriter(FluxEcritureShxBin)
        EcritureSHXbin.BaseStream.Seek(0, IO.SeekOrigin.Begin) ' on prépare l'écriture en début de fichier shx

        'On réécrit les 100 premiers octets du fichier selectionné SHX
        EcritureSHXbin.Write(ValeurVarSHX)
        Dim InfoEcritureShxBin As New System.IO.FileInfo(NomFichierTempShx)
        ValeurTailleShp1 = InfoEcritureShxBin.Length
        ' The same rule applies to the SHX. Three retained entries make 24 bytes, giving (24 +
        ' 100) / 2 = 62.
        EcrireBigEndian32(((ValeurTailleShp1) + 100) / 2, ValeurTailleNumericRecord0)
        EcritureSHXbin.Write(ValeurTailleNumericRecord0)
        EcritureSHXbin.Write(ValeurFinEnteteShx)

        LectureValeurShx0 = LecturePlageShxbin.ReadBytes(ValeurTailleShp1) ' on lit la masse des octets de l'index
        EcritureSHXbin.Write(LectureValeurShx0)
        LecturePlageShxbin.Close() ' on ferme le fichier shx temporaire
        FluxLecturePlageSHX.Close()
        EcritureSHXbin.Close()
        FluxEcritureShxBin.Close()
        System.IO.File.Delete(NomFichierTempShx)

        ' on n'a plus qu'à écrire le nombre d'enregistrements retenus au 5ème octet du fichier dbf
        'On reouvre le fichier binaire de selection dbf
        FluxEcritureDbfBin = New IO.FileStream(NomFichierSelectionDbf, IO.FileMode.Open, IO.FileAccess.Write)
        EcritureDbfBin = New IO.BinaryWriter(FluxEcritureDbfBin)
        EcritureDbfBin.BaseStream.Seek(4, IO.SeekOrigin.Begin) ' on se met à la position 4 (5ème octet) pour écrire le nombre de fiches/lignes/records

        ' NbLines is an Integer, so Write emits exactly 4 little-endian bytes over the count at
        ' offset 4. A Long would write 8 bytes and overrun the header length at offset 8.
        NbLines = NbEnregistrementsRetenus
        EcritureDbfBin.Write(NbLines)
        FluxEcritureDbfBin.Close()
        FluxEcritureDbfBin.Dispose()
        EcritureDbfBin.Close()
    End Sub

    ''' <summary>
    ''' Arguments bind by position. The caller's NVariablesSelection arrives here as kList1 and
    ''' bounds the loop over TabModal1(1 to kList1). The last parameter, nVariablesSelection, is not
    ''' read. The column tested is the one selected in ListBox7 at this moment, so it must still be
    ''' the field Tabulation listed. When nothing matches, the function returns its default, False.
    ''' </summary>
    Private Function RetenirEnregistrement(ByVal TabModal1() As String, ByVal kList1 As Long, ByVal j As Long, ByVal nVariablesSelection As Long) As Boolean
        Dim ModalSel, Top1 As Long
        Dim EnregTrouve As Boolean = False
        ModalSel = Fform1.ListBox7.SelectedIndex + 1
        For Top1 = 1 To kList1
            ' on cherche dans la liste une valeur correspondante à la modalité de l'enregistrement (ligne) en cours
            If TabDbf(ModalSel, j) = TabModal1(Top1) Then
                EnregTrouve = True
                Exit For
            End If
        Next Top1
        If EnregTrouve Then
            RetenirEnregistrement = True
        End If
    End Function
    ''' <summary>
    ''' Ticks every list item equal to a code from a text file with one code per line, keeping the
    ''' text before the first tab. Codes are compared as read, not trimmed or upper-cased, while
    ''' list items are upper-case. Ticks already set are kept.
    ''' </summary>
    Public Sub SelectionCodesDansListe(ByVal TypeFichier As String)
        Dim NFichierCode As String, FichierNomme As Boolean = False
        NFichierCode = ""
        OuvrirFichierListeCodes(NFichierCode, FichierNomme)
        If FichierNomme = False Then
            Exit Sub
        End If
        Dim FluxLecture As System.IO.Stream = System.IO.File.OpenRead(NFichierCode)
        Dim FlotLecture As IO.StreamReader = New System.IO.StreamReader(FluxLecture, System.Text.Encoding.Default)
        Dim Lignecode, Lignecode1 As String, PositionTab As Long
        Dim Cpt1 As Long
        Cpt1 = 0
        Do
            Lignecode = FlotLecture.ReadLine()
            Cpt1 = Cpt1 + 1
            ReDim Preserve ListeCodes(Cpt1)
            PositionTab = InStr(1, Lignecode, vbTab)
            If PositionTab > 0 Then
                Lignecode1 = Mid(Lignecode, 1, (PositionTab - 1))
            Else
                Lignecode1 = Lignecode
            End If
            Lignecode = Lignecode1
            ListeCodes(Cpt1) = Lignecode
        Loop Until FlotLecture.EndOfStream
        FlotLecture.Dispose()
        FluxLecture.Dispose()

        Dim Cpt, Cpt2, Cpt3, ListeCodeRang As Long, Zone As String
        ListeCodeRang = 0
        Cpt2 = 0
        ' on complète la liste des valeurs
        For Cpt = 0 To Fform1.CheckedListBox1.Items.Count - 1
            Zone = Fform1.CheckedListBox1.Items(Cpt)
            'on teste l'existence de la valeur de la liste dans ListeCodes()
            For Cpt3 = 1 To Cpt1
                If Zone = ListeCodes(Cpt3) Then
                    ' Zero doubles as the mark for no scroll yet, so a first match at index 0
                    ' leaves the list to scroll to the next match.
                    If Cpt2 = 0 Then
                        Cpt2 = Cpt
                        Fform1.CheckedListBox1.TopIndex = Cpt2
                    End If

                    Fform1.CheckedListBox1.SetItemChecked(Cpt, True)
                    ListeCodeRang = ListeCodeRang + 1
                    Exit For
                End If
            Next Cpt3
        Next Cpt
        'la boucle ignore les zones du fichier dbf que l'on ne trouve pas
        If Fform1.CheckedListBox1.CheckedItems.Count > 0 Then
            Fform1.Button51.Visible = True
        Else
            Fform1.Button51.Visible = False
        End If
        Fform1.Label33.Text = Fform1.CheckedListBox1.CheckedItems.Count
    End Sub
    ''' <summary>
    ''' The filter comes from a resource and must be in description|pattern form, or setting it
    ''' throws ArgumentException.
    ''' </summary>
    Public Sub OuvrirFichierListeCodes(ByRef NomFichierListeCode As String, ByRef FichierNomme As Boolean)
        Dim Titre As String
        Titre = GestionAffichage.RechercheResource("Rdigit156")
        Dim TitreBox As String = GestionAffichage.RechercheResource("Rdigit563")

        Dim FDialog As New OpenFileDialog
        FDialog.FileName = ("")
        FDialog.Filter = Titre
        FDialog.Title = TitreBox

        If FDialog.ShowDialog() = DialogResult.OK Then
            NomFichierListeCode = FDialog.FileName
            FichierNomme = True
        Else
            FichierNomme = False
        End If
    End Sub

    'on verifie que les caracteres accentues et speciaux ne sont pas entres dans le nom du fichier de destination
    Public Function NomFichierVerifie(ByVal NomFichier As String) As String
        ' Keeps digits, ASCII letters and underscores, turns tab, space and apostrophe into
        ' underscores, folds the listed accented letters, and drops everything else, dots
        ' included. Example: Zone é 1.txt gives Zone_e_1txt. An empty result takes a resource
        ' text, and the result is cut to 255 characters.
        Dim NomVariable2, Caractere, Msg As String, j As Long
        NomVariable2 = ""
        For j = 1 To Len(NomFichier)
            Caractere = Mid(NomFichier, j, 1)
            Select Case Caractere
                Case vbTab, " ", "'"
                    Caractere = "_"
                Case "\", "/", Chr(34), "*", "?", "<", ">", "|", ":"
                    Caractere = ""
                Case "À", "Á", "Â", "Ã", "Ä", "Å", "Æ"
                    Caractere = "A"
                Case "Ç"
                    Caractere = "C"
                Case "È", "É", "Ê", "Ë"
                    Caractere = "E"
                Case "Ì", "Í", "Î", "Ï"
                    Caractere = "I"
                Case "Ñ"
                    Caractere = "N"
                Case "Ò", "Ó", "Ô", "Õ", "Ö", "Ø"
                    Caractere = "O"
                Case "Ù", "Ú", "Û", "Ü"
                    Caractere = "U"

                Case "à", "á", "â", "ã", "ä", "å", "æ"
                    Caractere = "a"
                Case "ç"
                    Caractere = "c"
                Case "è", "é", "ê", "ë"
                    Caractere = "e"
                Case "ì", "í", "î", "ï"
                    Caractere = "i"
                Case "ñ"
                    Caractere = "n"
                Case "ð", "ò", "ó", "ô", "õ", "ö", "ø"
                    Caractere = "o"
                Case "ù", "ú", "û", "ü"
                    Caractere = "u"

                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    Caractere = Caractere

                Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                    Caractere = Caractere

                Case "a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m", "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z"
                    Caractere = Caractere

                Case "_"
                    Caractere = "_"
                Case Else
                    Caractere = ""
            End Select
            NomVariable2 = NomVariable2 + Caractere
        Next j
        NomVariable2 = NomVariable2.Replace("__", "_")
        Msg = GestionAffichage.RechercheResource("Rdigit570")
        If Len(NomVariable2) = 0 Then
            NomVariable2 = Msg
        End If
        If Len(NomVariable2) > 255 Then NomVariable2 = Mid(NomVariable2, 1, 255)
        NomFichierVerifie = NomVariable2
    End Function
    ''' <summary>
    ''' Ticks each item that starts with one of the prefixes typed in TextBox10, separated by comma,
    ''' semicolon or period. Matching ignores case, and ticks already set are kept.
    ''' </summary>
    Public Sub SelectSurPremiersDigits()
        Dim StringRecup As String = Fform1.TextBox10.Text
        StringRecup = UCase(StringRecup)
        Dim Longueur As Long
        Longueur = Len(StringRecup)
        Dim Compteur, Compteur0 As Long
        Compteur = 0
        Dim Ligne As String = ""
        Dim Car As String

        'Ici, on sélectionne tous les enregistrements dont le nom commence par les caractères de la recherche
        Dim MotsRetenus() As String
        ' An empty piece, from a leading or doubled separator, has length 0 and matches every
        ' item, ticking the whole list. An empty box yields no pieces and ticks nothing.
        For Compteur0 = 1 To Longueur
            Car = Mid(StringRecup, Compteur0, 1)
            Select Case Car
                Case ",", ";", "."
                    Compteur = Compteur + 1
                    ReDim Preserve MotsRetenus(Compteur)
                    MotsRetenus(Compteur) = Ligne
                    Ligne = ""
                Case Else
                    'on crée le contenu de la ligne
                    Ligne = Ligne + Car
                    'Ici si la chaine est continue et seul le dernier caractère est atteint
                    If Compteur0 = Longueur Then
                        Compteur = Compteur + 1
                        ReDim Preserve MotsRetenus(Compteur)
                        MotsRetenus(Compteur) = Ligne
                    End If
            End Select
        Next Compteur0
        ' on décortique maintenant la liste des modalités possibles
        Dim Zone As String, Lig, Compt1, Compt2 As Long
        Compt1 = 0
        Lig = 0
        For Compt2 = 0 To Fform1.CheckedListBox1.Items.Count - 1
            Zone = Fform1.CheckedListBox1.Items(Compt2)

            For Compteur0 = 1 To Compteur ' boucle qui cherche chaque mot de la liste retenue dans la liste complete des modalites pour restreindre la sélection
                Ligne = MotsRetenus(Compteur0)
                Ligne = UCase(Ligne)
                Longueur = Len(Ligne)
                If UCase(Mid(Zone, 1, Longueur)) = Ligne Then
                    Fform1.CheckedListBox1.SetItemChecked(Compt2, True)
                    Compt1 = Compt1 + 1
                    ' Zero means no match yet, so a first match at index 0 scrolls to the next
                    ' match instead.
                    If Lig = 0 Then
                        Lig = Compt2
                    End If
                    Exit For
                End If
            Next Compteur0
        Next Compt2
        ' on termine la boucle de sélection
        Fform1.CheckedListBox1.TopIndex = Lig
        If Fform1.CheckedListBox1.CheckedItems.Count > 0 Then
            Fform1.Button51.Visible = True ' affichage des propriétés de la liste check box qui contient les modalités de la variable choisie
        Else
            Fform1.Button51.Visible = False
        End If

        Fform1.Label33.Text = Fform1.CheckedListBox1.CheckedItems.Count
    End Sub

    ''' <summary>
    ''' Scrolls CheckedListBox1 to the next item that equals the TextBox11 text (RadioButton31 or no
    ''' choice), contains it (RadioButton30) or starts with it (RadioButton29). Nothing gets ticked.
    ''' </summary>
    Public Sub RechercheSurIdentifiants()
        'D'abord on lit ce qu'il y a dans la zone de saisie
        Dim StringRecup As String = Fform1.TextBox11.Text
        StringRecup = UCase(StringRecup)

        Dim Choix As Long = 0
        Dim mot As String, Compt, Lig As Long
        If Fform1.RadioButton31.Checked = True Then Choix = 1
        If Fform1.RadioButton30.Checked = True Then Choix = 2
        If Fform1.RadioButton29.Checked = True Then Choix = 3

        Lig = 0 ' Lig est la ligne de la liste à partir de laquelle on cherche

        ' on cherche la première ligne de la sélection en cours sur laquelle le programme bouclera
        Lig = Fform1.CheckedListBox1.TopIndex
        ' Starting one past the current top item lets repeated searches move on to the next match.
        ' At the top of the list the search begins at item 0 itself.
        If Lig > 0 Then
            Lig = Lig + 1
        End If

        For Compt = Lig To (Fform1.CheckedListBox1.Items.Count - 1) 'on compare chaque modalité à la chaine de saisie
            mot = Fform1.CheckedListBox1.Items(Compt) ' cette chaine mot représente la modalité en cours
            mot = UCase(mot)
            Select Case Choix
                Case 0, 1
                    If mot = StringRecup Then 'choix "="
                        Lig = Compt
                        Fform1.CheckedListBox1.TopIndex = Lig
                        Exit For
                    End If

                Case 2
                    ' InStr returns 1 for an empty search text, so modes 2 and 3 then stop at the
                    ' first item searched.
                    If InStr(1, mot, StringRecup) > 0 Then
                        Lig = Compt
                        Fform1.CheckedListBox1.TopIndex = Lig
                        Exit For
                    End If

                Case 3
                    If InStr(1, mot, StringRecup) = 1 Then
                        Lig = Compt
                        Fform1.CheckedListBox1.TopIndex = Lig
                        Exit For
                    End If

            End Select
        Next Compt

        ' on termine la boucle de sélection

        If Fform1.CheckedListBox1.CheckedItems.Count > 0 Then
            Fform1.Button51.Visible = True ' affichage des propriétés de la liste check box qui contient les modalités de la variable choisie
        Else
            Fform1.Button51.Visible = False
        End If
    End Sub

    Public Sub AnnulerSelections()
        Fform1.Button51.Visible = False
        Dim Cpt As Long
        For Cpt = 0 To (Fform1.CheckedListBox1.Items.Count - 1)
            Fform1.CheckedListBox1.SetItemChecked(Cpt, False)
        Next
        Fform1.Label33.Text = Fform1.CheckedListBox1.CheckedItems.Count
        Fform1.CheckedListBox1.TopIndex = 0

    End Sub

    ''' <summary>
    ''' Cancelling shows a message and ends the application through End, so callers always receive a
    ''' path.
    ''' </summary>
    Public Function NommerFichierShapefileImporter() As String
        ' on trouve le fichier SHP de départ à partir d'un dialogue du système d'exploitation
        Dim FDialog As New OpenFileDialog
        Dim Message, FichierShpChoisi, Titre, NoFichierSHP As String
        Message = ""
        Titre = ""
        NoFichierSHP = ""

        Titre = GestionAffichage.RechercheResource("Rdigit562")
        Message = GestionAffichage.RechercheResource("Rdigit157")
        NoFichierSHP = GestionAffichage.RechercheResource("Rdigit158")
        FDialog.FileName = ""
        FDialog.Title = Titre
        FDialog.Filter = ("SHP/DBF (*.shp)|*.shp")
        If FDialog.ShowDialog = DialogResult.OK Then
            FichierShpChoisi = FDialog.FileName
        Else
            MsgBox(Message + vbCrLf + NoFichierSHP, vbCritical)
            End
        End If
        NommerFichierShapefileImporter = FichierShpChoisi

    End Function
End Module
