Partial Class Form_AIN
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_AIN))
        Me.MenuSession = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CréerSession = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_1_1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_OuvrirPlanning = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_OuvrirModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_LastSess = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_1_2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_ImportExemple = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Restaurer = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_1_3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_ClonageNonPlanifiés = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ClonagePlanifiés = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ClonageLiés = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_1_4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_ReplaceSession = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_1_5 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_1_6 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Exit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuFenêtres = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Personnel = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Prestations = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Tâches = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_2_1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_ParamRec = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ControlCell = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_2_2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Recentrer = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Agencer = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_BAgencer = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_2_3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Distribution = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_2_4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Corresp = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_2_5 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Stats = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_VoirLeModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_EnregistrerLeModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_4_1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_DistributYll = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_4_2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Planif_ModGénéral = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_4_3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Quotys = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CompetYll = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_4_4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_FaireUneCopieModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ImporterUnModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_4_5 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_CapturCycle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CapturCycleSR = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DosModCapt = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_4_6 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_ModVersExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DosModExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DimCyclExcell = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ModVersPDF = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DosModPdf = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ToujourtouMod = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuPlanning = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_VoirLePlann = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_EnregistrerLePlann = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_DistributAll = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Planif_PlanGénéral = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Quotas = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CompetAll = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_ChangerDePériode = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_PeriodPréc = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_PeriodSuiv = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_5 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_PlanFromModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ZonFromModèle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ZonFromTransMod = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_6 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_FaireUneCopiePlann = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ImporterUnPlann = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ImportPartiel = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_7 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_CapturPlann = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CapturPlannSR = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DosPlanCapt = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_3_8 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_PlanVersExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DosPlanExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DimPlanExcell = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_PlanVersPDF = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DosPlanPdf = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ToujourTouPlan = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuAide = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_About = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_MAJ = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Aide = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_0_1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_EtatEnreg = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Licence = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Erreur = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Assist = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuAIN = New System.Windows.Forms.MenuStrip
        Me.MenuModifier = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CopierZone = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CouperZone = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_SaufBloqued = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_SaufForced = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_SaufExternes = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_CollerZone = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_EchangerZone = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_BloquedCompris = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ForcedCompris = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ExternesCompris = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_EffacerZoneselect = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_PermutLin = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBilan = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_SynthèCyc = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_SynthèZon = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator28 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_Répartion = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_MaxAtteint = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Consec = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Division = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Partage = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuAffichage = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_TailleModule = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_TailleCellule = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Effet3D = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ColorBttn = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Thème = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_7_1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_PagePréc = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_PageSuiv = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_7_2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_TaillePage = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_SautDePage = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_7_3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_FormRéduct = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Report = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_ReperAxes = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CoulAxes = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Langage = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_8_1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_FenContrôl = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_MessAttente = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_InfoBulles = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_8_2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_GestionDepend = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_8_3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_CoulControl = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_8_4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_CrenEnCom = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuInitialisations = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ObjHebdo = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_HrDeNuit = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_DefduWE = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_TravailDuWE = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_AmplitudHor = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_HrHebdo = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_9_2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_LongDuCycle = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ObjMens = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_CalendrierOTT = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Archives = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_9_3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_TypeCyclique = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_9_4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_CodAdmin = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_ModeUtil = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_9_5 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_RépDuBackUp = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_Rescue = New System.Windows.Forms.ToolStripMenuItem
        Me.TSS_9_6 = New System.Windows.Forms.ToolStripSeparator
        Me.TSMI_FreeMem = New System.Windows.Forms.ToolStripMenuItem
        Me.TSMI_MaxDeComb = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MonPrintDialog = New System.Windows.Forms.PrintDialog
        Me.MaPageSetupDialog = New System.Windows.Forms.PageSetupDialog
        Me.ContextMS_MAIN = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PAL1_TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.PAL2_TSMI = New System.Windows.Forms.ToolStripMenuItem
        Me.TimThèmes = New System.Windows.Forms.Timer(Me.components)
        Me.PBoxForm = New System.Windows.Forms.PictureBox
        Me.MenuAIN.SuspendLayout()
        Me.ContextMS_MAIN.SuspendLayout()
        CType(Me.PBoxForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuSession
        '
        Me.MenuSession.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_CréerSession, Me.TSS_1_1, Me.TSMI_OuvrirPlanning, Me.TSMI_OuvrirModèle, Me.TSMI_LastSess, Me.TSS_1_2, Me.TSMI_ImportExemple, Me.TSMI_Restaurer, Me.TSS_1_3, Me.TSMI_ClonageNonPlanifiés, Me.TSMI_ClonagePlanifiés, Me.TSMI_ClonageLiés, Me.TSS_1_4, Me.TSMI_ReplaceSession, Me.TSS_1_5, Me.TSMI_Print, Me.TSS_1_6, Me.TSMI_Exit})
        Me.MenuSession.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.MenuSession.Name = "MenuSession"
        Me.MenuSession.Size = New System.Drawing.Size(58, 20)
        Me.MenuSession.Text = "Session"
        '
        'TSMI_CréerSession
        '
        Me.TSMI_CréerSession.Image = CType(resources.GetObject("TSMI_CréerSession.Image"), System.Drawing.Image)
        Me.TSMI_CréerSession.ImageTransparentColor = System.Drawing.Color.Black
        Me.TSMI_CréerSession.Name = "TSMI_CréerSession"
        Me.TSMI_CréerSession.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_CréerSession.Text = "Créer une Session"
        '
        'TSS_1_1
        '
        Me.TSS_1_1.Name = "TSS_1_1"
        Me.TSS_1_1.Size = New System.Drawing.Size(282, 6)
        '
        'TSMI_OuvrirPlanning
        '
        Me.TSMI_OuvrirPlanning.Image = CType(resources.GetObject("TSMI_OuvrirPlanning.Image"), System.Drawing.Image)
        Me.TSMI_OuvrirPlanning.ImageTransparentColor = System.Drawing.Color.Black
        Me.TSMI_OuvrirPlanning.Name = "TSMI_OuvrirPlanning"
        Me.TSMI_OuvrirPlanning.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_OuvrirPlanning.Text = "Ouvrir un Planning"
        '
        'TSMI_OuvrirModèle
        '
        Me.TSMI_OuvrirModèle.Image = CType(resources.GetObject("TSMI_OuvrirModèle.Image"), System.Drawing.Image)
        Me.TSMI_OuvrirModèle.Name = "TSMI_OuvrirModèle"
        Me.TSMI_OuvrirModèle.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_OuvrirModèle.Text = "Ouvrir le Modèle de référence"
        '
        'TSMI_LastSess
        '
        Me.TSMI_LastSess.Checked = True
        Me.TSMI_LastSess.CheckOnClick = True
        Me.TSMI_LastSess.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_LastSess.Name = "TSMI_LastSess"
        Me.TSMI_LastSess.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_LastSess.Text = "Démarrer depuis la dernière session"
        '
        'TSS_1_2
        '
        Me.TSS_1_2.Name = "TSS_1_2"
        Me.TSS_1_2.Size = New System.Drawing.Size(282, 6)
        '
        'TSMI_ImportExemple
        '
        Me.TSMI_ImportExemple.Image = CType(resources.GetObject("TSMI_ImportExemple.Image"), System.Drawing.Image)
        Me.TSMI_ImportExemple.Name = "TSMI_ImportExemple"
        Me.TSMI_ImportExemple.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_ImportExemple.Text = "Importer un exemple de session"
        '
        'TSMI_Restaurer
        '
        Me.TSMI_Restaurer.Image = CType(resources.GetObject("TSMI_Restaurer.Image"), System.Drawing.Image)
        Me.TSMI_Restaurer.Name = "TSMI_Restaurer"
        Me.TSMI_Restaurer.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_Restaurer.Text = "Restaurer la session d'origine"
        '
        'TSS_1_3
        '
        Me.TSS_1_3.Name = "TSS_1_3"
        Me.TSS_1_3.Size = New System.Drawing.Size(282, 6)
        '
        'TSMI_ClonageNonPlanifiés
        '
        Me.TSMI_ClonageNonPlanifiés.Image = CType(resources.GetObject("TSMI_ClonageNonPlanifiés.Image"), System.Drawing.Image)
        Me.TSMI_ClonageNonPlanifiés.Name = "TSMI_ClonageNonPlanifiés"
        Me.TSMI_ClonageNonPlanifiés.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_ClonageNonPlanifiés.Text = "Cloner la session ( agents non planifiés )"
        Me.TSMI_ClonageNonPlanifiés.Visible = False
        '
        'TSMI_ClonagePlanifiés
        '
        Me.TSMI_ClonagePlanifiés.Image = CType(resources.GetObject("TSMI_ClonagePlanifiés.Image"), System.Drawing.Image)
        Me.TSMI_ClonagePlanifiés.Name = "TSMI_ClonagePlanifiés"
        Me.TSMI_ClonagePlanifiés.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_ClonagePlanifiés.Text = "Cloner la session ( agents planifiés )"
        '
        'TSMI_ClonageLiés
        '
        Me.TSMI_ClonageLiés.Image = CType(resources.GetObject("TSMI_ClonageLiés.Image"), System.Drawing.Image)
        Me.TSMI_ClonageLiés.Name = "TSMI_ClonageLiés"
        Me.TSMI_ClonageLiés.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_ClonageLiés.Text = "Cloner la session ( agents liés )"
        '
        'TSS_1_4
        '
        Me.TSS_1_4.Name = "TSS_1_4"
        Me.TSS_1_4.Size = New System.Drawing.Size(282, 6)
        '
        'TSMI_ReplaceSession
        '
        Me.TSMI_ReplaceSession.Image = CType(resources.GetObject("TSMI_ReplaceSession.Image"), System.Drawing.Image)
        Me.TSMI_ReplaceSession.Name = "TSMI_ReplaceSession"
        Me.TSMI_ReplaceSession.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_ReplaceSession.Text = "Remplacer la session par une autre"
        '
        'TSS_1_5
        '
        Me.TSS_1_5.Name = "TSS_1_5"
        Me.TSS_1_5.Size = New System.Drawing.Size(282, 6)
        '
        'TSMI_Print
        '
        Me.TSMI_Print.Image = CType(resources.GetObject("TSMI_Print.Image"), System.Drawing.Image)
        Me.TSMI_Print.ImageTransparentColor = System.Drawing.Color.Black
        Me.TSMI_Print.Name = "TSMI_Print"
        Me.TSMI_Print.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_Print.Text = "&Imprimer"
        '
        'TSS_1_6
        '
        Me.TSS_1_6.Name = "TSS_1_6"
        Me.TSS_1_6.Size = New System.Drawing.Size(282, 6)
        '
        'TSMI_Exit
        '
        Me.TSMI_Exit.Image = CType(resources.GetObject("TSMI_Exit.Image"), System.Drawing.Image)
        Me.TSMI_Exit.Name = "TSMI_Exit"
        Me.TSMI_Exit.Size = New System.Drawing.Size(285, 22)
        Me.TSMI_Exit.Text = "&Quitter"
        '
        'MenuFenêtres
        '
        Me.MenuFenêtres.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_Personnel, Me.TSMI_Prestations, Me.TSMI_Tâches, Me.TSS_2_1, Me.TSMI_ParamRec, Me.TSMI_ControlCell, Me.TSS_2_2, Me.TSMI_Recentrer, Me.TSMI_Agencer, Me.TSMI_BAgencer, Me.TSS_2_3, Me.TSMI_Distribution, Me.TSS_2_4, Me.TSMI_Corresp, Me.TSS_2_5, Me.TSMI_Stats})
        Me.MenuFenêtres.Name = "MenuFenêtres"
        Me.MenuFenêtres.Size = New System.Drawing.Size(63, 20)
        Me.MenuFenêtres.Text = "Fenêtres"
        '
        'TSMI_Personnel
        '
        Me.TSMI_Personnel.Image = CType(resources.GetObject("TSMI_Personnel.Image"), System.Drawing.Image)
        Me.TSMI_Personnel.Name = "TSMI_Personnel"
        Me.TSMI_Personnel.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Personnel.Text = "&Personnel"
        '
        'TSMI_Prestations
        '
        Me.TSMI_Prestations.Image = CType(resources.GetObject("TSMI_Prestations.Image"), System.Drawing.Image)
        Me.TSMI_Prestations.Name = "TSMI_Prestations"
        Me.TSMI_Prestations.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Prestations.Text = "Missions"
        '
        'TSMI_Tâches
        '
        Me.TSMI_Tâches.Image = CType(resources.GetObject("TSMI_Tâches.Image"), System.Drawing.Image)
        Me.TSMI_Tâches.Name = "TSMI_Tâches"
        Me.TSMI_Tâches.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Tâches.Text = "&Tâches"
        '
        'TSS_2_1
        '
        Me.TSS_2_1.Name = "TSS_2_1"
        Me.TSS_2_1.Size = New System.Drawing.Size(265, 6)
        '
        'TSMI_ParamRec
        '
        Me.TSMI_ParamRec.Image = CType(resources.GetObject("TSMI_ParamRec.Image"), System.Drawing.Image)
        Me.TSMI_ParamRec.Name = "TSMI_ParamRec"
        Me.TSMI_ParamRec.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_ParamRec.Text = "Paramétrages de la recherche"
        '
        'TSMI_ControlCell
        '
        Me.TSMI_ControlCell.Image = CType(resources.GetObject("TSMI_ControlCell.Image"), System.Drawing.Image)
        Me.TSMI_ControlCell.Name = "TSMI_ControlCell"
        Me.TSMI_ControlCell.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_ControlCell.Text = "Contrôle des cellules"
        '
        'TSS_2_2
        '
        Me.TSS_2_2.Name = "TSS_2_2"
        Me.TSS_2_2.Size = New System.Drawing.Size(265, 6)
        '
        'TSMI_Recentrer
        '
        Me.TSMI_Recentrer.Image = CType(resources.GetObject("TSMI_Recentrer.Image"), System.Drawing.Image)
        Me.TSMI_Recentrer.Name = "TSMI_Recentrer"
        Me.TSMI_Recentrer.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Recentrer.Text = "Recentrer le planning"
        '
        'TSMI_Agencer
        '
        Me.TSMI_Agencer.Image = CType(resources.GetObject("TSMI_Agencer.Image"), System.Drawing.Image)
        Me.TSMI_Agencer.Name = "TSMI_Agencer"
        Me.TSMI_Agencer.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Agencer.Text = "Agencer les fenêtres"
        '
        'TSMI_BAgencer
        '
        Me.TSMI_BAgencer.Name = "TSMI_BAgencer"
        Me.TSMI_BAgencer.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_BAgencer.Text = "Agencer en bas"
        '
        'TSS_2_3
        '
        Me.TSS_2_3.Name = "TSS_2_3"
        Me.TSS_2_3.Size = New System.Drawing.Size(265, 6)
        '
        'TSMI_Distribution
        '
        Me.TSMI_Distribution.Image = My.Resources.Resources.Ico___Distrib
        Me.TSMI_Distribution.Name = "TSMI_Distribution"
        Me.TSMI_Distribution.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.TSMI_Distribution.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Distribution.Text = "Distribution des Tâches"
        '
        'TSS_2_4
        '
        Me.TSS_2_4.Name = "TSS_2_4"
        Me.TSS_2_4.Size = New System.Drawing.Size(265, 6)
        '
        'TSMI_Corresp
        '
        Me.TSMI_Corresp.Image = CType(resources.GetObject("TSMI_Corresp.Image"), System.Drawing.Image)
        Me.TSMI_Corresp.Name = "TSMI_Corresp"
        Me.TSMI_Corresp.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Corresp.Text = "Correspondances"
        '
        'TSS_2_5
        '
        Me.TSS_2_5.Name = "TSS_2_5"
        Me.TSS_2_5.Size = New System.Drawing.Size(265, 6)
        '
        'TSMI_Stats
        '
        Me.TSMI_Stats.Image = CType(resources.GetObject("TSMI_Stats.Image"), System.Drawing.Image)
        Me.TSMI_Stats.Name = "TSMI_Stats"
        Me.TSMI_Stats.Size = New System.Drawing.Size(268, 22)
        Me.TSMI_Stats.Text = "Statistiques sur les données chargées"
        '
        'MenuModèle
        '
        Me.MenuModèle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_VoirLeModèle, Me.TSMI_EnregistrerLeModèle, Me.TSS_4_1, Me.TSMI_DistributYll, Me.TSS_4_2, Me.TSMI_Planif_ModGénéral, Me.TSS_4_3, Me.TSMI_Quotys, Me.TSMI_CompetYll, Me.TSS_4_4, Me.TSMI_FaireUneCopieModèle, Me.TSMI_ImporterUnModèle, Me.TSS_4_5, Me.TSMI_CapturCycle, Me.TSMI_CapturCycleSR, Me.TSMI_DosModCapt, Me.TSS_4_6, Me.TSMI_ModVersExcel, Me.TSMI_DosModExcel, Me.TSMI_DimCyclExcell, Me.TSMI_ModVersPDF, Me.TSMI_DosModPdf, Me.TSMI_ToujourtouMod})
        Me.MenuModèle.Name = "MenuModèle"
        Me.MenuModèle.Size = New System.Drawing.Size(59, 20)
        Me.MenuModèle.Text = "Modèle"
        '
        'TSMI_VoirLeModèle
        '
        Me.TSMI_VoirLeModèle.Image = My.Resources.Resources.Ico___Méca
        Me.TSMI_VoirLeModèle.Name = "TSMI_VoirLeModèle"
        Me.TSMI_VoirLeModèle.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_VoirLeModèle.Text = "Voir le Modèle"
        '
        'TSMI_EnregistrerLeModèle
        '
        Me.TSMI_EnregistrerLeModèle.Image = My.Resources.Resources.Enregistrer_05
        Me.TSMI_EnregistrerLeModèle.Name = "TSMI_EnregistrerLeModèle"
        Me.TSMI_EnregistrerLeModèle.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.TSMI_EnregistrerLeModèle.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_EnregistrerLeModèle.Text = "Enregistrer le Modèle"
        '
        'TSS_4_1
        '
        Me.TSS_4_1.Name = "TSS_4_1"
        Me.TSS_4_1.Size = New System.Drawing.Size(298, 6)
        '
        'TSMI_DistributYll
        '
        Me.TSMI_DistributYll.Image = My.Resources.Resources.Ico___Distrib
        Me.TSMI_DistributYll.Name = "TSMI_DistributYll"
        Me.TSMI_DistributYll.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_DistributYll.Text = "Distribution des Tâches"
        '
        'TSS_4_2
        '
        Me.TSS_4_2.Name = "TSS_4_2"
        Me.TSS_4_2.Size = New System.Drawing.Size(298, 6)
        '
        'TSMI_Planif_ModGénéral
        '
        Me.TSMI_Planif_ModGénéral.Image = CType(resources.GetObject("TSMI_Planif_ModGénéral.Image"), System.Drawing.Image)
        Me.TSMI_Planif_ModGénéral.Name = "TSMI_Planif_ModGénéral"
        Me.TSMI_Planif_ModGénéral.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_Planif_ModGénéral.Text = "Planification du personnel"
        '
        'TSS_4_3
        '
        Me.TSS_4_3.Name = "TSS_4_3"
        Me.TSS_4_3.Size = New System.Drawing.Size(298, 6)
        '
        'TSMI_Quotys
        '
        Me.TSMI_Quotys.Image = CType(resources.GetObject("TSMI_Quotys.Image"), System.Drawing.Image)
        Me.TSMI_Quotys.Name = "TSMI_Quotys"
        Me.TSMI_Quotys.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_Quotys.Text = "Quota de tâches"
        '
        'TSMI_CompetYll
        '
        Me.TSMI_CompetYll.Image = CType(resources.GetObject("TSMI_CompetYll.Image"), System.Drawing.Image)
        Me.TSMI_CompetYll.Name = "TSMI_CompetYll"
        Me.TSMI_CompetYll.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_CompetYll.Text = "Tableau des compétences"
        '
        'TSS_4_4
        '
        Me.TSS_4_4.Name = "TSS_4_4"
        Me.TSS_4_4.Size = New System.Drawing.Size(298, 6)
        '
        'TSMI_FaireUneCopieModèle
        '
        Me.TSMI_FaireUneCopieModèle.Image = CType(resources.GetObject("TSMI_FaireUneCopieModèle.Image"), System.Drawing.Image)
        Me.TSMI_FaireUneCopieModèle.Name = "TSMI_FaireUneCopieModèle"
        Me.TSMI_FaireUneCopieModèle.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_FaireUneCopieModèle.Text = "Faire une copie du Modèle"
        '
        'TSMI_ImporterUnModèle
        '
        Me.TSMI_ImporterUnModèle.Image = CType(resources.GetObject("TSMI_ImporterUnModèle.Image"), System.Drawing.Image)
        Me.TSMI_ImporterUnModèle.Name = "TSMI_ImporterUnModèle"
        Me.TSMI_ImporterUnModèle.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.TSMI_ImporterUnModèle.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_ImporterUnModèle.Text = "Importer depuis une copie"
        '
        'TSS_4_5
        '
        Me.TSS_4_5.Name = "TSS_4_5"
        Me.TSS_4_5.Size = New System.Drawing.Size(298, 6)
        '
        'TSMI_CapturCycle
        '
        Me.TSMI_CapturCycle.Image = CType(resources.GetObject("TSMI_CapturCycle.Image"), System.Drawing.Image)
        Me.TSMI_CapturCycle.Name = "TSMI_CapturCycle"
        Me.TSMI_CapturCycle.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_CapturCycle.Text = "Faire une capture d'écran"
        '
        'TSMI_CapturCycleSR
        '
        Me.TSMI_CapturCycleSR.Name = "TSMI_CapturCycleSR"
        Me.TSMI_CapturCycleSR.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_CapturCycleSR.Text = "Faire une capture d'écran [ sans réduction ]"
        '
        'TSMI_DosModCapt
        '
        Me.TSMI_DosModCapt.Image = My.Resources.Resources.Ico_CaptDoss
        Me.TSMI_DosModCapt.Name = "TSMI_DosModCapt"
        Me.TSMI_DosModCapt.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_DosModCapt.Text = "Ouvrir le dossier"
        '
        'TSS_4_6
        '
        Me.TSS_4_6.Name = "TSS_4_6"
        Me.TSS_4_6.Size = New System.Drawing.Size(298, 6)
        '
        'TSMI_ModVersExcel
        '
        Me.TSMI_ModVersExcel.Image = My.Resources.Resources.Excel_05
        Me.TSMI_ModVersExcel.Name = "TSMI_ModVersExcel"
        Me.TSMI_ModVersExcel.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_ModVersExcel.Text = "Convertir la sélection en tableau Excel"
        '
        'TSMI_DosModExcel
        '
        Me.TSMI_DosModExcel.Image = My.Resources.Resources.Ico_ExcelDoss
        Me.TSMI_DosModExcel.Name = "TSMI_DosModExcel"
        Me.TSMI_DosModExcel.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_DosModExcel.Text = "Ouvrir le dossier"
        '
        'TSMI_DimCyclExcell
        '
        Me.TSMI_DimCyclExcell.Image = CType(resources.GetObject("TSMI_DimCyclExcell.Image"), System.Drawing.Image)
        Me.TSMI_DimCyclExcell.Name = "TSMI_DimCyclExcell"
        Me.TSMI_DimCyclExcell.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_DimCyclExcell.Text = "Options du tableau Excel"
        '
        'TSMI_ModVersPDF
        '
        Me.TSMI_ModVersPDF.Image = My.Resources.Resources.PDF_14
        Me.TSMI_ModVersPDF.Name = "TSMI_ModVersPDF"
        Me.TSMI_ModVersPDF.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_ModVersPDF.Text = "Convertir la sélection en document PDF"
        '
        'TSMI_DosModPdf
        '
        Me.TSMI_DosModPdf.Image = My.Resources.Resources.Ico_PdfDossPdf
        Me.TSMI_DosModPdf.Name = "TSMI_DosModPdf"
        Me.TSMI_DosModPdf.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_DosModPdf.Text = "Ouvrir le dossier"
        '
        'TSMI_ToujourtouMod
        '
        Me.TSMI_ToujourtouMod.Checked = True
        Me.TSMI_ToujourtouMod.CheckOnClick = True
        Me.TSMI_ToujourtouMod.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_ToujourtouMod.Name = "TSMI_ToujourtouMod"
        Me.TSMI_ToujourtouMod.Size = New System.Drawing.Size(301, 22)
        Me.TSMI_ToujourtouMod.Text = "Toujours tout sélectionner"
        '
        'MenuPlanning
        '
        Me.MenuPlanning.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_VoirLePlann, Me.TSMI_EnregistrerLePlann, Me.TSS_3_1, Me.TSMI_DistributAll, Me.TSS_3_2, Me.TSMI_Planif_PlanGénéral, Me.TSS_3_3, Me.TSMI_Quotas, Me.TSMI_CompetAll, Me.TSS_3_4, Me.TSMI_ChangerDePériode, Me.TSMI_PeriodPréc, Me.TSMI_PeriodSuiv, Me.TSS_3_5, Me.TSMI_PlanFromModèle, Me.TSMI_ZonFromModèle, Me.TSMI_ZonFromTransMod, Me.TSS_3_6, Me.TSMI_FaireUneCopiePlann, Me.TSMI_ImporterUnPlann, Me.TSMI_ImportPartiel, Me.TSS_3_7, Me.TSMI_CapturPlann, Me.TSMI_CapturPlannSR, Me.TSMI_DosPlanCapt, Me.TSS_3_8, Me.TSMI_PlanVersExcel, Me.TSMI_DosPlanExcel, Me.TSMI_DimPlanExcell, Me.TSMI_PlanVersPDF, Me.TSMI_DosPlanPdf, Me.TSMI_ToujourTouPlan})
        Me.MenuPlanning.Name = "MenuPlanning"
        Me.MenuPlanning.Size = New System.Drawing.Size(66, 20)
        Me.MenuPlanning.Text = "Planning"
        '
        'TSMI_VoirLePlann
        '
        Me.TSMI_VoirLePlann.Image = My.Resources.Resources.Mécanisme_04
        Me.TSMI_VoirLePlann.Name = "TSMI_VoirLePlann"
        Me.TSMI_VoirLePlann.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_VoirLePlann.Text = "Voir le planning"
        '
        'TSMI_EnregistrerLePlann
        '
        Me.TSMI_EnregistrerLePlann.Image = My.Resources.Resources.Ico___Enregistrer
        Me.TSMI_EnregistrerLePlann.Name = "TSMI_EnregistrerLePlann"
        Me.TSMI_EnregistrerLePlann.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.TSMI_EnregistrerLePlann.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_EnregistrerLePlann.Text = "Enregistrer le planning"
        '
        'TSS_3_1
        '
        Me.TSS_3_1.Name = "TSS_3_1"
        Me.TSS_3_1.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_DistributAll
        '
        Me.TSMI_DistributAll.Image = My.Resources.Resources.Ico___Distrib
        Me.TSMI_DistributAll.Name = "TSMI_DistributAll"
        Me.TSMI_DistributAll.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_DistributAll.Text = "Distribution des Tâches"
        '
        'TSS_3_2
        '
        Me.TSS_3_2.Name = "TSS_3_2"
        Me.TSS_3_2.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_Planif_PlanGénéral
        '
        Me.TSMI_Planif_PlanGénéral.Image = My.Resources.Resources.Ico___Continuer
        Me.TSMI_Planif_PlanGénéral.Name = "TSMI_Planif_PlanGénéral"
        Me.TSMI_Planif_PlanGénéral.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_Planif_PlanGénéral.Text = "Planification du personnel"
        '
        'TSS_3_3
        '
        Me.TSS_3_3.Name = "TSS_3_3"
        Me.TSS_3_3.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_Quotas
        '
        Me.TSMI_Quotas.Image = CType(resources.GetObject("TSMI_Quotas.Image"), System.Drawing.Image)
        Me.TSMI_Quotas.Name = "TSMI_Quotas"
        Me.TSMI_Quotas.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_Quotas.Text = "Quota de tâches"
        '
        'TSMI_CompetAll
        '
        Me.TSMI_CompetAll.Image = CType(resources.GetObject("TSMI_CompetAll.Image"), System.Drawing.Image)
        Me.TSMI_CompetAll.Name = "TSMI_CompetAll"
        Me.TSMI_CompetAll.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_CompetAll.Text = "Tableau des compétences"
        '
        'TSS_3_4
        '
        Me.TSS_3_4.Name = "TSS_3_4"
        Me.TSS_3_4.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_ChangerDePériode
        '
        Me.TSMI_ChangerDePériode.Image = CType(resources.GetObject("TSMI_ChangerDePériode.Image"), System.Drawing.Image)
        Me.TSMI_ChangerDePériode.Name = "TSMI_ChangerDePériode"
        Me.TSMI_ChangerDePériode.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_ChangerDePériode.Text = "Changer de période"
        '
        'TSMI_PeriodPréc
        '
        Me.TSMI_PeriodPréc.Image = CType(resources.GetObject("TSMI_PeriodPréc.Image"), System.Drawing.Image)
        Me.TSMI_PeriodPréc.Name = "TSMI_PeriodPréc"
        Me.TSMI_PeriodPréc.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.TSMI_PeriodPréc.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_PeriodPréc.Text = "Précédent"
        '
        'TSMI_PeriodSuiv
        '
        Me.TSMI_PeriodSuiv.Image = CType(resources.GetObject("TSMI_PeriodSuiv.Image"), System.Drawing.Image)
        Me.TSMI_PeriodSuiv.Name = "TSMI_PeriodSuiv"
        Me.TSMI_PeriodSuiv.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.TSMI_PeriodSuiv.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_PeriodSuiv.Text = "Suivant"
        '
        'TSS_3_5
        '
        Me.TSS_3_5.Name = "TSS_3_5"
        Me.TSS_3_5.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_PlanFromModèle
        '
        Me.TSMI_PlanFromModèle.Image = CType(resources.GetObject("TSMI_PlanFromModèle.Image"), System.Drawing.Image)
        Me.TSMI_PlanFromModèle.Name = "TSMI_PlanFromModèle"
        Me.TSMI_PlanFromModèle.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_PlanFromModèle.Text = "Importer  le Modèle."
        '
        'TSMI_ZonFromModèle
        '
        Me.TSMI_ZonFromModèle.Image = CType(resources.GetObject("TSMI_ZonFromModèle.Image"), System.Drawing.Image)
        Me.TSMI_ZonFromModèle.Name = "TSMI_ZonFromModèle"
        Me.TSMI_ZonFromModèle.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_ZonFromModèle.Text = "Importer le Modèle sur la zone sélectionnée"
        '
        'TSMI_ZonFromTransMod
        '
        Me.TSMI_ZonFromTransMod.Image = CType(resources.GetObject("TSMI_ZonFromTransMod.Image"), System.Drawing.Image)
        Me.TSMI_ZonFromTransMod.Name = "TSMI_ZonFromTransMod"
        Me.TSMI_ZonFromTransMod.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_ZonFromTransMod.Text = "Translater le Modèle sur la zone sélectionnée"
        '
        'TSS_3_6
        '
        Me.TSS_3_6.Name = "TSS_3_6"
        Me.TSS_3_6.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_FaireUneCopiePlann
        '
        Me.TSMI_FaireUneCopiePlann.Image = CType(resources.GetObject("TSMI_FaireUneCopiePlann.Image"), System.Drawing.Image)
        Me.TSMI_FaireUneCopiePlann.Name = "TSMI_FaireUneCopiePlann"
        Me.TSMI_FaireUneCopiePlann.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_FaireUneCopiePlann.Text = "Faire une copie du planning"
        '
        'TSMI_ImporterUnPlann
        '
        Me.TSMI_ImporterUnPlann.Image = CType(resources.GetObject("TSMI_ImporterUnPlann.Image"), System.Drawing.Image)
        Me.TSMI_ImporterUnPlann.Name = "TSMI_ImporterUnPlann"
        Me.TSMI_ImporterUnPlann.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.TSMI_ImporterUnPlann.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_ImporterUnPlann.Text = "Importer depuis une copie"
        '
        'TSMI_ImportPartiel
        '
        Me.TSMI_ImportPartiel.Image = CType(resources.GetObject("TSMI_ImportPartiel.Image"), System.Drawing.Image)
        Me.TSMI_ImportPartiel.Name = "TSMI_ImportPartiel"
        Me.TSMI_ImportPartiel.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_ImportPartiel.Text = "Importer sur la zone selectionnée"
        '
        'TSS_3_7
        '
        Me.TSS_3_7.Name = "TSS_3_7"
        Me.TSS_3_7.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_CapturPlann
        '
        Me.TSMI_CapturPlann.Image = CType(resources.GetObject("TSMI_CapturPlann.Image"), System.Drawing.Image)
        Me.TSMI_CapturPlann.Name = "TSMI_CapturPlann"
        Me.TSMI_CapturPlann.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_CapturPlann.Text = "Faire une capture d'écran"
        '
        'TSMI_CapturPlannSR
        '
        Me.TSMI_CapturPlannSR.Name = "TSMI_CapturPlannSR"
        Me.TSMI_CapturPlannSR.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_CapturPlannSR.Text = "Faire une capture d'écran [ sans réduction ]"
        '
        'TSMI_DosPlanCapt
        '
        Me.TSMI_DosPlanCapt.Image = My.Resources.Resources.Ico_CaptDoss
        Me.TSMI_DosPlanCapt.Name = "TSMI_DosPlanCapt"
        Me.TSMI_DosPlanCapt.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_DosPlanCapt.Text = "Ouvrir le dossier"
        '
        'TSS_3_8
        '
        Me.TSS_3_8.Name = "TSS_3_8"
        Me.TSS_3_8.Size = New System.Drawing.Size(304, 6)
        '
        'TSMI_PlanVersExcel
        '
        Me.TSMI_PlanVersExcel.Image = My.Resources.Resources.Excel_05
        Me.TSMI_PlanVersExcel.Name = "TSMI_PlanVersExcel"
        Me.TSMI_PlanVersExcel.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_PlanVersExcel.Text = "Convertir la sélection en tableau Excel"
        '
        'TSMI_DosPlanExcel
        '
        Me.TSMI_DosPlanExcel.Image = My.Resources.Resources.Ico_ExcelDoss
        Me.TSMI_DosPlanExcel.Name = "TSMI_DosPlanExcel"
        Me.TSMI_DosPlanExcel.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_DosPlanExcel.Text = "Ouvrir le dossier"
        '
        'TSMI_DimPlanExcell
        '
        Me.TSMI_DimPlanExcell.Image = CType(resources.GetObject("TSMI_DimPlanExcell.Image"), System.Drawing.Image)
        Me.TSMI_DimPlanExcell.Name = "TSMI_DimPlanExcell"
        Me.TSMI_DimPlanExcell.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_DimPlanExcell.Text = "Options du tableau Excel"
        '
        'TSMI_PlanVersPDF
        '
        Me.TSMI_PlanVersPDF.Image = My.Resources.Resources.PDF_14
        Me.TSMI_PlanVersPDF.Name = "TSMI_PlanVersPDF"
        Me.TSMI_PlanVersPDF.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_PlanVersPDF.Text = "Convertir la sélection en document PDF"
        '
        'TSMI_DosPlanPdf
        '
        Me.TSMI_DosPlanPdf.Image = My.Resources.Resources.Ico_PdfDossPdf
        Me.TSMI_DosPlanPdf.Name = "TSMI_DosPlanPdf"
        Me.TSMI_DosPlanPdf.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_DosPlanPdf.Text = "Ouvrir le dossier"
        '
        'TSMI_ToujourTouPlan
        '
        Me.TSMI_ToujourTouPlan.Checked = True
        Me.TSMI_ToujourTouPlan.CheckOnClick = True
        Me.TSMI_ToujourTouPlan.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_ToujourTouPlan.Name = "TSMI_ToujourTouPlan"
        Me.TSMI_ToujourTouPlan.Size = New System.Drawing.Size(307, 22)
        Me.TSMI_ToujourTouPlan.Text = "Toujours tout sélectionner"
        '
        'MenuAide
        '
        Me.MenuAide.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_About, Me.TSMI_MAJ, Me.TSMI_Aide, Me.TSS_0_1, Me.TSMI_EtatEnreg, Me.TSMI_Licence, Me.ToolStripSeparator4, Me.TSMI_Erreur, Me.TSMI_Assist})
        Me.MenuAide.Name = "MenuAide"
        Me.MenuAide.Size = New System.Drawing.Size(24, 20)
        Me.MenuAide.Text = "?"
        '
        'TSMI_About
        '
        Me.TSMI_About.Image = CType(resources.GetObject("TSMI_About.Image"), System.Drawing.Image)
        Me.TSMI_About.Name = "TSMI_About"
        Me.TSMI_About.Size = New System.Drawing.Size(207, 22)
        Me.TSMI_About.Text = "À pr&opos de..."
        '
        'TSMI_MAJ
        '
        Me.TSMI_MAJ.Image = CType(resources.GetObject("TSMI_MAJ.Image"), System.Drawing.Image)
        Me.TSMI_MAJ.Name = "TSMI_MAJ"
        Me.TSMI_MAJ.Size = New System.Drawing.Size(207, 22)
        Me.TSMI_MAJ.Text = "Vérifier la mise à jour"
        '
        'TSMI_Aide
        '
        Me.TSMI_Aide.Image = CType(resources.GetObject("TSMI_Aide.Image"), System.Drawing.Image)
        Me.TSMI_Aide.Name = "TSMI_Aide"
        Me.TSMI_Aide.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.TSMI_Aide.Size = New System.Drawing.Size(207, 22)
        Me.TSMI_Aide.Text = "Aide"
        '
        'TSS_0_1
        '
        Me.TSS_0_1.Name = "TSS_0_1"
        Me.TSS_0_1.Size = New System.Drawing.Size(204, 6)
        '
        'TSMI_EtatEnreg
        '
        Me.TSMI_EtatEnreg.ForeColor = System.Drawing.Color.DimGray
        Me.TSMI_EtatEnreg.Image = CType(resources.GetObject("TSMI_EtatEnreg.Image"), System.Drawing.Image)
        Me.TSMI_EtatEnreg.Name = "TSMI_EtatEnreg"
        Me.TSMI_EtatEnreg.Size = New System.Drawing.Size(207, 22)
        Me.TSMI_EtatEnreg.Text = "Utilisateur non enregistré"
        '
        'TSMI_Licence
        '
        Me.TSMI_Licence.Image = CType(resources.GetObject("TSMI_Licence.Image"), System.Drawing.Image)
        Me.TSMI_Licence.Name = "TSMI_Licence"
        Me.TSMI_Licence.Size = New System.Drawing.Size(207, 22)
        Me.TSMI_Licence.Text = "Enregistrement"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(204, 6)
        '
        'TSMI_Erreur
        '
        Me.TSMI_Erreur.Image = CType(resources.GetObject("TSMI_Erreur.Image"), System.Drawing.Image)
        Me.TSMI_Erreur.Name = "TSMI_Erreur"
        Me.TSMI_Erreur.Size = New System.Drawing.Size(207, 22)
        Me.TSMI_Erreur.Text = "Signaler un problème"
        '
        'TSMI_Assist
        '
        Me.TSMI_Assist.Image = CType(resources.GetObject("TSMI_Assist.Image"), System.Drawing.Image)
        Me.TSMI_Assist.Name = "TSMI_Assist"
        Me.TSMI_Assist.Size = New System.Drawing.Size(207, 22)
        Me.TSMI_Assist.Text = "Demander de l'assistance"
        '
        'MenuAIN
        '
        Me.MenuAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSession, Me.MenuFenêtres, Me.MenuPlanning, Me.MenuModèle, Me.MenuModifier, Me.MenuBilan, Me.MenuAffichage, Me.MenuOptions, Me.MenuInitialisations, Me.MenuAide})
        Me.MenuAIN.Location = New System.Drawing.Point(0, 0)
        Me.MenuAIN.MdiWindowListItem = Me.MenuSession
        Me.MenuAIN.Name = "MenuAIN"
        Me.MenuAIN.Size = New System.Drawing.Size(781, 24)
        Me.MenuAIN.TabIndex = 5
        Me.MenuAIN.Text = "Menu"
        '
        'MenuModifier
        '
        Me.MenuModifier.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_CopierZone, Me.TSMI_CouperZone, Me.TSMI_SaufBloqued, Me.TSMI_SaufForced, Me.TSMI_SaufExternes, Me.ToolStripSeparator18, Me.TSMI_CollerZone, Me.TSMI_EchangerZone, Me.TSMI_BloquedCompris, Me.TSMI_ForcedCompris, Me.TSMI_ExternesCompris, Me.ToolStripSeparator1, Me.TSMI_EffacerZoneselect, Me.ToolStripSeparator2, Me.TSMI_PermutLin})
        Me.MenuModifier.Name = "MenuModifier"
        Me.MenuModifier.Size = New System.Drawing.Size(64, 20)
        Me.MenuModifier.Text = "Modifier"
        '
        'TSMI_CopierZone
        '
        Me.TSMI_CopierZone.Image = CType(resources.GetObject("TSMI_CopierZone.Image"), System.Drawing.Image)
        Me.TSMI_CopierZone.Name = "TSMI_CopierZone"
        Me.TSMI_CopierZone.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_CopierZone.Text = "Copier"
        '
        'TSMI_CouperZone
        '
        Me.TSMI_CouperZone.Image = CType(resources.GetObject("TSMI_CouperZone.Image"), System.Drawing.Image)
        Me.TSMI_CouperZone.Name = "TSMI_CouperZone"
        Me.TSMI_CouperZone.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_CouperZone.Text = "Couper"
        '
        'TSMI_SaufBloqued
        '
        Me.TSMI_SaufBloqued.Checked = True
        Me.TSMI_SaufBloqued.CheckOnClick = True
        Me.TSMI_SaufBloqued.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_SaufBloqued.Name = "TSMI_SaufBloqued"
        Me.TSMI_SaufBloqued.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_SaufBloqued.Text = "Sauf les cellules bloquées"
        '
        'TSMI_SaufForced
        '
        Me.TSMI_SaufForced.Checked = True
        Me.TSMI_SaufForced.CheckOnClick = True
        Me.TSMI_SaufForced.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_SaufForced.Name = "TSMI_SaufForced"
        Me.TSMI_SaufForced.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_SaufForced.Text = "Sauf les cellules forcées"
        '
        'TSMI_SaufExternes
        '
        Me.TSMI_SaufExternes.Checked = True
        Me.TSMI_SaufExternes.CheckOnClick = True
        Me.TSMI_SaufExternes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_SaufExternes.Name = "TSMI_SaufExternes"
        Me.TSMI_SaufExternes.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_SaufExternes.Text = "Sauf les cellules externes"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(271, 6)
        '
        'TSMI_CollerZone
        '
        Me.TSMI_CollerZone.Image = CType(resources.GetObject("TSMI_CollerZone.Image"), System.Drawing.Image)
        Me.TSMI_CollerZone.Name = "TSMI_CollerZone"
        Me.TSMI_CollerZone.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_CollerZone.Text = "Coller"
        '
        'TSMI_EchangerZone
        '
        Me.TSMI_EchangerZone.Image = My.Resources.Resources.Echanger
        Me.TSMI_EchangerZone.Name = "TSMI_EchangerZone"
        Me.TSMI_EchangerZone.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_EchangerZone.Text = "Echanger"
        '
        'TSMI_BloquedCompris
        '
        Me.TSMI_BloquedCompris.Checked = True
        Me.TSMI_BloquedCompris.CheckOnClick = True
        Me.TSMI_BloquedCompris.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_BloquedCompris.Name = "TSMI_BloquedCompris"
        Me.TSMI_BloquedCompris.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_BloquedCompris.Text = "Remplacer les cellules bloquées"
        '
        'TSMI_ForcedCompris
        '
        Me.TSMI_ForcedCompris.Checked = True
        Me.TSMI_ForcedCompris.CheckOnClick = True
        Me.TSMI_ForcedCompris.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_ForcedCompris.Name = "TSMI_ForcedCompris"
        Me.TSMI_ForcedCompris.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_ForcedCompris.Text = "Remplacer les cellules forcées"
        '
        'TSMI_ExternesCompris
        '
        Me.TSMI_ExternesCompris.Checked = True
        Me.TSMI_ExternesCompris.CheckOnClick = True
        Me.TSMI_ExternesCompris.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_ExternesCompris.Name = "TSMI_ExternesCompris"
        Me.TSMI_ExternesCompris.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_ExternesCompris.Text = "Remplacer les cellules externes"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(271, 6)
        '
        'TSMI_EffacerZoneselect
        '
        Me.TSMI_EffacerZoneselect.Image = CType(resources.GetObject("TSMI_EffacerZoneselect.Image"), System.Drawing.Image)
        Me.TSMI_EffacerZoneselect.Name = "TSMI_EffacerZoneselect"
        Me.TSMI_EffacerZoneselect.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_EffacerZoneselect.Text = "Effacer la zone sélectionnée"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(271, 6)
        '
        'TSMI_PermutLin
        '
        Me.TSMI_PermutLin.Image = My.Resources.Resources.Ico___Permuter
        Me.TSMI_PermutLin.Name = "TSMI_PermutLin"
        Me.TSMI_PermutLin.Size = New System.Drawing.Size(274, 22)
        Me.TSMI_PermutLin.Text = "Permuter les tâches entre deux agents"
        '
        'MenuBilan
        '
        Me.MenuBilan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_SynthèCyc, Me.TSMI_SynthèZon, Me.ToolStripSeparator28, Me.TSMI_Répartion, Me.TSMI_MaxAtteint, Me.TSMI_Consec, Me.TSMI_Division, Me.TSMI_Partage})
        Me.MenuBilan.Name = "MenuBilan"
        Me.MenuBilan.Size = New System.Drawing.Size(45, 20)
        Me.MenuBilan.Text = "Bilan"
        '
        'TSMI_SynthèCyc
        '
        Me.TSMI_SynthèCyc.Image = CType(resources.GetObject("TSMI_SynthèCyc.Image"), System.Drawing.Image)
        Me.TSMI_SynthèCyc.Name = "TSMI_SynthèCyc"
        Me.TSMI_SynthèCyc.Size = New System.Drawing.Size(340, 22)
        Me.TSMI_SynthèCyc.Text = "Synthèse sur le cycle"
        '
        'TSMI_SynthèZon
        '
        Me.TSMI_SynthèZon.Image = CType(resources.GetObject("TSMI_SynthèZon.Image"), System.Drawing.Image)
        Me.TSMI_SynthèZon.Name = "TSMI_SynthèZon"
        Me.TSMI_SynthèZon.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.TSMI_SynthèZon.Size = New System.Drawing.Size(340, 22)
        Me.TSMI_SynthèZon.Text = "Synthèse sur la sélection"
        '
        'ToolStripSeparator28
        '
        Me.ToolStripSeparator28.Name = "ToolStripSeparator28"
        Me.ToolStripSeparator28.Size = New System.Drawing.Size(337, 6)
        '
        'TSMI_Répartion
        '
        Me.TSMI_Répartion.Checked = True
        Me.TSMI_Répartion.CheckOnClick = True
        Me.TSMI_Répartion.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_Répartion.Name = "TSMI_Répartion"
        Me.TSMI_Répartion.Size = New System.Drawing.Size(340, 22)
        Me.TSMI_Répartion.Text = "Répartition des taches"
        '
        'TSMI_MaxAtteint
        '
        Me.TSMI_MaxAtteint.Checked = True
        Me.TSMI_MaxAtteint.CheckOnClick = True
        Me.TSMI_MaxAtteint.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_MaxAtteint.Name = "TSMI_MaxAtteint"
        Me.TSMI_MaxAtteint.Size = New System.Drawing.Size(340, 22)
        Me.TSMI_MaxAtteint.Text = "Durée maximale de travail hebdomadaire"
        '
        'TSMI_Consec
        '
        Me.TSMI_Consec.Checked = True
        Me.TSMI_Consec.CheckOnClick = True
        Me.TSMI_Consec.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_Consec.Name = "TSMI_Consec"
        Me.TSMI_Consec.Size = New System.Drawing.Size(340, 22)
        Me.TSMI_Consec.Text = "Maximum d'heures travaillées en jours consécutifs"
        '
        'TSMI_Division
        '
        Me.TSMI_Division.Checked = True
        Me.TSMI_Division.CheckOnClick = True
        Me.TSMI_Division.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_Division.Name = "TSMI_Division"
        Me.TSMI_Division.Size = New System.Drawing.Size(340, 22)
        Me.TSMI_Division.Text = "Division du  travail"
        '
        'TSMI_Partage
        '
        Me.TSMI_Partage.Checked = True
        Me.TSMI_Partage.CheckOnClick = True
        Me.TSMI_Partage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_Partage.Name = "TSMI_Partage"
        Me.TSMI_Partage.Size = New System.Drawing.Size(340, 22)
        Me.TSMI_Partage.Text = "Partage des tâches"
        '
        'MenuAffichage
        '
        Me.MenuAffichage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_TailleModule, Me.TSMI_TailleCellule, Me.TSMI_Effet3D, Me.TSMI_ColorBttn, Me.TSMI_Thème, Me.TSS_7_1, Me.TSMI_PagePréc, Me.TSMI_PageSuiv, Me.TSS_7_2, Me.TSMI_TaillePage, Me.TSMI_SautDePage, Me.TSS_7_3, Me.TSMI_FormRéduct, Me.TSMI_Report, Me.ToolStripSeparator3, Me.TSMI_ReperAxes, Me.TSMI_CoulAxes})
        Me.MenuAffichage.Name = "MenuAffichage"
        Me.MenuAffichage.Size = New System.Drawing.Size(73, 20)
        Me.MenuAffichage.Text = " Affichage"
        '
        'TSMI_TailleModule
        '
        Me.TSMI_TailleModule.Image = CType(resources.GetObject("TSMI_TailleModule.Image"), System.Drawing.Image)
        Me.TSMI_TailleModule.Name = "TSMI_TailleModule"
        Me.TSMI_TailleModule.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_TailleModule.Text = "Dimension des modules"
        '
        'TSMI_TailleCellule
        '
        Me.TSMI_TailleCellule.Image = CType(resources.GetObject("TSMI_TailleCellule.Image"), System.Drawing.Image)
        Me.TSMI_TailleCellule.Name = "TSMI_TailleCellule"
        Me.TSMI_TailleCellule.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_TailleCellule.Text = "Dimension des cellules"
        '
        'TSMI_Effet3D
        '
        Me.TSMI_Effet3D.Image = CType(resources.GetObject("TSMI_Effet3D.Image"), System.Drawing.Image)
        Me.TSMI_Effet3D.Name = "TSMI_Effet3D"
        Me.TSMI_Effet3D.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_Effet3D.Text = "Style visuel"
        '
        'TSMI_ColorBttn
        '
        Me.TSMI_ColorBttn.Checked = True
        Me.TSMI_ColorBttn.CheckOnClick = True
        Me.TSMI_ColorBttn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_ColorBttn.Name = "TSMI_ColorBttn"
        Me.TSMI_ColorBttn.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_ColorBttn.Text = "Voir la couleur des tâches"
        '
        'TSMI_Thème
        '
        Me.TSMI_Thème.Image = CType(resources.GetObject("TSMI_Thème.Image"), System.Drawing.Image)
        Me.TSMI_Thème.Name = "TSMI_Thème"
        Me.TSMI_Thème.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_Thème.Text = "Thème de l'interface"
        '
        'TSS_7_1
        '
        Me.TSS_7_1.Name = "TSS_7_1"
        Me.TSS_7_1.Size = New System.Drawing.Size(244, 6)
        '
        'TSMI_PagePréc
        '
        Me.TSMI_PagePréc.Image = CType(resources.GetObject("TSMI_PagePréc.Image"), System.Drawing.Image)
        Me.TSMI_PagePréc.Name = "TSMI_PagePréc"
        Me.TSMI_PagePréc.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.Left), System.Windows.Forms.Keys)
        Me.TSMI_PagePréc.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_PagePréc.Text = "Page précédente"
        '
        'TSMI_PageSuiv
        '
        Me.TSMI_PageSuiv.Image = CType(resources.GetObject("TSMI_PageSuiv.Image"), System.Drawing.Image)
        Me.TSMI_PageSuiv.Name = "TSMI_PageSuiv"
        Me.TSMI_PageSuiv.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) Or System.Windows.Forms.Keys.Right), System.Windows.Forms.Keys)
        Me.TSMI_PageSuiv.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_PageSuiv.Text = "Page suivante"
        '
        'TSS_7_2
        '
        Me.TSS_7_2.Name = "TSS_7_2"
        Me.TSS_7_2.Size = New System.Drawing.Size(244, 6)
        '
        'TSMI_TaillePage
        '
        Me.TSMI_TaillePage.Image = CType(resources.GetObject("TSMI_TaillePage.Image"), System.Drawing.Image)
        Me.TSMI_TaillePage.Name = "TSMI_TaillePage"
        Me.TSMI_TaillePage.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_TaillePage.Text = "Largeur du Champ visuel"
        '
        'TSMI_SautDePage
        '
        Me.TSMI_SautDePage.Image = CType(resources.GetObject("TSMI_SautDePage.Image"), System.Drawing.Image)
        Me.TSMI_SautDePage.Name = "TSMI_SautDePage"
        Me.TSMI_SautDePage.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_SautDePage.Text = "Longueur du saut de page"
        '
        'TSS_7_3
        '
        Me.TSS_7_3.Name = "TSS_7_3"
        Me.TSS_7_3.Size = New System.Drawing.Size(244, 6)
        '
        'TSMI_FormRéduct
        '
        Me.TSMI_FormRéduct.CheckOnClick = True
        Me.TSMI_FormRéduct.Name = "TSMI_FormRéduct"
        Me.TSMI_FormRéduct.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_FormRéduct.Text = "Affichage réduit"
        '
        'TSMI_Report
        '
        Me.TSMI_Report.Checked = True
        Me.TSMI_Report.CheckOnClick = True
        Me.TSMI_Report.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_Report.Name = "TSMI_Report"
        Me.TSMI_Report.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.TSMI_Report.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_Report.Text = "Voir les heures reportées"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(244, 6)
        '
        'TSMI_ReperAxes
        '
        Me.TSMI_ReperAxes.Checked = True
        Me.TSMI_ReperAxes.CheckOnClick = True
        Me.TSMI_ReperAxes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_ReperAxes.Name = "TSMI_ReperAxes"
        Me.TSMI_ReperAxes.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_ReperAxes.Text = "Axes de repérages"
        '
        'TSMI_CoulAxes
        '
        Me.TSMI_CoulAxes.Name = "TSMI_CoulAxes"
        Me.TSMI_CoulAxes.Size = New System.Drawing.Size(247, 22)
        Me.TSMI_CoulAxes.Text = "Couleur des axes"
        '
        'MenuOptions
        '
        Me.MenuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_Langage, Me.TSS_8_1, Me.TSMI_FenContrôl, Me.TSMI_MessAttente, Me.TSMI_InfoBulles, Me.TSS_8_2, Me.TSMI_GestionDepend, Me.TSS_8_3, Me.TSMI_CoulControl, Me.TSS_8_4, Me.TSMI_CrenEnCom})
        Me.MenuOptions.Name = "MenuOptions"
        Me.MenuOptions.Size = New System.Drawing.Size(61, 20)
        Me.MenuOptions.Text = "Options"
        '
        'TSMI_Langage
        '
        Me.TSMI_Langage.Image = CType(resources.GetObject("TSMI_Langage.Image"), System.Drawing.Image)
        Me.TSMI_Langage.Name = "TSMI_Langage"
        Me.TSMI_Langage.Size = New System.Drawing.Size(248, 22)
        Me.TSMI_Langage.Text = "Langue"
        '
        'TSS_8_1
        '
        Me.TSS_8_1.Name = "TSS_8_1"
        Me.TSS_8_1.Size = New System.Drawing.Size(245, 6)
        '
        'TSMI_FenContrôl
        '
        Me.TSMI_FenContrôl.Checked = True
        Me.TSMI_FenContrôl.CheckOnClick = True
        Me.TSMI_FenContrôl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_FenContrôl.Name = "TSMI_FenContrôl"
        Me.TSMI_FenContrôl.Size = New System.Drawing.Size(248, 22)
        Me.TSMI_FenContrôl.Text = "Contrôle des cellules"
        '
        'TSMI_MessAttente
        '
        Me.TSMI_MessAttente.Checked = True
        Me.TSMI_MessAttente.CheckOnClick = True
        Me.TSMI_MessAttente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_MessAttente.Name = "TSMI_MessAttente"
        Me.TSMI_MessAttente.Size = New System.Drawing.Size(248, 22)
        Me.TSMI_MessAttente.Text = "Messages d'attente"
        '
        'TSMI_InfoBulles
        '
        Me.TSMI_InfoBulles.Checked = True
        Me.TSMI_InfoBulles.CheckOnClick = True
        Me.TSMI_InfoBulles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_InfoBulles.Name = "TSMI_InfoBulles"
        Me.TSMI_InfoBulles.Size = New System.Drawing.Size(248, 22)
        Me.TSMI_InfoBulles.Text = "Info bulles"
        '
        'TSS_8_2
        '
        Me.TSS_8_2.Name = "TSS_8_2"
        Me.TSS_8_2.Size = New System.Drawing.Size(245, 6)
        '
        'TSMI_GestionDepend
        '
        Me.TSMI_GestionDepend.Checked = True
        Me.TSMI_GestionDepend.CheckOnClick = True
        Me.TSMI_GestionDepend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_GestionDepend.Name = "TSMI_GestionDepend"
        Me.TSMI_GestionDepend.Size = New System.Drawing.Size(248, 22)
        Me.TSMI_GestionDepend.Text = "Gestion des dépendances"
        '
        'TSS_8_3
        '
        Me.TSS_8_3.Name = "TSS_8_3"
        Me.TSS_8_3.Size = New System.Drawing.Size(245, 6)
        '
        'TSMI_CoulControl
        '
        Me.TSMI_CoulControl.Image = My.Resources.Resources.CarréCoul
        Me.TSMI_CoulControl.Name = "TSMI_CoulControl"
        Me.TSMI_CoulControl.Size = New System.Drawing.Size(248, 22)
        Me.TSMI_CoulControl.Text = "Couleurs du contrôle des cellules"
        '
        'TSS_8_4
        '
        Me.TSS_8_4.Name = "TSS_8_4"
        Me.TSS_8_4.Size = New System.Drawing.Size(245, 6)
        '
        'TSMI_CrenEnCom
        '
        Me.TSMI_CrenEnCom.Checked = True
        Me.TSMI_CrenEnCom.CheckOnClick = True
        Me.TSMI_CrenEnCom.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_CrenEnCom.Name = "TSMI_CrenEnCom"
        Me.TSMI_CrenEnCom.Size = New System.Drawing.Size(248, 22)
        Me.TSMI_CrenEnCom.Text = "Autoriser le partage de créneaux"
        '
        'MenuInitialisations
        '
        Me.MenuInitialisations.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_ObjHebdo, Me.TSMI_HrDeNuit, Me.TSMI_DefduWE, Me.TSMI_TravailDuWE, Me.TSMI_AmplitudHor, Me.TSMI_HrHebdo, Me.TSS_9_2, Me.TSMI_LongDuCycle, Me.TSMI_ObjMens, Me.TSMI_CalendrierOTT, Me.TSMI_Archives, Me.TSS_9_3, Me.TSMI_TypeCyclique, Me.TSS_9_4, Me.TSMI_CodAdmin, Me.TSMI_ModeUtil, Me.TSS_9_5, Me.TSMI_RépDuBackUp, Me.TSMI_Rescue, Me.TSS_9_6, Me.TSMI_FreeMem, Me.TSMI_MaxDeComb})
        Me.MenuInitialisations.Name = "MenuInitialisations"
        Me.MenuInitialisations.Size = New System.Drawing.Size(88, 20)
        Me.MenuInitialisations.Text = "Initialisations"
        '
        'TSMI_ObjHebdo
        '
        Me.TSMI_ObjHebdo.Image = CType(resources.GetObject("TSMI_ObjHebdo.Image"), System.Drawing.Image)
        Me.TSMI_ObjHebdo.Name = "TSMI_ObjHebdo"
        Me.TSMI_ObjHebdo.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_ObjHebdo.Text = "Objectif pour l'ensemble du personnel"
        '
        'TSMI_HrDeNuit
        '
        Me.TSMI_HrDeNuit.Image = CType(resources.GetObject("TSMI_HrDeNuit.Image"), System.Drawing.Image)
        Me.TSMI_HrDeNuit.Name = "TSMI_HrDeNuit"
        Me.TSMI_HrDeNuit.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_HrDeNuit.Text = "Heures de nuit"
        '
        'TSMI_DefduWE
        '
        Me.TSMI_DefduWE.Image = CType(resources.GetObject("TSMI_DefduWE.Image"), System.Drawing.Image)
        Me.TSMI_DefduWE.Name = "TSMI_DefduWE"
        Me.TSMI_DefduWE.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_DefduWE.Text = "Définition du Week-End"
        '
        'TSMI_TravailDuWE
        '
        Me.TSMI_TravailDuWE.Image = CType(resources.GetObject("TSMI_TravailDuWE.Image"), System.Drawing.Image)
        Me.TSMI_TravailDuWE.Name = "TSMI_TravailDuWE"
        Me.TSMI_TravailDuWE.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_TravailDuWE.Text = "Travail le Week-End"
        '
        'TSMI_AmplitudHor
        '
        Me.TSMI_AmplitudHor.Image = CType(resources.GetObject("TSMI_AmplitudHor.Image"), System.Drawing.Image)
        Me.TSMI_AmplitudHor.Name = "TSMI_AmplitudHor"
        Me.TSMI_AmplitudHor.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_AmplitudHor.Text = "Amplitude horaire journalière"
        '
        'TSMI_HrHebdo
        '
        Me.TSMI_HrHebdo.Image = CType(resources.GetObject("TSMI_HrHebdo.Image"), System.Drawing.Image)
        Me.TSMI_HrHebdo.Name = "TSMI_HrHebdo"
        Me.TSMI_HrHebdo.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_HrHebdo.Text = "Durée maximale de travail habdomadaire"
        '
        'TSS_9_2
        '
        Me.TSS_9_2.Name = "TSS_9_2"
        Me.TSS_9_2.Size = New System.Drawing.Size(288, 6)
        '
        'TSMI_LongDuCycle
        '
        Me.TSMI_LongDuCycle.ForeColor = System.Drawing.Color.Red
        Me.TSMI_LongDuCycle.Image = CType(resources.GetObject("TSMI_LongDuCycle.Image"), System.Drawing.Image)
        Me.TSMI_LongDuCycle.Name = "TSMI_LongDuCycle"
        Me.TSMI_LongDuCycle.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_LongDuCycle.Text = "Organisation du Temps de Travail"
        '
        'TSMI_ObjMens
        '
        Me.TSMI_ObjMens.Image = CType(resources.GetObject("TSMI_ObjMens.Image"), System.Drawing.Image)
        Me.TSMI_ObjMens.Name = "TSMI_ObjMens"
        Me.TSMI_ObjMens.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_ObjMens.Text = "Objectif pour l'ensemble du personnel"
        '
        'TSMI_CalendrierOTT
        '
        Me.TSMI_CalendrierOTT.Image = My.Resources.Resources.Ico___Jour_Ott
        Me.TSMI_CalendrierOTT.Name = "TSMI_CalendrierOTT"
        Me.TSMI_CalendrierOTT.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_CalendrierOTT.Text = "Calendrier OTT"
        '
        'TSMI_Archives
        '
        Me.TSMI_Archives.Image = CType(resources.GetObject("TSMI_Archives.Image"), System.Drawing.Image)
        Me.TSMI_Archives.Name = "TSMI_Archives"
        Me.TSMI_Archives.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_Archives.Text = "Chargement des données"
        '
        'TSS_9_3
        '
        Me.TSS_9_3.Name = "TSS_9_3"
        Me.TSS_9_3.Size = New System.Drawing.Size(288, 6)
        '
        'TSMI_TypeCyclique
        '
        Me.TSMI_TypeCyclique.CheckOnClick = True
        Me.TSMI_TypeCyclique.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSMI_TypeCyclique.ForeColor = System.Drawing.Color.Black
        Me.TSMI_TypeCyclique.Name = "TSMI_TypeCyclique"
        Me.TSMI_TypeCyclique.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_TypeCyclique.Text = "Modèle de type cyclique"
        '
        'TSS_9_4
        '
        Me.TSS_9_4.Name = "TSS_9_4"
        Me.TSS_9_4.Size = New System.Drawing.Size(288, 6)
        '
        'TSMI_CodAdmin
        '
        Me.TSMI_CodAdmin.Image = CType(resources.GetObject("TSMI_CodAdmin.Image"), System.Drawing.Image)
        Me.TSMI_CodAdmin.Name = "TSMI_CodAdmin"
        Me.TSMI_CodAdmin.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_CodAdmin.Text = "Code administrateur"
        '
        'TSMI_ModeUtil
        '
        Me.TSMI_ModeUtil.Image = CType(resources.GetObject("TSMI_ModeUtil.Image"), System.Drawing.Image)
        Me.TSMI_ModeUtil.Name = "TSMI_ModeUtil"
        Me.TSMI_ModeUtil.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_ModeUtil.Text = "Gestion des utilisateur"
        '
        'TSS_9_5
        '
        Me.TSS_9_5.Name = "TSS_9_5"
        Me.TSS_9_5.Size = New System.Drawing.Size(288, 6)
        '
        'TSMI_RépDuBackUp
        '
        Me.TSMI_RépDuBackUp.Image = My.Resources.Resources.Backup_01
        Me.TSMI_RépDuBackUp.Name = "TSMI_RépDuBackUp"
        Me.TSMI_RépDuBackUp.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_RépDuBackUp.Text = "Répertoire du BackUp de Session"
        '
        'TSMI_Rescue
        '
        Me.TSMI_Rescue.Image = CType(resources.GetObject("TSMI_Rescue.Image"), System.Drawing.Image)
        Me.TSMI_Rescue.Name = "TSMI_Rescue"
        Me.TSMI_Rescue.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_Rescue.Text = "Récupérer la session depuis le Backup"
        '
        'TSS_9_6
        '
        Me.TSS_9_6.Name = "TSS_9_6"
        Me.TSS_9_6.Size = New System.Drawing.Size(288, 6)
        '
        'TSMI_FreeMem
        '
        Me.TSMI_FreeMem.Image = CType(resources.GetObject("TSMI_FreeMem.Image"), System.Drawing.Image)
        Me.TSMI_FreeMem.Name = "TSMI_FreeMem"
        Me.TSMI_FreeMem.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_FreeMem.Text = "Gestion de la mémoire disponible"
        '
        'TSMI_MaxDeComb
        '
        Me.TSMI_MaxDeComb.Image = CType(resources.GetObject("TSMI_MaxDeComb.Image"), System.Drawing.Image)
        Me.TSMI_MaxDeComb.Name = "TSMI_MaxDeComb"
        Me.TSMI_MaxDeComb.Size = New System.Drawing.Size(291, 22)
        Me.TSMI_MaxDeComb.Text = "Limite pour l'analyse de combinaisons"
        '
        'MonPrintDialog
        '
        Me.MonPrintDialog.UseEXDialog = True
        '
        'ContextMS_MAIN
        '
        Me.ContextMS_MAIN.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL1_TSMI, Me.PAL2_TSMI})
        Me.ContextMS_MAIN.Name = "ContextMS_MAIN"
        Me.ContextMS_MAIN.Size = New System.Drawing.Size(187, 48)
        '
        'PAL1_TSMI
        '
        Me.PAL1_TSMI.Name = "PAL1_TSMI"
        Me.PAL1_TSMI.Size = New System.Drawing.Size(186, 22)
        Me.PAL1_TSMI.Text = "Palette de couleurs  1"
        '
        'PAL2_TSMI
        '
        Me.PAL2_TSMI.Name = "PAL2_TSMI"
        Me.PAL2_TSMI.Size = New System.Drawing.Size(186, 22)
        Me.PAL2_TSMI.Text = "Palette de couleurs  2"
        '
        'TimThèmes
        '
        Me.TimThèmes.Interval = 10000
        '
        'PBoxForm
        '
        Me.PBoxForm.Location = New System.Drawing.Point(286, 233)
        Me.PBoxForm.Name = "PBoxForm"
        Me.PBoxForm.Size = New System.Drawing.Size(100, 50)
        Me.PBoxForm.TabIndex = 7
        Me.PBoxForm.TabStop = False
        Me.PBoxForm.Visible = False
        '
        'Form_AIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(781, 295)
        Me.ContextMenuStrip = Me.ContextMS_MAIN
        Me.Controls.Add(Me.PBoxForm)
        Me.Controls.Add(Me.MenuAIN)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuAIN
        Me.Name = "Form_AIN"
        Me.Text = " "
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuAIN.ResumeLayout(False)
        Me.MenuAIN.PerformLayout()
        Me.ContextMS_MAIN.ResumeLayout(False)
        CType(Me.PBoxForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
