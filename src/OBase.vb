' Gathers application-wide constants and shared mutable state in a module, so every member is
' reachable anywhere in the project without qualification. Constants fix limits, sizes and block
' indices. Public fields carry flags, layout and font sizes, form references and folder paths that
' other code sets and reads, and most come in paired All/Yll (A/Y) variants that are kept apart.
' No field has an initializer, so numbers start at zero, flags at False, and strings, forms and
' stopwatches at Nothing until code assigns them. iTextSharp.text and System.Drawing both define
' names such as Font, Rectangle and Image, so unqualified use of those names is ambiguous and must
' be written with its namespace.
#Region "Imports"
Imports iTextSharp
Imports System.Math
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System
Imports System.Windows.Forms.DataVisualization.Charting
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports iTextSharp.text.xml
#End Region

Partial Module OBase

#Region "Declaration"

#Region "Déclaration Const"
    Public Const MaxOf_BG As Integer = 9    'Max Of Bulletin général
    Public Const Préchauffage As Integer = 3000
    Public Const TrackMotorMax As Integer = 100

    ''' <summary>
    ''' The flags come as an A/Y pair, one per side, and default to False until set, so the options
    ''' they gate start switched off.
    ''' </summary>
    Public My_Settings_OptaMaxDeTouVa As Boolean
    Public My_Settings_OptyMaxDeTouVa As Boolean

    Public RedimDgtControls As Boolean
    Public RedimLLaControls As Boolean
    Public RedimLLyControls As Boolean
    Public RedimParamControls As Boolean

#Region "Const Touche Virtuel"
    Const vMaj As Integer = 4
    Const vMin As Integer = 0
    Const vBui As Integer = 1
    ''' <summary>
    ''' The value begins with the dot, so it can be appended straight to a base file name without
    ''' adding a separator.
    ''' </summary>
    Public Const ExtAdd As String = ".net"
#End Region

