Module Initialiser

    ''' <summary>
    ''' Created when the module is first used. Other modules reach the main form's controls through
    ''' this one instance, such as ListBox1 and CheckBox10 in KML.
    ''' </summary>
    Public Fform1 As New Form1

    'Structure de données des calques et polygones
    Public Structure Calque
        ''' <summary>
        ''' Calque is a Structure, so assigning it copies it. Reading TabCalques(k) into
        ''' CalqueEnCours gives a separate copy, and changes reach the array only when it is written
        ''' back, as NettoyerTousPolygones does.
        ''' </summary>
        Dim NomCalque As String ' ex : Départements
        Dim nPolygones As Long ' Nombre de polygones du calque
        Dim FondPolygone() As Polygone
        Dim NomCalqueAssocie As String
    End Structure

    Public Structure Polygone
        Dim Iden As String
        Dim nPointsPoly As Long
        Dim Coord() As PointF
        Dim Inactif As Boolean
        Dim NumSegment As Long
        Dim CentreHorsPolygone As Boolean '=True si le centre du polygone est hors du polygone. (polygone en lacet : ligne de force de Saint-Christophe)
    End Structure

    'Variables à ne pas réinitialiser sous Suite exemple, version 1.01
    Public CalqueEnCours As Calque
    Public ControleBouton7 As Long

    'Informations pour un fichier raster
    Public NomFichierBitmap As String
    Public ImageBitmap As Bitmap
    Public bit As Bitmap
    Public bit2 As Bitmap

    'Variables propre à la lecture d'un fichier AI
    Public FichierAIDigit As String

    'Data
    Public FacteurGrossissement As Double
    Public PtAnte, PtEnCours, Pt_a_Deplacer, PtIdenAModifier, PtEnregistre, PtBoucle, PtDeplacerSouris As PointF
    Public Pt_Pour_Ajouter1, Pt_Pour_Ajouter2, Pt_a_Supprimer As PointF
    ''' <summary>
    ''' Indexes run from 0. Loops count layers from 1 to nCalques and use index - 1.
    ''' </summary>
    Public TabCalques() As Calque 'TabCalques(n) n=0 pour le premier calque
    Public TabCalquesCheck() As Boolean
    Public TabCalquesCouleur() As Color '=Color.Black pour le premier calque
    Public nCalques As Long 'Nombre de calques : TabCalques.Length = nCalques est exacte au moment d'afficher
    Public nCalquesP As Long 'nCalques = nCalquesP + nCalquesL + nCalquesS (P pour polygones, L pour Lignes, S pour points et symboles)
    Public nCalquesL As Long
    Public nCalquesS As Long
    Public UndoTabCalques() As Calque
    Public UndoTabCalquesCheck() As Boolean
    Public UndoTabCalquesCouleur() As Color
    Public UndonCalques As Long
    Public YaUndo As Boolean
    Public YaBitmap As Boolean
    Public YaNouveauPolygone As Boolean
    Public YaModifierPoint, YaAjouterPoints, YaSupprimerPoints, YaRetirerElement, YaModifierIdentifiant As Long
    Public YaCopieArc As Long
    Public YaSupprimerCalque As Boolean
    Public YaDeplacementCalqueEnCours As Long
    Public YaAlignerPoints As Boolean
    ''' <summary>
    ''' An upper bound of 150 gives 151 entries, indexes 0 to 150.
    ''' </summary>
    Public CouleursCalques(150) As String

    Public SensRotation As String

    'Constantes
    Public ListeCopieSegment() As PointF
    Public PinceauBleu As New SolidBrush(Color.Blue)
    Public PinceauRouge As New SolidBrush(Color.Red)
    Public PinceauVert As New SolidBrush(Color.LawnGreen)
    Public PinceauViolet As New SolidBrush(Color.DarkViolet)
    Public PinceauNoir As New SolidBrush(Color.Black)
    Public PinceauNeutre As New SolidBrush(Color.Silver)
    Public PlumeNeutre As New Pen(Color.Silver)


    'Export DPipe
    Public IdenAvantChangement As String
    Public InitialiserlisteCalque As Long
    Public ModifIdenEncours As Long
    Public NumElementChangeIden As Long

    'Informations pour un fichier shape
    Public FichierSHP As String
    Public FichierDBF As String 'header.dbf
    Public OKFichierSHP As String 'SHP nom avec accents et espaces : \
    Public TabDbf(,) As String 'Variable du fichier DBF
    Public TabNomFichiersSegments() As String 'Liste des segments standardisés sur SHP (_N0, _N1)
    Public NombreDeVariablesDbf As Long
    Public NombreEnregistrementsDBF As Long
    Public IdenDBF() As String
    ''' <summary>
    ''' These start at 0 unless seeded. MinMaxTousCalques only widens them, so unseeded bounds
    ''' always include 0.
    ''' </summary>
    Public XminTousCalques, YminTousCalques, XmaxTousCalques, YmaxTousCalques As Double
    Public Prefixe As String
    Public YaImportSHP As Boolean
    Public NomFichierDbf As String
    Public NomFichierShp As String
    Public NomFichierShx As String
    Public LongueurVarDbf() As Long
    Public TypeVarDbf() As String
    Public NomVarDbf() As String
    Public HeaderDBF

    'Informations pour un fichier Mid/Mif
    Public FichierMIF As String
    Public FichierMID As String
    Public NombreDeVariablesMid As Long

    'Informations pour un fichier SAS
    Public FichierSAS As String
    Public NePasRechercherSegment As Long

    'Export Shp2Gpkg
    Public FichierGPKG As String
    Public OKFichierGPKG As String
    'GEOJSON
    Public FichierGEOJSON As String
    Public OKFichierGEOJSON As String
    'DossierExport
    Public DossierSHP2GPKG As String
    Public OKSHP2GPKG As String
    ' The folder of the exports, chosen at the first one (Enregistrer.Exporter).
    Public DossierExport As String

    'Regroupement
    Public TabloStatRegroupements(0, 0) As String
    Public NumLignesFichierRegroupement As Long
    Public TabloModalitesRegroupement(0) As String
    Public NumModalitesRegroupement As Long
    Public YaRegroupement As Boolean
    Public YaFichierRegroupement As Boolean
    Public YaNouveauFichierRegroupement As Boolean
    Public FichierRegroupement As String
    Public NomVariableRegroupement As String

    'Ajout version 1.20
    Public PointHorsPolygone As Boolean
    Public ExportPhilcarto As Boolean

    'choix de la langue
    Public Langue As String
    Public nRessource As Long
    ''' <summary>
    ''' An upper bound of 10000 gives 10001 slots. Any index past 10000 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public ResourceTraduction(10000) As String 'on conviendra qu'il ne peut y avoir plus de 10000 ressources (1 par ligne dans la feuille de texte)
    Public LangueShort As String

    'Accès aux DLL de Windows Shell
    Public WindowsShell As IWshRuntimeLibrary.WshShell = New IWshRuntimeLibrary.WshShellClass
    Public RaccourcisFichier As IWshRuntimeLibrary.IWshShortcut
    Public CheminMesDocuments As String = CStr(WindowsShell.SpecialFolders.Item("MyDocuments"))
    ''' <summary>
    ''' Ends with a backslash, so file names are appended directly.
    ''' </summary>
    Public CheminMesDocumentsLanlero As String = CheminMesDocuments & "\Lanlero temp\"
    Public ExisteMesDocumentsLanlero As Boolean

    'Pour limiter le nombre de calques unités en cours. 
    Public nUnitesEnCoursMax As Long

    'Yapoint in poly
    Public YaPtInPoly As Boolean

    'Nom du calque de petits cercles : Ajout version 1.25
    Public NomCalquePolys As String
    Public NomcalquePoints As String

    'Nom du fichier ai : Ajout version 1.26
    Public NomFichierIllustrationEntree As String
    'Répertoire de sauvegarde des fichiers : Ajout version 2.0.1
    Public Sauvegarde As String

    'Framework utilisé : Ajout version 2.0.2
    Public FrameworkEnCours As String

    'Encodage sous Win32 api 
    Public StatutEncodage As Boolean

    'Curseurs : Ajout 2.0.2
    Public CurseurClickSurPoint, CurseurMontre, CurseurBusy, CurseurCroix, CurseurMainZeus As Object
    Public CurseurLasso, CurseurRotring As Object

    Public skH As Integer
    Public skV As Integer

    Public PointsSupprimesDP As New List(Of PointF)
    Public PointsPremiersPolygones As New List(Of PointF)
    Public PointsContoursExterieurs As New List(Of PointF)
    Public HeureDebutGeneralisation As String
    Public YaIterationGeneralisation As Boolean
    Public kPremierCalque As Long
    Public NomPremierCalque As String
    Public nIteration As Long
    Public nStepIteration As Long
    Public ZoneAlignerPointsListe As New List(Of PointF)

    Public DernierPointsSaisi As PointF
    Public VectorisationContinue() As PointF
    Public DernierPointContinue As PointF
    Public nPointsContinue As Long
    Public YaContinue As Boolean = False

    'Carte 2G ; phildicarto
    Public YaGeoreferencement As Boolean = False
    Public YaEquationsGeoRef As Boolean = False
    Public XGeo, Longitude, YGeo, Latitude, TexteGeoReferencement As String
    ''' <summary>
    ''' Five rows by one column. Only the second dimension can grow with ReDim Preserve, so points
    ''' are added along it.
    ''' </summary>
    Public GeoRefCoord(4, 0) As Double
    Public GeoRefIden(0) As String
    Public nGeoRefCoord As Long

    ''' <summary>
    ''' 31 slots, but CalculerEstimGeoRef reads only indexes 0 to 5, in the order 1, x, x², xy, y,
    ''' y².
    ''' </summary>
    Public X_CoefficientsRegressionPolynomiale(30) As Double
    Public Y_CoefficientsRegressionPolynomiale(30) As Double

    Public X_R2Polynomial, Y_R2Polynomial As Double
    Public FichierTempGeoRef, FichierPermGeoRef As String

    Public YaGoogleMaps As Boolean = False

    Public FichierIdenLonLat As String
    Public YaChoixFeuilleExcelIdenLonLat As Integer
    Public NomFeuilleExcelIdenLonLat As String

    'Dialog1 et PTable
    Public YaTexteOuExcel As Boolean

    'Pour propriétés du PC
    Public VersionDeWindows As String


End Module
