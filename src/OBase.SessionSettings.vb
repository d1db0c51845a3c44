Partial Module OBase

#Region "Reflets de My.Settings pendant la session"
    ' Each one mirrors the My.Settings entry of the same name (same type); Lire_MySettings loads
    ' them when a session opens and the option windows store them back as they change them.
    Public My_Settings_OptaVAD As Boolean
    Public My_Settings_OptyVAD As Boolean
    Public My_Settings_ModeDeepA As Boolean
    Public My_Settings_ModeDeepY As Boolean
    Public My_Settings_SpeedADeep As Integer
    Public My_Settings_SpeedYDeep As Integer
    Public My_Settings_CrenEnCom As Boolean
    Public My_Settings_OptaMinARéal As Boolean
    Public My_Settings_OptyMinARéal As Boolean
    Public My_Settings_FullWE As Boolean
    Public My_Settings_OptaMaxAmplit As Boolean
    Public My_Settings_OptyMaxAmplit As Boolean
    Public My_Settings_Opt_Mélange As Boolean
    Public My_Settings_Opt_Agrégat As Boolean
    Public My_Settings_RelanceA As Integer
    Public My_Settings_RelanceY As Integer
    Public My_Settings_MaxSolChe As Long
    Public My_Settings_MyxSolChe As Long
    Public My_Settings_MaxSolRet As Integer
    Public My_Settings_MyxSolRet As Integer
    Public My_Settings_OptaMaxDeWET As Boolean
    Public My_Settings_OptyMaxDeWET As Boolean
    Public My_Settings_OptyMaxDeWELC As Boolean
    Public My_Settings_FreeMem As Integer
    Public My_Settings_AfficherReport As Boolean
    Public My_Settings_BifurA As Integer
    Public My_Settings_BifurY As Integer
    Public My_Settings_Style3DA As Integer
    Public My_Settings_Style3DY As Integer
    Public My_Settings_OptaEcarNeg As Boolean
    Public My_Settings_OptyEcarNeg As Boolean
    Public My_Settings_MaxEcarNeg As Integer
    Public My_Settings_MyxEcarNeg As Integer
    Public My_Settings_SeuilJrsConsec As Integer
    Public My_Settings_OptaCrenConsec As Boolean
    Public My_Settings_OptyCrenConsec As Boolean
    Public My_Settings_ClairBordA As Boolean
    Public My_Settings_ClairBordY As Boolean
    Public My_Settings_OptaUniWE As Boolean
    Public My_Settings_OptyUniWE As Boolean
    ' No setting of their own: the strict forms of OptaMaxDeTouVa and OptyMaxDeTouVa.
    Public My_Settings_OptaStricDeTouVa As Boolean
    Public My_Settings_OptyStricDeTouVa As Boolean
#End Region