#Region "Const Bloc Tous Types"
    ''' <summary>
    ''' These values equal the highest block indices below: 8 matches Bloc_EcarNeg and 12 matches
    ''' Bloc_MaxWELC.
    ''' </summary>
    Public Const TypBlocHeb As Integer = 8
    Public Const TypBlocMen As Integer = 12
    ''' <summary>
    ''' Several indices share a slot: MaxHeb and MaxDay are both 0, MinHeb and MinDay are both 1,
    ''' and HrCons and Ampli are both 3. Code using one name of a pair reads or writes the same
    ''' position as the other.
    ''' </summary>
    Public Const Bloc_MaxHeb As Integer = 0
    Public Const Bloc_MaxDay As Integer = 0
    Public Const Bloc_MinHeb As Integer = 1
    Public Const Bloc_MinDay As Integer = 1
    Public Const Bloc_VaCons As Integer = 2
    Public Const Bloc_HrCons As Integer = 3
    Public Const Bloc_Ampli As Integer = 3
    Public Const Bloc_TouVa As Integer = 4
    Public Const Bloc_QuoMax As Integer = 5
    Public Const Bloc_QuoMin As Integer = 6
    Public Const Bloc_VAD As Integer = 7
    Public Const Bloc_EcarNeg As Integer = 8
    Public Const Bloc_UniWE As Integer = 9
    Public Const Bloc_MaxWET As Integer = 10
    Public Const Bloc_MaxWECT As Integer = 11
    Public Const Bloc_MaxWELC As Integer = 12
#End Region

    'Const Monétaire
    Public Const LimMaxDeSolChe As Long = 1000000000
    Public Const TouilloMax As Integer = 5000

    'Const Ecriture des Ordis
    Public Const IntervalReport As Integer = 200

    ''' <summary>
    ''' The value is Nothing until assigned, so string operations other than &amp; concatenation
    ''' need it set first.
    ''' </summary>
    Public ImaChem As String

#Region "Déclaration Des variables"

#Region "Déclaration BarrePro"
    Public BarreProAll_Closing As Boolean
    Public BarreProYll_Closing As Boolean

    Public BarreProAllVis As Boolean
    Public BarreProYllVis As Boolean

#End Region

#Region "Déclaration Des Touches Flechés"
    Public PatouchA As Boolean
    Public PaTouchY As Boolean
    Public DASExtens As Boolean
    Public DYSExtens As Boolean
    Public QASExtens As Boolean
    Public QYSExtens As Boolean
    Public RASExtens As Boolean
    Public RYSExtens As Boolean
    ''' <summary>
    ''' Each X/Y pair goes with the matching Extens flag above. The three-letter codes DAS, DYS,
    ''' QAS, QYS, RAS and RYS match the form fields declared further down.
    ''' </summary>
    Public MemDASLocX, MemDASLocY As Integer
    Public MemDYSLocX, MemDYSLocY As Integer
    Public MemQASLocX, MemQASLocY As Integer
    Public MemQYSLocX, MemQYSLocY As Integer
    Public MemRASLocX, MemRASLocY As Integer
    Public MemRYSLocX, MemRYSLocY As Integer
#End Region

#Region "Declaration OrdiDefaille"
    Public Anomalie_Echec_ouverture_Txt As String
    Public Anomalie_Veuillez_relancer_Txt As String
    Public Anomalie_Remplacement_Fichier_Txt As String
    Public Anomalie_Echec_MAJ_Txt As String
    Public Echec_d_ouverture_Txt As String
    Public Est_introuvable_Txt As String
    Public Retrait_Car_Txt As String

    Public Const ArchivO1 As Integer = 27
    Public Const ArchivO2 As Integer = 40
    Public Const ArchivO3 As Integer = 53
    Public Const ArchivO4 As Integer = 105
    Public Const ArchivO5 As Integer = 157
#End Region

#Region "Déclaration des Contrôles Exploitant"
    Public LarFormANT As Integer
    Public Const MaxDeProlong As Integer = 99
#End Region

#Region "Déclaration des Contrôles Ordongnanceur"
    Public Const JrsParSem As Integer = 7  'Nombre de locale days by Week
    ''' <summary>
    ''' This is 1440 minutes. The two limits below are fractions of it: 720 is half a day and 480 is
    ''' a third.
    ''' </summary>
    Const MnsParJour As Integer = (24 * 60)
    Public Const MargeContrôl As Integer = 6    'Marge contrôl in Minutes
    Public Const MaxMnsParJourForm As Integer = 12 * 60 'Minutes Max. By Checkable Days
    Public Const MaxMnsParJourMorf As Integer = 8 * 60 'Minutes Max. By morning or After Noon Days
    Public Const MultiComb As Integer = 100    'Multiplicateur
    Public Const LimMaxDeComb As Integer = 50000   'Limite Max De Combinaisons
    Public Const NomTListe As String = "TList2L"
    ''' <summary>
    ''' These cycle sizes are zero until code assigns them, so any division or array sizing that
    ''' uses them must come after they are set.
    ''' </summary>
    Public MargeCyc As Integer
    Public CycParAnn As Integer  'Max yearly cycles
    Public JrsParCyc As Integer  'Max days Par cycle (ie ligne)
    Public CrenParCyc As Integer 'Max date By cycle (ie movable warning On date code-screen)
    Public ClignoDeepA As Boolean
    Public ClignoStartA As Boolean
    Public ClignoDeepY As Boolean
    Public ClignoStartY As Boolean
    Public ColMaxAll As Integer
    Public ColMaxYll As Integer
    Public DebColAll As Integer
    Public FinColAll As Integer
    Public DebColYll As Integer
    Public FinColYll As Integer
    Public CyclADispPourForm As Integer
    Public MaxTabBlp As Integer
    Public MaxTabByc As Integer

#End Region

#Region "Déclaration Des Forms"

    Private Taille_StcBan As Integer
    Private Taille_StcNewBan As Integer
    Private Taille_StcOldBan As Integer
#End Region

    ''' <summary>
    ''' The value is held as a field, so it keeps whatever theme value was last assigned to it.
    ''' </summary>
    Public MonThème As CBase.Stc_Clr
    Public CoulForB As Boolean

    ''' <summary>
    ''' Color is a structure, so this starts as Color.Empty rather than Nothing, and an unset check
    ''' must compare against Color.Empty.
    ''' </summary>
    Public ChoiCoul As Color

#End Region
#End Region

#Region "Déclaration Form"
    ''' <summary>
    ''' Together with the constant below, this sets a width range of 30 to 130 pixels for reference
    ''' buttons. A computed width is expected to be kept between the two.
    ''' </summary>
    Public Const LarMaxBttnDeRef As Integer = 130   'Largeur Max d'un bouton de référence

    Public Const LarMinBttnDeRef As Integer = 30   'Largeur Min d'un bouton de référence

#End Region

#Region "Declaration Dgt_AffVar"
    Public Const MotBlc As Integer = 19
#End Region

