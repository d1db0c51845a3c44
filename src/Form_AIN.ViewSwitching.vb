' Switches the main window between a planning view (OBase.ModAll = True) and a model view (ModAll
' = False), and sets the menu captions from LBase strings. Each view is handled twice: once
' through the Form_ windows held in OBase and once through the Morf_ windows held in BBase. Each
' SESSION_ method first hides the other view's window group with its matching Cacher_ method and
' records in ModChange whether the view is really changing. It then either re-shows the existing
' windows when the view's own class reports TachEnCours, or rebuilds them when NewSession or
' ReMiser is set, or otherwise re-shows them. It finishes by preparing the COP window, calling
' ACTIVER_LES_MENUS and restoring the other view's progress bar if that view's task is still
' running. ModAll, NewSession, ModChange, LiDAllMax, LiDYllMax and both progress bars live in
' OBase and are shared by the Form_ and Morf_ paths.
Imports System.Security.Cryptography
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_AIN
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigns every menu caption from the LBase string table, then calls IniLang_ChangePériode and
    ''' MENU_ENREG, so it must run again whenever LBase or OBase.CycleHebdo changes. Several items
    ''' deliberately share one string, for example the three distribution entries.
    ''' </summary>
    Public Sub IniLang() '### MàJ TARDIVE 092

        ' The context menu is addressed by index, so ContextMS_MAIN must hold at least two items
        ' or these two lines throw.
        ContextMS_MAIN.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_MAIN.Items(1).Text = LBase.COMForm_Palette2_Txt
        MenuSession.Text = LBase.Form_AIN_MenuSession_txt
        MenuFenêtres.Text = LBase.Form_AIN_MenuFenêtres_txt
        MenuModifier.Text = LBase.Form_AIN_MenuModifier_Txt
        MenuPlanning.Text = LBase.Form_AIN_MenuPlanning_txt
        MenuAffichage.Text = LBase.Form_AIN_MenuAffichage_Txt
        MenuModèle.Text = LBase.Form_AIN_MenuModèle_txt
        MenuBilan.Text = LBase.Form_AIN_MenuBilan_txt
        MenuOptions.Text = LBase.Form_AIN_MenuOptions_txt
        MenuInitialisations.Text = LBase.Form_AIN_MenuInit_txt
        MenuAide.Text = LBase.Form_AIN_MenuAide_txt
        TSMI_CréerSession.Text = LBase.Form_AIN_CréerSession_Txt
        TSMI_OuvrirPlanning.Text = LBase.Form_AIN_OuvrirPlanning_Txt
        TSMI_OuvrirModèle.Text = LBase.Form_AIN_OuvrirModèle_Txt
        TSMI_ImportExemple.Text = LBase.Form_AIN_ImportExemple_Txt
        TSMI_Restaurer.Text = LBase.Form_AIN_Restaurer_Txt
        TSMI_ClonageNonPlanifiés.Text = LBase.Form_AIN_ClonageVide_Txt
        TSMI_ClonagePlanifiés.Text = LBase.Form_AIN_ClonageNonLié_Txt
        TSMI_ClonageLiés.Text = LBase.Form_AIN_ClonageLié_Txt
        TSMI_ReplaceSession.Text = LBase.Form_AIN_ReplaceSession_Txt
        TSMI_Print.Text = LBase.Form_AIN_Print_Txt
        TSMI_Exit.Text = LBase.Form_AIN_Exit_Txt
        TSMI_Personnel.Text = LBase.Form_AIN_Personnels_Txt
        TSMI_Tâches.Text = LBase.Form_AIN_Tâches_Txt
        TSMI_Prestations.Text = LBase.Form_AIN_Missions_Txt
        TSMI_ControlCell.Text = LBase.Contrôle_des_cellules_Txt
        TSMI_CrenEnCom.Text = LBase.FormAIN_CrenEnCom_Txt
        TSMI_ParamRec.Text = LBase.FormCOP_MainTit_Txt
        TSMI_Agencer.Text = LBase.Form_AIN_Organiser_Txt
        TSMI_BAgencer.Text = LBase.Form_AIN_OrganiBas_Txt
        TSMI_Recentrer.Text = LBase.Form_AIN_Recentrer_Txt
        TSMI_Corresp.Text = LBase.Form_AIN_Corresp_Txt
        TSMI_Stats.Text = LBase.Form_AIN_Stats_Txt
        TSMI_DistributAll.Text = LBase.FormAIN_Distribution_Txt
        TSMI_DistributYll.Text = LBase.FormAIN_Distribution_Txt
        TSMI_Distribution.Text = LBase.FormAIN_Distribution_Txt
        TSMI_CompetAll.Text = LBase.FormAIN_TadDesComp_Txt
        TSMI_CompetYll.Text = LBase.FormAIN_TadDesComp_Txt
        TSMI_Quotas.Text = LBase.FormAIN_QuotaTask_Txt
        TSMI_Quotys.Text = LBase.FormAIN_QuotaTask_Txt
        TSMI_CopierZone.Text = LBase.Form_AIN_CopierSel_Txt
        TSMI_CouperZone.Text = LBase.Form_AIN_CouperSel_Txt
        TSMI_CollerZone.Text = LBase.Form_AIN_Coller_Txt
        TSMI_EchangerZone.Text = LBase.Form_AIN_Echanger_Txt
        TSMI_SaufBloqued.Text = LBase.Form_AIN_SaufBloqued_Txt
        TSMI_SaufForced.Text = LBase.Form_AIN_SaufForced_Txt
        TSMI_SaufExternes.Text = LBase.Form_AIN_SaufExternes_Txt
        TSMI_BloquedCompris.Text = LBase.Form_AIN_BloquedCompris_Txt
        TSMI_ForcedCompris.Text = LBase.Form_AIN_ForcedCompris_Txt
        TSMI_ExternesCompris.Text = LBase.Form_AIN_ExternesCompris_Txt
        TSMI_VoirLePlann.Text = LBase.Form_AIN_VoirLePlann_Txt
        TSMI_Planif_PlanGénéral.Text = LBase.Form_AIN_Planification_Générale_Txt
        TSMI_Planif_ModGénéral.Text = LBase.Form_AIN_Planification_Générale_Txt
        TSMI_PlanFromModèle.Text = LBase.Form_AIN_PlanFromModel_Txt
        TSMI_ZonFromModèle.Text = LBase.Form_AIN_ZonFromModel_Txt
        TSMI_ZonFromTransMod.Text = LBase.Form_AIN_ZonFromTransMod_Txt
        TSMI_EnregistrerLePlann.Text = LBase.Form_AIN_EnregistrerLePlann_Txt
        TSMI_FaireUneCopiePlann.Text = LBase.Form_AIN_CopierLePlanning_Txt
        TSMI_ImporterUnPlann.Text = LBase.Form_AIN_ImporterUneCopie_Txt
        TSMI_ImportPartiel.Text = LBase.Form_AIN_ImportPartiel_Txt
        TSMI_EffacerZoneselect.Text = LBase.Form_AIN_EffacerZoneSelect_Txt
        TSMI_PermutLin.Text = LBase.Form_AIN_PermutLin_Txt
        TSMI_CapturPlann.Text = LBase.Form_AIN_FaireCapture_Txt
        TSMI_CapturPlannSR.Text = LBase.Form_AIN_FaireCaptureSR_Txt
        TSMI_PlanVersExcel.Text = LBase.Form_AIN_SelectVersExcel_Txt
        TSMI_PlanVersPDF.Text = LBase.Form_AIN_SelectVersPDF_Txt
        TSMI_DimPlanExcell.Text = LBase.Form_AIN_DimTabExcel_Txt
        TSMI_PagePréc.Text = LBase.Form_AIN_PagePréc_Txt
        TSMI_PageSuiv.Text = LBase.Form_AIN_PageSuiv_Txt
        TSMI_TaillePage.Text = LBase.Form_AIN_TaillePage_Txt
        TSMI_SautDePage.Text = LBase.Form_AIN_SautDePage_Txt
        TSMI_FormRéduct.Text = LBase.Form_AIN_FormRéduct_Txt
        TSMI_SynthèZon.Text = LBase.Form_AIN_SynthèZon_Txt
        TSMI_Répartion.Text = LBase.Form_AIN_Répart_Txt
        TSMI_Division.Text = LBase.ConFORM_DivDuTrav_Txt
        TSMI_Partage.Text = LBase.ConFORM_PartaTask_Txt
        TSMI_ObjHebdo.Text = LBase.FormAIN_ObjGén_Txt
        ' CycleHebdo picks the wording of the two limit entries: the daily-max and
        ' consecutive-slot labels when it is True, and the weekly-max and plain consecutive labels
        ' when it is False.
        If OBase.CycleHebdo Then
            TSMI_MaxAtteint.Text = LBase.Form_AIN_MaxJour_Txt
            TSMI_Consec.Text = LBase.Form_AIN_CrenConsec_Txt
        Else
            TSMI_MaxAtteint.Text = LBase.Form_AIN_MaxHeb_Txt
            TSMI_Consec.Text = LBase.Form_AIN_Consec_Txt
        End If
        TSMI_VoirLeModèle.Text = LBase.Form_AIN_VoirLeModèle_Txt
        TSMI_TypeCyclique.Text = LBase.Form_AIN_TypeCyclique_Txt
        TSMI_EnregistrerLeModèle.Text = LBase.Form_AIN_SaveLeModèle_Txt
        TSMI_FaireUneCopieModèle.Text = LBase.Form_AIN_CopierLeModèle_Txt
        TSMI_ImporterUnModèle.Text = LBase.Form_AIN_ImporterUneCopie_Txt
        TSMI_EffacerZoneselect.Text = LBase.Form_AIN_EffacerZoneSelect_Txt
        TSMI_PermutLin.Text = LBase.Form_AIN_PermutLin_Txt
        TSMI_CapturCycle.Text = LBase.Form_AIN_FaireCapture_Txt
        TSMI_CapturCycleSR.Text = LBase.Form_AIN_FaireCaptureSR_Txt
        TSMI_ModVersExcel.Text = LBase.Form_AIN_SelectVersExcel_Txt
        TSMI_ModVersPDF.Text = LBase.Form_AIN_SelectVersPDF_Txt
        TSMI_DimCyclExcell.Text = LBase.Form_AIN_DimTabExcel_Txt
        TSMI_Effet3D.Text = LBase.FormAIN_CellStyle_Txt
        TSMI_TailleModule.Text = LBase.Form_AIN_TailleModules_txt
        TSMI_TailleCellule.Text = LBase.Form_AIN_TailleCellules_txt
        TSMI_Langage.Text = LBase.Form_AIN_Langage_Txt
        TSMI_Thème.Text = LBase.Form_AIN_Thème_Txt
        TSMI_ColorBttn.Text = LBase.Form_AIN_ColorBttn_Txt
        TSMI_LastSess.Text = LBase.Form_AIN_LastPlan_Txt
        TSMI_InfoBulles.Text = LBase.Form_AIN_InfoBulles_Txt
        TSMI_MessAttente.Text = LBase.Form_AIN_MessAtt_Txt
        TSMI_FenContrôl.Text = LBase.Form_AIN_FenCont_Txt
        TSMI_GestionDepend.Text = LBase.Form_AIN_GestionDepend_Txt
        TSMI_CoulControl.Text = LBase.Form_AIN_CoulControl_Txt
        TSMI_MaxDeComb.Text = LBase.Form_AIN_MaxComb_Txt
        TSMI_RépDuBackUp.Text = LBase.Form_AIN_RépDuBackUpSess_Txt
        TSMI_Rescue.Text = LBase.Form_AIN_Rescue_Txt
        TSMI_DefduWE.Text = LBase.Form_AIN_DefWE_Txt
        TSMI_Archives.Text = LBase.Form_AIN_Chargement_des_données_Txt
        TSMI_HrHebdo.Text = LBase.Form_AIN_MaxHeb_Txt
        TSMI_HrDeNuit.Text = LBase.FormVAC_LblHrDeNuit_Txt
        TSMI_Report.Text = LBase.Form_AIN_Report_Txt
        TSMI_CalendrierOTT.Text = LBase.Form_AIN_CalendrierOTT_Txt
        TSMI_AmplitudHor.Text = LBase.Form_AIN_Amplitude_Txt
        TSMI_TravailDuWE.Text = LBase.Form_AIN_TravailDuWE_Txt
        TSMI_ToujourTouPlan.Text = LBase.Form_AIN_ToujourTout_Txt
        ' When CycleHebdo is False the caption gets a suffix. For example, if Form_AIN_LongOTT_Txt
        ' is "X" and FormALL_OTT_Txt is "Y", the text becomes "X ( Y ) ", with the spaces kept
        ' exactly as concatenated.
        If OBase.CycleHebdo Then TSMI_LongDuCycle.Text = LBase.Form_AIN_LongOTT_Txt Else TSMI_LongDuCycle.Text = LBase.Form_AIN_LongOTT_Txt + " ( " + LBase.FormALL_OTT_Txt + " ) "
        TSMI_ReperAxes.Text = LBase.Form_AIN_ReperAxes_Txt
        TSMI_CoulAxes.Text = LBase.Form_AIN_CoulAxes_Txt
        TSMI_FreeMem.Text = LBase.Form_AIN_FreeMem_Txt
        TSMI_DosPlanCapt.Text = LBase.Form_AIN_OpenDoss_Txt
        TSMI_DosModCapt.Text = LBase.Form_AIN_OpenDoss_Txt
        TSMI_DosPlanExcel.Text = LBase.Form_AIN_OpenDoss_Txt
        TSMI_DosModExcel.Text = LBase.Form_AIN_OpenDoss_Txt
        TSMI_DosPlanPdf.Text = LBase.Form_AIN_OpenDoss_Txt
        TSMI_DosModPdf.Text = LBase.Form_AIN_OpenDoss_Txt
        TSMI_ModeUtil.Text = LBase.Form_AIN_ModeUtil_Txt
        TSMI_CodAdmin.Text = LBase.Form_AIN_CodeAdmin_Txt
        TSMI_About.Text = LBase.Form_AIN_About_Txt
        TSMI_MAJ.Text = LBase.Form_AIN_VérifMAJ_Txt
        TSMI_Aide.Text = LBase.Form_AIN_Aide_Txt
        TSMI_Licence.Text = LBase.Form_AIN_EnregLic_Txt
        TSMI_Erreur.Text = LBase.Form_AIN_Erreur_Txt
        TSMI_Assist.Text = LBase.Form_AIN_Assist_Txt

        ' Both calls run after all captions are set, so anything they change overrides the plain
        ' assignments above.
        IniLang_ChangePériode()

        MENU_ENREG()

    End Sub
    ''' <summary>
    ''' Hides the model-view window group of the Form_ family. Nothing at all happens, progress bars
    ''' included, when OBase.FormYll is Nothing, because every step sits inside that test.
    ''' </summary>
    Public Sub Cacher_FormYLLs()

        If OBase.FormYll IsNot Nothing Then   'Cache De la session masquée

            OBase.FormYll.Visible = False
            If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Visible = False
            If OBase.FormYTT IsNot Nothing Then OBase.FormYTT.Visible = False
            If OBase.FormLLy IsNot Nothing Then OBase.FormLLy.Visible = False
            If OBase.FormCop IsNot Nothing Then OBase.FormCop.Visible = False
            ' FormPar is closed rather than hidden, unlike its siblings, so it does not come back
            ' when the model view is shown again.
            If OBase.FormPar IsNot Nothing Then OBase.FormPar.Close()

            ' Both progress bars are hidden here. The calling SESSION_ method later restores each
            ' one from its saved *Vis flag when that bar's task is running.
            If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = False
            If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = False

        End If

    End Sub
    ''' <summary>
    ''' Shows the planning view with the Form_ windows. Cacher_FormYLLs must run first, and ModAll
    ''' must be set before ACTIVER_LES_MENUS at the end.
    ''' </summary>
    Public Sub SESSION_Planning_FORM()

        Cacher_FormYLLs()

        ' ModChange is True only when leaving the model view. Example: with ModAll False,
        ' ModChange becomes True and FormDgt is closed and cleared. A second call then finds
        ' ModAll True, gives ModChange False and leaves FormDgt alone.
        OBase.ModChange = Not OBase.ModAll
        If OBase.ModChange Then
            ' In a single-line If every statement after Then is conditional, so FormDgt is cleared
            ' only when it existed.
            If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Close() : OBase.FormDgt = Nothing
        End If

        OBase.ModAll = True
        ' The current cell is reset to row 0 at the first column given by ClsBlp.PreColOtt.
        OBase.ColCellEC = OBase.ClsBlp.PreColOtt : OBase.LinCellEC = 0

        'UTILE POUR RE-INIT SOLARIS SANS REOUVRE TOUTE LA SESSION:
        If OBase.ClsAll.TachEnCours Then

            ' This branch runs while ClsAll.TachEnCours is True. No window is rebuilt here; the
            ' existing planning windows are only made visible again.
            If OBase.FormAll IsNot Nothing Then
                OBase.ClsAll.OldNivDeProf = 0
                OBase.FormAll.Visible = True
                If OBase.FormANT IsNot Nothing Then OBase.FormANT.Visible = True
                If OBase.FormATT IsNot Nothing Then OBase.FormATT.Visible = True
                ' The LLa window is shown only when LiDAllMax is above zero, so zero hides it even
                ' if it exists.
                If OBase.FormLLa IsNot Nothing Then OBase.FormLLa.Visible = OBase.LiDAllMax > 0
            End If

        Else

            ' ReMiser is read once into a local and used only in the test below.
            Dim ReMis As Boolean = OBase.ClsAll.ReMiser

            ' The windows are rebuilt when a new session is pending or ReMiser was True. Otherwise
            ' they are simply re-shown.
            If OBase.NewSession Or ReMis Then
                ' On a new session that is not an extension (ProlongPlan False), the background
                ' task of the other view's class ClsYll is closed before the planning data is
                ' rebuilt.
                If OBase.NewSession And Not OBase.ProlongPlan Then OBase.ClsYll.TacheDeFond_Close()

                ' BackUp_IdDgt_Lin is called before MisEnAll and OrbitAll, and IdDgt_Lin_AsChanged
                ' is only read after them, so this order must be kept.
                OBase.ClsAll.BackUp_IdDgt_Lin()

                OBase.DebColAll = My.Settings.DebAFocus
                ' The end column is clamped to ColMaxAll while the start column is taken from
                ' settings unchanged. Example: FinAFocus 400 with ColMaxAll 365 gives FinColAll
                ' 365, and FinAFocus 200 gives 200. The MORF variant sets neither value.
                If My.Settings.FinAFocus > OBase.ColMaxAll Then OBase.FinColAll = OBase.ColMaxAll Else OBase.FinColAll = My.Settings.FinAFocus

                OBase.ClsAll.MisEnAll()
                OBase.ClsAll.OrbitAll()

                ' FormAll is fully discarded (FermForm, Close, Nothing) when IdDgt_Lin_AsChanged
                ' is True or on a new session. Clearing NewSession here also means a later
                ' model-view switch no longer sees the new session.
                If OBase.ClsAll.IdDgt_Lin_AsChanged Or OBase.NewSession Then
                    If OBase.FormAll IsNot Nothing Then OBase.FormAll.FermForm() : OBase.FormAll.Close() : OBase.FormAll = Nothing
                    OBase.NewSession = False
                End If

                ' The DAS, QAS and RAS windows are closed before the main window is created again,
                ' but they are not set to Nothing.
                If OBase.FormDAS IsNot Nothing Then OBase.FormDAS.Close()
                If OBase.FormQAS IsNot Nothing Then OBase.FormQAS.Close()
                If OBase.FormRAS IsNot Nothing Then OBase.FormRAS.Close()

                Créer_FORMALL()
                OBase.FormAll.Montrer_Session()

                If OBase.LiDAllMax > 0 Then
                    ' The LLa window is created lazily with this form as its MDI parent, whereas
                    ' COP below is parented to OBase.FormParent. MdiParent is assigned only on
                    ' creation.
                    If OBase.FormLLa Is Nothing Then OBase.FormLLa = New Form_LLa : OBase.FormLLa.MdiParent = Me
                    OBase.FormLLa.Rafraichir()
                End If

                OBase.FormANT.InnaccesSol()

            Else

                ' Re-show path: no rebuild, the existing windows are made visible and the visible
                ' zone is set to the ClsBlp.PreColOtt to DerColOtt column range.
                If OBase.FormAll IsNot Nothing Then
                    OBase.FormAll.Visible = True
                    OBase.FormAll.ContrôlZon_LLcPln(OBase.ClsBlp.PreColOtt, OBase.ClsBlp.DerColOtt)
                    If OBase.FormANT IsNot Nothing Then OBase.FormANT.Visible = True
                    If OBase.FormATT IsNot Nothing Then OBase.FormATT.Visible = True
                    ' Focuser_CellEnCours runs only when FormLLa exists, because it is nested in
                    ' this test, and LLa is refreshed only if it ended up visible.
                    If OBase.FormLLa IsNot Nothing Then
                        OBase.FormLLa.Visible = OBase.LiDAllMax > 0
                        OBase.FormAll.Focuser_CellEnCours()
                        If OBase.FormLLa.Visible Then OBase.FormLLa.Rafraichir()
                    End If

                End If

            End If

            ' The button colouring runs after both the rebuild and the re-show paths, but not when
            ' a task is running.
            If OBase.FormANT IsNot Nothing Then OBase.FormANT.Colorer_Bttn_Che()

        End If

        ' COP is created lazily, kept hidden, then built, themed and refreshed. Nothing here makes
        ' it visible. The step is skipped entirely when LiDAllMax is 0.
        If OBase.LiDAllMax > 0 Then
            If OBase.FormCop Is Nothing Then OBase.FormCop = New Form_COP() : OBase.FormCop.MdiParent = OBase.FormParent
            OBase.FormCop.Visible = False : OBase.FormCop.construire()
            OBase.FormCop.Rafraichir_Thème() : OBase.FormCop.Rafraichir()

            ' This restores the planning progress bar that Cacher_FormYLLs may have hidden, using
            ' the saved BarreProAllVis flag rather than forcing it visible.
            If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = OBase.BarreProAllVis

        End If

        ' The Vac window is refreshed with Montrer_Fiche(1) only when it exists and is already
        ' visible.
        If OBase.FormVac IsNot Nothing Then If OBase.FormVac.Visible Then OBase.FormVac.Montrer_Fiche(1)

        ' Menus are enabled only after ModAll and the windows are settled, so this call must stay
        ' near the end.
        ACTIVER_LES_MENUS()

        ' If the model class's task is still running, its progress bar, hidden by Cacher_FormYLLs,
        ' is restored from BarreProYllVis.
        If OBase.ClsYll.TachEnCours Then If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = OBase.BarreProYllVis


    End Sub
    ''' <summary>
    ''' This is the Morf_ counterpart of Cacher_FormYLLs, acting on the BBase windows. The progress
    ''' bars it hides still live in OBase.
    ''' </summary>
    Public Sub Cacher_MorfYLLs()

        If BBase.MorfYll IsNot Nothing Then   'Cache De la session masquée

            BBase.MorfYll.Visible = False
            If BBase.MorfYnt IsNot Nothing Then BBase.MorfYnt.Visible = False
            If BBase.MorfYtt IsNot Nothing Then BBase.MorfYtt.Visible = False
            If BBase.MorfLLy IsNot Nothing Then BBase.MorfLLy.Visible = False
            If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.Visible = False
            ' As in the Form_ family, MorfPar is closed rather than hidden.
            If BBase.MorfPar IsNot Nothing Then BBase.MorfPar.Close()

            If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = False
            If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = False

        End If

    End Sub
    ''' <summary>
    ''' Same sequence as SESSION_Planning_FORM but over BBase windows and the KlsAll and KlsYll
    ''' classes. ModAll, NewSession, LiDAllMax and the progress bars are the same OBase values the
    ''' Form_ path uses.
    ''' </summary>
    Public Sub SESSION_Planning_MORF()

        Cacher_MorfYLLs()

        ' ModChange is True only when coming from the model view (ModAll False), and only then is
        ' MorfDgt closed and cleared.
        OBase.ModChange = Not OBase.ModAll
        If OBase.ModChange Then
            If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Close() : BBase.MorfDgt = Nothing
        End If

        OBase.ModAll = True
        ' The current cell starts at KlsAll.PreColOtt, row 0.
        OBase.ColCellEC = BBase.KlsAll.PreColOtt : OBase.LinCellEC = 0

        'UTILE POUR RE-INIT SOLARIS SANS REOUVRE TOUTE LA SESSION:
        If BBase.KlsAll.TachEnCours Then

            If BBase.MorfAll IsNot Nothing Then
                BBase.KlsAll.OldNivDeProf = 0
                BBase.MorfAll.Visible = True
                If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Visible = True
                If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Visible = True
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Visible = OBase.LiDAllMax > 0
            End If

        Else

            Dim ReMis As Boolean = BBase.KlsAll.ReMiser

            If OBase.NewSession Or ReMis Then
                ' On a new non-extended session the model class KlsYll has its background task
                ' closed before KlsAll is rebuilt.
                If OBase.NewSession And Not OBase.ProlongPlan Then BBase.KlsYll.TacheDeFond_Close()

                BBase.KlsAll.BackUp_IdDgt_Lin()

                ' Unlike the Form_ path, DebColAll and FinColAll are not reloaded from settings
                ' here. MisEnAll and OrbitAll still run between the backup and the
                ' IdDgt_Lin_AsChanged test.
                BBase.KlsAll.MisEnAll()
                BBase.KlsAll.OrbitAll()

                ' MorfAll is discarded when IdDgt_Lin_AsChanged is True or on a new session, and
                ' NewSession is consumed here for both families.
                If BBase.KlsAll.IdDgt_Lin_AsChanged Or OBase.NewSession Then
                    If BBase.MorfAll IsNot Nothing Then BBase.MorfAll.FermForm() : BBase.MorfAll.Close() : BBase.MorfAll = Nothing
                    OBase.NewSession = False
                End If

                If BBase.MorfDAS IsNot Nothing Then BBase.MorfDAS.Close()
                If BBase.MorfQAS IsNot Nothing Then BBase.MorfQAS.Close()
                If BBase.MorfRAS IsNot Nothing Then BBase.MorfRAS.Close()

                Créer_MORFALL()
                BBase.MorfAll.Montrer_Session()

                If OBase.LiDAllMax > 0 Then
                    ' Morf_LLa is created lazily with this form as its MDI parent, and only when
                    ' LiDAllMax is above zero.
                    If BBase.MorfLLa Is Nothing Then BBase.MorfLLa = New Morf_LLa : BBase.MorfLLa.MdiParent = Me
                    BBase.MorfLLa.Rafraichir()
                End If

                BBase.MorfAnt.InnaccesSol()

            Else

                If BBase.MorfAll IsNot Nothing Then
                    BBase.MorfAll.Visible = True
                    ' The re-show path limits the zone to the KlsAll.PreColOtt to DerColOtt column
                    ' range.
                    BBase.MorfAll.ContrôlZon_LLcPln(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt)
                    If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Visible = True
                    If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Visible = True
                    If BBase.MorfLLa IsNot Nothing Then
                        BBase.MorfLLa.Visible = OBase.LiDAllMax > 0
                        BBase.MorfAll.Focuser_CellEnCours()
                        If BBase.MorfLLa.Visible Then BBase.MorfLLa.Rafraichir()
                    End If

                End If

            End If

            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Colorer_Bttn_Che()

        End If

        ' Same COP preparation as the Form_ path, using Morf_COP parented to OBase.FormParent and
        ' left hidden.
        If OBase.LiDAllMax > 0 Then
            If BBase.MorfCop Is Nothing Then BBase.MorfCop = New Morf_COP() : BBase.MorfCop.MdiParent = OBase.FormParent
            BBase.MorfCop.Visible = False : BBase.MorfCop.construire()
            BBase.MorfCop.Rafraichir_Thème() : BBase.MorfCop.Rafraichir()

            If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = OBase.BarreProAllVis

        End If

        ' MorfVac is refreshed only when it exists and is already visible.
        If BBase.MorfVac IsNot Nothing Then If BBase.MorfVac.Visible Then BBase.MorfVac.Montrer_Fiche(1)

        ACTIVER_LES_MENUS()

        ' The model progress bar is restored only while KlsYll reports a running task.
        If BBase.KlsYll.TachEnCours Then If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = OBase.BarreProYllVis


    End Sub
    ''' <summary>
    ''' Hides the planning-view window group of the Form_ family, and does nothing when
    ''' OBase.FormAll is Nothing.
    ''' </summary>
    Public Sub Cacher_FormALLs()

        If OBase.FormAll IsNot Nothing Then

            OBase.FormAll.Visible = False
            If OBase.FormANT IsNot Nothing Then OBase.FormANT.Visible = False
            If OBase.FormATT IsNot Nothing Then OBase.FormATT.Visible = False
            If OBase.FormLLa IsNot Nothing Then OBase.FormLLa.Visible = False
            If OBase.FormCop IsNot Nothing Then OBase.FormCop.Visible = False
            ' FormPar is closed, not hidden, so switching views always discards it.
            If OBase.FormPar IsNot Nothing Then OBase.FormPar.Close()

            If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = False
            If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = False

        End If

    End Sub
    ''' <summary>
    ''' Mirror of SESSION_Planning_FORM for the model view: it hides the planning windows, sets
    ''' ModAll False and drives ClsYll and the Yll windows.
    ''' </summary>
    Public Sub SESSION_Modèle_FORM()

        Cacher_FormALLs()

        ' The test is inverted compared with the planning switch: ModChange is True only when
        ' leaving the planning view (ModAll True).
        OBase.ModChange = OBase.ModAll
        If OBase.ModChange Then
            If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Close() : OBase.FormDgt = Nothing
        End If

        OBase.ModAll = False
        ' The current cell starts at ClsByc.PreColOtt, not a ClsYll column, on row 0.
        OBase.ColCellEC = OBase.ClsByc.PreColOtt : OBase.LinCellEC = 0

        'UTILE POUR RE-INIT SOLARIS SANS REOUVRE TOUTE LA SESSION:
        If OBase.ClsYll.TachEnCours Then

            If OBase.FormYll IsNot Nothing Then
                OBase.ClsYll.OldNivDeProf = 0
                OBase.FormYll.Visible = True
                If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Visible = True
                If OBase.FormYTT IsNot Nothing Then OBase.FormYTT.Visible = True
                If OBase.FormLLy IsNot Nothing Then OBase.FormLLy.Visible = OBase.LiDYllMax > 0
            End If

        Else

            Dim ReMis As Boolean = OBase.ClsYll.ReMiser

            If OBase.NewSession Or ReMis Then
                ' On a new non-extended session the planning class ClsAll has its background task
                ' closed. If the planning view already consumed NewSession, this test is False.
                If OBase.NewSession And Not OBase.ProlongPlan Then OBase.ClsAll.TacheDeFond_Close()

                OBase.ClsYll.BackUp_IdDgt_Lin()
                ' The model data is rebuilt through MisEnYll and OutYll, placed between
                ' BackUp_IdDgt_Lin and the IdDgt_Lin_AsChanged test.
                OBase.ClsYll.MisEnYll()
                OBase.ClsYll.OutYll()

                If OBase.ClsYll.IdDgt_Lin_AsChanged Or OBase.NewSession Then
                    If OBase.FormYll IsNot Nothing Then OBase.FormYll.FermForm() : OBase.FormYll.Close() : OBase.FormYll = Nothing
                    OBase.NewSession = False
                End If

                If OBase.FormDYS IsNot Nothing Then OBase.FormDYS.Close()
                If OBase.FormQYS IsNot Nothing Then OBase.FormQYS.Close()
                If OBase.FormRYS IsNot Nothing Then OBase.FormRYS.Close()

                Créer_FORMYLL()
                OBase.FormYll.Montrer_Session()

                If OBase.LiDYllMax > 0 Then
                    ' The LLy window is created lazily with this form as its MDI parent, only when
                    ' LiDYllMax is above zero.
                    If OBase.FormLLy Is Nothing Then OBase.FormLLy = New Form_LLy : OBase.FormLLy.MdiParent = Me
                    OBase.FormLLy.Rafraichir()
                End If

                OBase.FormYNT.InnaccesSol()

            Else

                If OBase.FormYll IsNot Nothing Then
                    OBase.FormYll.Visible = True
                    ' Unlike the other three switches, the zone here spans from column 0 to
                    ' OBase.ColMaxYll instead of a PreColOtt to DerColOtt range.
                    OBase.FormYll.ContrôlZon_LLcPln(0, OBase.ColMaxYll)
                    If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Visible = True
                    If OBase.FormYTT IsNot Nothing Then OBase.FormYTT.Visible = True
                    If OBase.FormLLy IsNot Nothing Then
                        OBase.FormLLy.Visible = OBase.LiDYllMax > 0
                        OBase.FormYll.Focuser_CellEnCours()
                        If OBase.FormLLy.Visible Then OBase.FormLLy.Rafraichir()
                    End If

                End If

            End If

            If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()

        End If

        ' COP preparation depends on LiDYllMax here, and it restores the model progress bar
        ' instead of the planning one.
        If OBase.LiDYllMax > 0 Then
            If OBase.FormCop Is Nothing Then OBase.FormCop = New Form_COP() : OBase.FormCop.MdiParent = OBase.FormParent
            OBase.FormCop.Visible = False : OBase.FormCop.construire()
            OBase.FormCop.Rafraichir_Thème() : OBase.FormCop.Rafraichir()

            ' The model bar is restored from its saved flag after Cacher_FormALLs hid it.
            If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = OBase.BarreProYllVis

        End If

        If OBase.FormVac IsNot Nothing Then If OBase.FormVac.Visible Then OBase.FormVac.Montrer_Fiche(1)

        ACTIVER_LES_MENUS()

        ' While the planning task still runs, its progress bar comes back from BarreProAllVis.
        If OBase.ClsAll.TachEnCours Then If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = OBase.BarreProAllVis


    End Sub
    ''' <summary>
    ''' This is the Morf_ counterpart of Cacher_FormALLs: it only acts when BBase.MorfAll exists and
    ''' closes MorfPar instead of hiding it.
    ''' </summary>
    Public Sub Cacher_MorfALLs()

        If BBase.MorfAll IsNot Nothing Then

            BBase.MorfAll.Visible = False
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Visible = False
            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Visible = False
            If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Visible = False
            If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.Visible = False
            If BBase.MorfPar IsNot Nothing Then BBase.MorfPar.Close()

            If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = False
            If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = False

        End If

    End Sub
    ''' <summary>
    ''' Model-view switch for the Morf_ family, combining the SESSION_Modèle_FORM flow with BBase
    ''' windows and KlsYll.
    ''' </summary>
    Public Sub SESSION_Modèle_MORF()

        Cacher_MorfALLs()

        ' ModChange is True only when leaving the planning view, and only then is MorfDgt closed
        ' and cleared.
        OBase.ModChange = OBase.ModAll
        If OBase.ModChange Then
            If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Close() : BBase.MorfDgt = Nothing
        End If

        OBase.ModAll = False
        ' The current cell starts at KlsYll.PreColOtt on row 0.
        OBase.ColCellEC = BBase.KlsYll.PreColOtt : OBase.LinCellEC = 0

        'UTILE POUR RE-INIT SOLARIS SANS REOUVRE TOUTE LA SESSION:
        If BBase.KlsYll.TachEnCours Then

            If BBase.MorfYll IsNot Nothing Then
                BBase.KlsYll.OldNivDeProf = 0
                BBase.MorfYll.Visible = True
                If BBase.MorfYnt IsNot Nothing Then BBase.MorfYnt.Visible = True
                If BBase.MorfYtt IsNot Nothing Then BBase.MorfYtt.Visible = True
                If BBase.MorfLLy IsNot Nothing Then BBase.MorfLLy.Visible = OBase.LiDYllMax > 0
            End If

        Else

            Dim ReMis As Boolean = BBase.KlsYll.ReMiser

            If OBase.NewSession Or ReMis Then
                ' On a new non-extended session KlsAll has its background task closed before
                ' KlsYll is rebuilt.
                If OBase.NewSession And Not OBase.ProlongPlan Then BBase.KlsAll.TacheDeFond_Close()

                BBase.KlsYll.BackUp_IdDgt_Lin()

                ' MisEnYll and OutYll run after the backup and before the change test, as in the
                ' Form_ model path.
                BBase.KlsYll.MisEnYll()
                BBase.KlsYll.OutYll()

                If BBase.KlsYll.IdDgt_Lin_AsChanged Or OBase.NewSession Then
                    If BBase.MorfYll IsNot Nothing Then BBase.MorfYll.FermForm() : BBase.MorfYll.Close() : BBase.MorfYll = Nothing
                    OBase.NewSession = False
                End If

                If BBase.MorfDYS IsNot Nothing Then BBase.MorfDYS.Close()
                If BBase.MorfQYS IsNot Nothing Then BBase.MorfQYS.Close()
                If BBase.MorfRYS IsNot Nothing Then BBase.MorfRYS.Close()

                Créer_MORFYLL()
                BBase.MorfYll.Montrer_Session()

                ' Morf_LLy is created lazily and parented to this form only when LiDYllMax is
                ' above zero.
                If OBase.LiDYllMax > 0 Then
                    If BBase.MorfLLy Is Nothing Then BBase.MorfLLy = New Morf_LLy : BBase.MorfLLy.MdiParent = Me
                    BBase.MorfLLy.Rafraichir()
                End If

                BBase.MorfYnt.InnaccesSol()

            Else

                If BBase.MorfYll IsNot Nothing Then
                    BBase.MorfYll.Visible = True
                    ' The re-show zone uses the KlsYll.PreColOtt to DerColOtt column range, not
                    ' the 0 to ColMaxYll range of the Form_ model path.
                    BBase.MorfYll.ContrôlZon_LLcPln(BBase.KlsYll.PreColOtt, BBase.KlsYll.DerColOtt)
                    If BBase.MorfYnt IsNot Nothing Then BBase.MorfYnt.Visible = True
                    If BBase.MorfYtt IsNot Nothing Then BBase.MorfYtt.Visible = True
                    If BBase.MorfLLy IsNot Nothing Then
                        BBase.MorfLLy.Visible = OBase.LiDYllMax > 0
                        BBase.MorfYll.Focuser_CellEnCours()
                        If BBase.MorfLLy.Visible Then BBase.MorfLLy.Rafraichir()
                    End If

                End If

            End If

            If BBase.MorfYnt IsNot Nothing Then BBase.MorfYnt.Colorer_Bttn_Che()

        End If

        ' Morf_COP is created lazily, kept hidden and rebuilt only when LiDYllMax is above zero.
        If OBase.LiDYllMax > 0 Then
            If BBase.MorfCop Is Nothing Then BBase.MorfCop = New Morf_COP() : BBase.MorfCop.MdiParent = OBase.FormParent
            BBase.MorfCop.Visible = False : BBase.MorfCop.construire()
            BBase.MorfCop.Rafraichir_Thème() : BBase.MorfCop.Rafraichir()

            If OBase.BarreProYll IsNot Nothing Then OBase.BarreProYll.Visible = OBase.BarreProYllVis

        End If

        If BBase.MorfVac IsNot Nothing Then If BBase.MorfVac.Visible Then BBase.MorfVac.Montrer_Fiche(1)

        ACTIVER_LES_MENUS()

        ' The planning progress bar comes back only while KlsAll reports a running task.
        If BBase.KlsAll.TachEnCours Then If OBase.BarreProAll IsNot Nothing Then OBase.BarreProAll.Visible = OBase.BarreProAllVis


    End Sub

End Class