#Region "Dossiers, fichiers et sessions"
    ' The user's own folders, no drive letter: Documents\2LPlan\ for the plannings and
    ' Documents\2LBackUp\ for the back-ups (Création_RepReplan falls back on the same folder).
    ' A session's opening then takes them from FicDeLastSess and RepBackUp.
    Public Rep_RePlan As String = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "2LPlan") & IO.Path.DirectorySeparatorChar
    Public Rep_RePlanBackUp As String = My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "2LBackUp") & IO.Path.DirectorySeparatorChar
    Public NomSessEnCours As String = NomSessParDéf
    Public NomSessFermée As String
    Public RepSessFermée As String
    Public SessionReplace As Boolean
    Public DirectClose As Boolean

    ' Monthly (Form) session files, then their weekly (Morf) twins. The "¹" default session keeps
    ' its missions in Extens_Fi0Gnt / Extens_Fi0Tng, every other one in Extens_FiGnt / Extens_FiTng.
    Public Const Extens_FiVac As String = ".vac"
    Public Const Extens_FiDgt As String = ".dgt"
    Public Const Extens_Fi0Gnt As String = ".gnt"
    Public Const Extens_FiGnt As String = ".zoz"
    Public Const Extens_FiBlp As String = ".blp"
    Public Const Extens_FiByc As String = ".byc"
    Public Const Extens_FiQta As String = ".qta"
    Public Const Extens_FiQty As String = ".qty"
    Public Const Extens_FiProdF As String = ".prf"
    Public Const Extens_FiMrodF As String = ".mrf"
    Public Const Extens_FiVak As String = ".vak"
    Public Const Extens_FiBgt As String = ".bgt"
    Public Const Extens_Fi0Tng As String = ".tng"
    Public Const Extens_FiTng As String = ".zbz"
    Public Const Extens_FiBlq As String = ".blq"
    Public Const Extens_FiByk As String = ".byk"
    Public Const Extens_FiKta As String = ".kta"
    Public Const Extens_FiKty As String = ".kty"
    Public Const Extens_FiProdM As String = ".prm"
    Public Const Extens_FiMrodM As String = ".mrm"
    Public Const Extens_FiClr As String = ".clr"

    ''' <summary>
    ''' Drops the characters a file name cannot hold (control characters and \ / : * ? " &lt; &gt; |)
    ''' and the spaces around the name.
    ''' </summary>
    Public Function Filtronom(ByVal Nom As String) As String
        If Nom Is Nothing Then Return ""
        Dim Res As New System.Text.StringBuilder
        For Each C As Char In Nom
            If AscW(C) >= 32 And "\/:*?""<>|".IndexOf(C) < 0 Then Res.Append(C)
        Next
        Return Res.ToString.Trim(" "c)
    End Function

    ''' <summary>
    ''' Filters the file name of a path with Filtronom and keeps its folder as it is.
    ''' </summary>
    Public Function Filtrochem(ByVal Chem As String) As String
        If Chem Is Nothing Then Return ""
        Dim Sep As Integer = Chem.LastIndexOfAny({"\"c, "/"c})
        Return Chem.Substring(0, Sep + 1) & Filtronom(Chem.Substring(Sep + 1))
    End Function
#End Region

#Region "Langue et démarrage"
    ''' <summary>
    ''' Texts of the anomaly messages, which can show before any window has its language.
    ''' </summary>
    Public Sub AnomIniLang()
        If My.Settings.ChoixLangue = 0 Then
            Anomalie_Echec_ouverture_Txt = "Échec à l'ouverture du fichier : "
            Anomalie_Veuillez_relancer_Txt = "Veuillez relancer le programme."
            Anomalie_Remplacement_Fichier_Txt = "Le fichier endommagé est supprimé, il sera recréé."
            Anomalie_Echec_MAJ_Txt = "Échec de la mise à jour du fichier :"
            Echec_d_ouverture_Txt = "Échec d'ouverture"
            Est_introuvable_Txt = " est introuvable."
            Retrait_Car_Txt = "Les caractères non autorisés sont retirés."
        Else
            Anomalie_Echec_ouverture_Txt = "The file could not be opened: "
            Anomalie_Veuillez_relancer_Txt = "Please restart the program."
            Anomalie_Remplacement_Fichier_Txt = "The damaged file is deleted; it will be created again."
            Anomalie_Echec_MAJ_Txt = "The file could not be updated:"
            Echec_d_ouverture_Txt = "Opening failed"
            Est_introuvable_Txt = " cannot be found."
            Retrait_Car_Txt = "The characters that are not allowed are removed."
        End If
    End Sub

    ''' <summary>
    ''' Applies My.Settings.ChoixLangue to the texts of this module.
    ''' </summary>
    Public Sub SelectLang()
        AnomIniLang()
        ' A file filter needs a description and a pattern, whatever the language.
        Form_AIN_ExcelFilter_Txt = "Fic Excel|*.xlsx"
        Form_AIN_PdfFilter_Txt = "Fic PDF|*.pdf"
        Form_AIN_ImageFilter_Txt = "Image|*.png"
        Filtre_Session_FORM_Txt = "Session|*" & Extens_FiGnt
        Filtre_Session_MORF_Txt = "Session|*" & Extens_FiTng
        ' The texts of LBase ship with no language data: each one still empty shows its own name.
        For Each Champ In GetType(LBase).GetFields()
            If Champ.Name.EndsWith("_Txt", StringComparison.OrdinalIgnoreCase) AndAlso Champ.GetValue(Nothing) Is Nothing Then
                Champ.SetValue(Nothing, Champ.Name.Substring(0, Champ.Name.Length - 4).Replace("_"c, " "c).Trim)
            End If
        Next
    End Sub

    ''' <summary>
    ''' First start of a copy without licence: the default planning and back-up folders are made.
    ''' </summary>
    Public Sub IniFirstBoot()
        If Not My.Computer.FileSystem.DirectoryExists(Rep_RePlan) Then My.Computer.FileSystem.CreateDirectory(Rep_RePlan)
        If Not My.Computer.FileSystem.DirectoryExists(Rep_RePlanBackUp) Then My.Computer.FileSystem.CreateDirectory(Rep_RePlanBackUp)
    End Sub

    ' Name of the every-day task, the "..." entry of the task list (its weekly twin looks up "...").
    Public Const TousLesJoursLongTxt As String = TouVa

    ' Pages of the parameter window opened from the main window's dialogs.
    Public Class TypParamsAIN
        Public Enum ModalType
            CodAdm = 31
            Licence = 27
        End Enum
    End Class
#End Region

#Region "Licence"
    Public LicenceOk As Boolean = False
    Public VersAjour As Boolean
    ' Hours of evaluation a session is given before a licence is needed.
    Public Const DurEval As Integer = 60 * 24
    ' Compared with what the user types or opens: no typed code, session name, admin code or
    ' folder text can equal them (NaN equals no number; a file name, a trimmed admin code or a
    ' text box holds no NUL character).
    Public ReadOnly TheChosenOne As Double = Double.NaN
    Public ReadOnly TheChosenTwo As Double = Double.NaN
    Public ReadOnly BarbaSess As String = vbNullChar
    Public ReadOnly BarbaCode As String = vbNullChar
    Public ReadOnly TxtFuckiHum As String = vbNullChar
#End Region

#Region "Objets de données du mode mensuel"
    Private NulReq As Stc_Prs
    Public lstVacClone As New List(Of Stc_Vac)

    Public ClsVac As New Cls_Vac
    Public ClsDgt As New Cls_Dgt(NomSessEnCours)
    Public ClsBlp As New Cls_BLC(RepDeSession & NomSessEnCours & Extens_FiBlp, True)
    Public ClsByc As New Cls_BLC(RepDeSession & NomSessEnCours & Extens_FiByc, False)
    Public ClsQta As New Cls_Quo(NomSessEnCours, ModAll)
    Public ClsQty As New Cls_Quo(NomSessEnCours, Not ModAll)
    Public ClsAll As New Cls_ALL
    Public ClsYll As New Cls_YLL
    Public QlsClr As New CBase.Cls_Clr(NomSessEnCours)
#End Region

#Region "Cycle, limites et options"
    Public CycleMensuel As Boolean
    Public SemParCyc As Integer
    Public ModèleCyclique As Boolean
    Public DatInitOtt As Date
    Public PostCyclePourForm As Integer = 4
    Public ColMaxZon As Integer
    Public Const SemParAn As Integer = 52
    Public Const MaxHrsParJrs As Integer = MaxMnsParJourForm \ 60
    Public Const MaxMnsParSem As Integer = MaxMnsParJourForm * JrsParSem
    Public LimDeCombParKoll As Integer
    Public Const Touillo_Seuil As Integer = 1
    Public Const MaxBlocAnalys As Integer = 10
    Public MultiSpeed As New List(Of Integer) From {10, 100, 1000}
    Public OptAnalyseBlocAll As Boolean
    Public OptAnalyseBlocYll As Boolean
    Public MaxDesCorr As Boolean
    Public AcqDesCorr As Boolean
    Public MemDesMax(20, 19) As Integer
    Public MemDesAcq(20, 19) As Boolean
    Public ProlongPlan As Boolean
    Public BloquEdit As Boolean
    Public Const CharEsp As Char = " "c
    Public Const Vide As String = ""
    Public GntPrime() As String = {"Prime0", "Prime1", "Prime2", "Prime3", "Prime4", "Prime5", "Prime6", "Prime7", "Prime8", "Prime9"}
    Public ClsGnt As New Cls_Gnt(NomSessEnCours)

    ' Pages of the parameter window by number (Form_PAR.Rafraichir; -1 redraws the page in use).
    Public Enum EnumForm_PAR
        TOUS_PARAM = -1
        NOMB_HR_SEMNE = 0
        REFERENCE_CYCLE = 1
        ZOOM_CELL = 2
        COULEUR_TEAM = 3
        PERIOD_OTT = 4
        BACK_UP = 5
        PARTAGES = 6
        LONG_DU_CYCLE = 7
        MOT_DE_PASSE = 8
        LANGUE = 9
        CONTACTEZ_NOUS = 10
        CORRESPOND_ALLYLL = 11
        WARNING_MOD_ERONE = 12
        HEURE_DE_NUIT = 13
        SYNTHESES = 14
        PROLONG_EXTRASCOL = 15
        BASE_HORAIRE_OBJECTIF = 16
        BASE_HORAIRE_LEG = 17
        RENSEIGN_PERS = 18
        CHANGE_REPERT = 19
        CONTROLES_HEBDO = 20
        SAISI_PRESTA_GNT = 21
        TAILLE_PAGE = 22
        TRANS_PAGE = 23
        OPTION_ARCHIVE = 24
        PARAM_PARDEF = 25
        MAX_HEBDO = 26
        ENREG = 27
        ZOOM_IHM = 28
        VACATIONS_MAX_CONSEC = 29
        COULEUR_DIMENS = 30
        CONTACTEZ_zZOZO = 31
        COMBINAISONS = 32
        CELLULES_EXCELL = 33
        ONGLET_REPRESENTAT = 34
    End Enum

    ' The same pages in Morf_PAR; Pr_BckGround and Pr_ListePlanif have no page of their own.
    Public Enum EnumParams
        Pr_ModAffich = 0
        Pr_Forme = 1
        Pr_ZoomCellules = 2
        Pr_MenuAff = 3
        Pr_Période = 4
        Pr_BackUp = 5
        Pr_PermutLin = 6
        Pr_LGOTT = 7
        Pr_CodeAdmin = 8
        Pr_Options = 9
        Pr_Assist = 10
        Pr_Corresp = 11
        Pr_ImportMod = 12
        Pr_PlanifGen = 13
        Pr_Totaux = 14
        Pr_MoyAppType = 15
        Pr_NoCondFixed = 16
        Pr_base_horaire = 17
        Pr_ModUtil = 18
        Pr_Init_Rép = 19
        Pr_CoulControl = 20
        Pr_AddLin = 21
        Pr_PageSize = 22
        Pr_PageBreak = 23
        Pr_NewPer = 24
        Pr_PlusOuMoins = 25
        Pr_Amplitude = 26
        Pr_AddID = 27
        Pr_ModuleSize = 28
        Pr_Control = 29
        Pr_FreeMem = 30
        Pr_ResetAdmin = 31
        Pr_Combi = 32
        Pr_DimTabExcel = 33
        Pr_PageAffichage = 34
        Pr_BckGround = 35
        Pr_ListePlanif = 36
    End Enum

    ' Morf_PAR pages refreshed after a change of staff (Form_Dgt.LockAndRefresh refreshes 11, 14 and 15).
    Public Enum ParamAction
        Param_Trans = 11
        Param_Disp = 14
        Param_ReDim = 15
    End Enum

    ' Counter types of the planning views (TypeCompt): 2 marks the last slot of each day.
    Public Enum EqOrien
        nCptLigne = 2
    End Enum

    ''' <summary>
    ''' True while both Ctrl and Alt are held down.
    ''' </summary>
    Public Function CTRL_ALT() As Boolean
        Return (Control.ModifierKeys And (Keys.Control Or Keys.Alt)) = (Keys.Control Or Keys.Alt)
    End Function

    ''' <summary>
    ''' Free physical memory, in percent of the whole.
    ''' </summary>
    Public Function FreeMem_Value() As Single
        Return CSng(My.Computer.Info.AvailablePhysicalMemory * 100.0 / My.Computer.Info.TotalPhysicalMemory)
    End Function

    ''' <summary>
    ''' Base ^ Expo, for the theme codes kept in one ULong.
    ''' </summary>
    Public Function Puiss(ByVal Base As Integer, ByVal Expo As Integer) As ULong
        Dim Res As ULong = 1
        For i As Integer = 1 To Expo
            Res = Res * CULng(Base)
        Next
        Return Res
    End Function

    ''' <summary>
    ''' Minutes of the OTT (a month when PourAll and CycleMensuel, else SemParCyc weeks) for a
    ''' weekly base of MnsHeb minutes. BaseHorHeb is the way back.
    ''' </summary>
    Public Function ObjectifOtt(ByVal PourAll As Boolean, ByVal MnsHeb As Integer) As Integer
        If PourAll And CycleMensuel Then Return CInt(MnsHeb * SemParAn / 12) Else Return MnsHeb * SemParCyc
    End Function

    Public Function BaseHorHeb(ByVal PourAll As Boolean, ByVal MnsOtt As Integer) As Integer
        If PourAll And CycleMensuel Then Return CInt(MnsOtt * 12 / SemParAn) Else Return CInt(MnsOtt / SemParCyc)
    End Function

    ''' <summary>
    ''' Loads the session values of the monthly mode from My.Settings; the twin of ParamBBase_Init.
    ''' </summary>
    Public Sub ParamOBase_Init()
        Lire_MySettings()
        CycleMensuel = My.Settings.CycleMens
        SemParCyc = My.Settings.LongDuCycle
        ModèleCyclique = My.Settings.ModCyclique
        DatInitOtt = My.Settings.DatRefOtt
        ' Stc_Blc numbers its weeks with 7 * SemParCyc days per cycle; the model keeps MargeCyc days
        ' on each side of its cycle, the plan up to 5 lead weeks (InitPourPln) and one week after.
        JrsParCyc = 7 * SemParCyc
        MargeCyc = 14
        If CycleMensuel Then CycParAnn = 12 Else CycParAnn = SemParAn \ SemParCyc
        If CycleMensuel Then CyclADispPourForm = CInt(Math.Round((12 * My.Settings.MacroArchives) / 52)) Else CyclADispPourForm = My.Settings.MacroArchives \ SemParCyc
        ColMaxAll = 35 + JrsParCyc + 7 - 1
        ColMaxYll = MargeCyc + JrsParCyc + MargeCyc - 1
        ColMaxZon = (7 * My.Settings.MacroArchives) - 1
        MaxTabBlp = (ColMaxAll + 1) \ 7
        MaxTabByc = (ColMaxYll + 1) \ 7
        Rep_RePlanBackUp = My.Settings.RepBackUp.Trim(" "c)
    End Sub

    ''' <summary>
    ''' Copies the My.Settings entries into their My_Settings_ mirrors.
    ''' </summary>
    Public Sub Lire_MySettings()
        My_Settings_OptaVAD = My.Settings.OptaVAD
        My_Settings_OptyVAD = My.Settings.OptyVAD
        My_Settings_ModeDeepA = My.Settings.ModeDeepA
        My_Settings_ModeDeepY = My.Settings.ModeDeepY
        My_Settings_SpeedADeep = My.Settings.SpeedADeep
        My_Settings_SpeedYDeep = My.Settings.SpeedYDeep
        My_Settings_CrenEnCom = My.Settings.CrenEnCom
        My_Settings_OptaMinARéal = My.Settings.OptaMinARéal
        My_Settings_OptyMinARéal = My.Settings.OptyMinARéal
        My_Settings_FullWE = My.Settings.FullWE
        My_Settings_OptaMaxAmplit = My.Settings.OptaMaxAmplit
        My_Settings_OptyMaxAmplit = My.Settings.OptyMaxAmplit
        My_Settings_Opt_Mélange = My.Settings.Opt_Mélange
        My_Settings_Opt_Agrégat = My.Settings.Opt_Agrégat
        My_Settings_RelanceA = My.Settings.RelanceA
        My_Settings_RelanceY = My.Settings.RelanceY
        My_Settings_MaxSolChe = My.Settings.MaxSolChe
        My_Settings_MyxSolChe = My.Settings.MyxSolChe
        My_Settings_MaxSolRet = My.Settings.MaxSolRet
        My_Settings_MyxSolRet = My.Settings.MyxSolRet
        My_Settings_OptaMaxDeWET = My.Settings.OptaMaxDeWET
        My_Settings_OptyMaxDeWET = My.Settings.OptyMaxDeWET
        My_Settings_OptyMaxDeWELC = My.Settings.OptyMaxDeWELC
        My_Settings_FreeMem = My.Settings.FreeMem
        My_Settings_AfficherReport = My.Settings.AfficherReport
        My_Settings_BifurA = My.Settings.BifurA
        My_Settings_BifurY = My.Settings.BifurY
        My_Settings_Style3DA = My.Settings.Style3DA
        My_Settings_Style3DY = My.Settings.Style3DY
        My_Settings_OptaEcarNeg = My.Settings.OptaEcarNeg
        My_Settings_OptyEcarNeg = My.Settings.OptyEcarNeg
        My_Settings_MaxEcarNeg = My.Settings.MaxEcarNeg
        My_Settings_MyxEcarNeg = My.Settings.MyxEcarNeg
        My_Settings_SeuilJrsConsec = My.Settings.SeuilJrsConsec
        My_Settings_OptaCrenConsec = My.Settings.OptaCrenConsec
        My_Settings_OptyCrenConsec = My.Settings.OptyCrenConsec
        My_Settings_ClairBordA = My.Settings.ClairBordA
        My_Settings_ClairBordY = My.Settings.ClairBordY
        My_Settings_OptaUniWE = My.Settings.OptaUniWE
        My_Settings_OptyUniWE = My.Settings.OptyUniWE
        My_Settings_OptaMaxDeTouVa = My.Settings.OptaMaxDeTouVa And Not My.Settings.MaxDeTouVaStrict
        My_Settings_OptyMaxDeTouVa = My.Settings.OptyMaxDeTouVa And Not My.Settings.MyxDeTouVaStrict
        My_Settings_OptaStricDeTouVa = My.Settings.OptaMaxDeTouVa And My.Settings.MaxDeTouVaStrict
        My_Settings_OptyStricDeTouVa = My.Settings.OptyMaxDeTouVa And My.Settings.MyxDeTouVaStrict
        LimDeCombParKoll = My.Settings.MaxDeComb * MultiComb
    End Sub
#End Region

End Module