#Region "Déclaration Constantes FormCop"
    Public Const NLetMax As Integer = 20   'Nombre de lettres de la ligne de buttons
    Public Const StcGntLetMax As Integer = 13   'StcGnt
    Public Const StcGntAffMax As Integer = 4   'StcGnt Affichage danns les listes.

    Public Const CheMax As Integer = 240   'Chemin d'accés max d'un Fichier système.
    Public Const MotCopMax As Integer = 30   'Mot Maxi Pour une Copierisation

    Public Const OLetMax As Integer = 4  'Nombre de lettres uniques du Groupement
    Public Const VLetMax As Integer = 10 'Nombre de lettres de la Version

    Public Const BDepth As Integer = 4    'Profondeur de la base BG

    Public Const IdBan0 As Integer = 2    'Indice des Bannettes Select/NSele en StcGnt 
    Public Const NBanMax As Integer = 9    'Nombre MAximum de DestiNation

    ''' <summary>
    ''' There is no As clause, so the type comes from the Integer literal under the project's option
    ''' settings. The existing comment covers vacation numbers 1 to 99.
    ''' </summary>
    Public Const MaxDeVac = 101   'Du 1er au dernier 99 Numéro vacations. 
    Public Const MaxVacApt As Integer = 19

    Public Const MaxDgtDep As Integer = 4     'Nombre Max De Digits de la Limite Déport
    Public Const MaxVacAff As Integer = 99
    Public Const NbrGntPrime As Integer = 10

    Public Const CptOttMax As Integer = 999    'Compteur OTT maximum
#End Region

#Region "Declaration Dgt_TouVa"
    <VBFixedString(10)> Public Const TouVa As String = "..."
    <VBFixedString(4)> Public Const OldTouVa As String = "..."
    <VBFixedString(10)> Public Const VaQIT As String = ""
    <VBFixedString(4)> Public Const OldVaQIT As String = ""

    Public ModChange As Boolean
#End Region

#Region "Déclaration des Précédves"

    Public PosiProCop As Boolean
    Public RecalFormDgt As Boolean
    Public RecalFormVac As Boolean
    Public RecalFormGnt As Boolean
    Public RecalFormLLa As Boolean
    Public RecalFormLLy As Boolean

#End Region

#Region "Déclaration DgtCtrl Ordongnanceur"

#Region "Deepness Grid Variable"
    Public Const OldLinBlcMax As Integer = 32    'Nombre de veillétes
    ''' <summary>
    ''' Both the old and current limits are 32, so old and new block line data have the same size.
    ''' </summary>
    Public Const LinBlcMax As Integer = 32    'Nombre de veillétes
    Public Const NbrDgtMax As Integer = 20

    Public LiDAllMax As Integer            'Dernière Ligne 
    Public LiDYllMax As Integer            'Dernière Ligne 
    Public LidZonMax As Integer            'Dernière Ligne nécessaire à la définition d'une Zone (On prend largeur Max)
    Public ColZonMax As Integer            'Dernière Colonne nécessaire à la définition d'une Zone (On prend largeur Max)

    Public ColCellEC As Integer
    Public LinCellEC As Integer

    Public PremKoall As Integer     'Premier Conducteur
    Public DernKoall As Integer     'Dernier Conducteur
    Public PremKoyll As Integer     'Premier Conducteur
    Public DernKoyll As Integer     'Dernier Conducteur
    Public OldPremKoall As Integer     'Premier Conducteur
    Public OldDernKoall As Integer     'Dernier Conducteur
    Public OldPremKoyll As Integer     'Premier Conducteur
    Public OldDernKoyll As Integer     'Dernier Conducteur

    Public PremZoll As Integer
    Public DernZoll As Integer

    Public ChangeDOtt As Boolean
    Public Synthèse_surZon As Boolean
#End Region

    Public Const HauInterLLC As Integer = 8
    Public Const LarInterLLC As Integer = 3

    Public BttnAllLLc_Lar As Integer
    Public BttnAllLLc_Hau As Integer

    Public BttnYllLLc_Lar As Integer
    Public BttnYllLLc_Hau As Integer

    Public CellABorder As Integer
    Public CellYBorder As Integer

    Public SautLblAll As Integer
    Public SautLblYll As Integer
    ''' <summary>
    ''' Like MaxDeVac, this has no As clause and takes its type from the literal.
    ''' </summary>
    Public Const InterLigne = 1

#End Region

#Region "Déclaration Cercle Inter Largeur"
    Public Const Lar_Inter As Integer = 1
    Public Const Lar_Bords As Integer = 1
    Public Const BordFenATT As Integer = 18

#End Region
    Public HauFormALL As Integer
    Public HauFormYLL As Integer
    Public BAgencer As Boolean

    Public Const BttnUle_Lar As Integer = 100
    ''' <summary>
    ''' The width is computed at compile time: 100 + 1 + 1 = 102. Changing BttnUle_Lar or Lar_Inter
    ''' changes it automatically.
    ''' </summary>
    Public Const LarFormULE As Integer = BttnUle_Lar + Lar_Inter + Lar_Inter
    Public Const DimCellExcell_Min As Integer = 12

#Region "Déclaration Chronomètre"
    Public ChronoAllMesure As Integer
    Public ChronoYllMesure As Integer
    ''' <summary>
    ''' Declaring these does not create them. A Stopwatch must be created with New or
    ''' Stopwatch.StartNew before Start or Elapsed is used, or a NullReferenceException follows.
    ''' </summary>
    Public ChronoAllQuest As Stopwatch
    Public ChronoYllQuest As Stopwatch
#End Region

#Region "Déclaration des FormX"
    ''' <summary>
    ''' Each form field is Nothing until code assigns an instance, and this module never resets
    ''' them. Callers must check for Nothing, and for disposal, before touching a form.
    ''' </summary>
    Public FormDgt As Form_Dgt
    Public FormGnt As Form_GNT
    Public FormVac As Form_VAC
    Public FormLLa As Form_LLa
    Public FormANT As Form_ANT
    Public FormATT As Form_ATT
    Public FormALE As Form_ALE
    Public FormLLy As Form_LLy
    Public FormYNT As Form_YNT
    Public FormYTT As Form_YTT
    Public FormYLE As Form_YLE
    Public FormAll As Form_ALL
    Public FormYll As Form_YLL
    Public FormCop As Form_COP
    Public FormPar As Form_PAR
    Public FormSta As Form_STA
    Public FormAID As Form_AID
    Public FormAVA As Form_AVA
    Public FormABO As Form_ABO

    ''' <summary>
    ''' Separate instances of the same form type serve the All and Yll sides, each paired with its
    ''' own Closing and Vis flags declared earlier.
    ''' </summary>
    Public BarreProAll As Form_Pro
    Public BarreProYll As Form_Pro

    ''' <summary>
    ''' These also come as a pair of the same type, one for each side.
    ''' </summary>
    Public ProgressAll As Form_DIA
    Public ProgressYll As Form_DIA

    Public FormDAS As Form_DAS
    Public FormDYS As Form_DYS

    Public FormQAS As Form_QAS
    Public FormQYS As Form_QYS

    Public FormRAS As Form_RAS
    Public FormRYS As Form_RYS
    Public FormIMP As Form_IMP
    Public FormMES As Form_MES

    Public FormPAL As Form_PAL
#End Region

#Region "Déclaration des Polices"

    Public LastTitreFormCopA As String
    Public LastTitreFormCopY As String

    ''' <summary>
    ''' Font sizes are zero until set. Creating a Font with size 0 throws, so these must be computed
    ''' before any button font is built.
    ''' </summary>
    Public TailleFontAllBttnLLc As Integer

    Public TailleFontAllBttnPrs As Integer

    Public TailleFontAllLblJrs As Integer

    Public TailleFontAllBttn_Pre As Integer
    Public TailleFontAllBttn_Nom As Integer


    Public TailleFontYllBttnLLc As Integer

    Public TailleFontYllBttnPrs As Integer

    Public TailleFontYllLblJrs As Integer

    Public TailleFontYllBttn_Pre As Integer
    Public TailleFontYllBttn_Nom As Integer
#End Region

#Region "Variables de CopyToClipwood"
    Public Const ColMaxSup As Integer = 132    ' used by Clipwood
#End Region

#Region "Variables de Session"
    Public NewSession As Boolean
    Public SessAge As Integer     ' 0 < = SessAge < = 4    <2 get last sess./2 last D/W/M OR more old sess./2 ...
    Public Const LimDeQuo As Integer = 99
    Public Const NomSessParDéf As String = "¹"
    Public RepDeSession As String
    Public RepDeSessionBackUp As String
    ''' <summary>
    ''' Both default folders end with a backslash, so file names can be concatenated onto them
    ''' directly.
    ''' </summary>
    Public Const NomRepParDéf As String = "c:\2LPlan\"
    Public Const NomRepBackupParDéf As String = "c:\2LBackUp\"
    ''' <summary>
    ''' These folder paths are Nothing until assigned, unlike the two constant defaults above.
    ''' </summary>
    Public RepDeDocExcel As String
    Public RepDeDocPDF As String
    Public RepDeProduction As String
    Public RepDeCaptation As String
#End Region

    ''' <summary>
    ''' This is the Win32 GetAsyncKeyState import from user32, taking a virtual-key code. The high
    ''' bit of the result is set while that key is down. It is Private, so only code inside this
    ''' module can call it.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Integer

#End Region

#Region "Fonction"

#End Region
End Module
