' Sets the main window's menus for each stage of the program's life. The constructor first puts
' the menus in their no-session state and picks a language. It then weighs the licence against a
' countdown to a fixed expiry date, unlocks the core menus and may reopen the last session. Once a
' session is active, ACTIVER_LES_MENUS sends the work to one of two nearly identical enablers
' based on CycleHebdo, then refreshes the mode-specific visibility and the period labels. Most
' Enabled expressions read shared flags such as ModAll, LiDAllMax, LiDYllMax, LicenceOk, VersAjour
' and the TachEnCours flags, so the menus only reflect the values as of the last refresh.
Imports System.Drawing.Printing

Partial Public Class Form_AIN
    Inherits Form

    ''' <summary>
    ''' Print document held by the form; WithEvents lets methods of this class bind to its events
    ''' through Handles clauses.
    ''' </summary>
    Dim WithEvents PrinDoc As New PrintDocument

    ''' <summary>
    ''' Most items here come in complementary pairs keyed on CycleHebdo, for example TSMI_ObjHebdo
    ''' shows only in weekly mode while TSMI_ObjMens shows only otherwise. This runs at construction
    ''' and again from ACTIVER_LES_MENUS, so a mode change is picked up on the next refresh.
    ''' </summary>
    Public Sub MENU_MAINBASE()
        TSS_9_3.Visible = Not CycleHebdo
        TSMI_DefduWE.Visible = Not CycleHebdo
        TSMI_HrHebdo.Visible = Not CycleHebdo
        TSMI_HrDeNuit.Visible = Not CycleHebdo
        TSMI_Report.Visible = Not CycleHebdo
        TSMI_CalendrierOTT.Visible = Not CycleHebdo
        TSMI_ObjHebdo.Visible = CycleHebdo
        TSMI_ObjMens.Visible = Not CycleHebdo
        TSMI_AmplitudHor.Visible = CycleHebdo
        TSMI_TravailDuWE.Visible = CycleHebdo
        TSMI_TypeCyclique.Visible = Not CycleHebdo
        TSS_8_4.Visible = CycleHebdo
        TSMI_CrenEnCom.Visible = CycleHebdo
        If CycleHebdo Then
            TSMI_LongDuCycle.Text = Form_AIN_LongOTT_Txt
            TSMI_MaxAtteint.Text = Form_AIN_MaxJour_Txt
            TSMI_Consec.Text = Form_AIN_CrenConsec_Txt
        Else
            ' Outside weekly mode the cycle-length label gets FormALL_OTT_Txt appended in
            ' parentheses, and the max and consecutive labels switch to their other texts.
            TSMI_LongDuCycle.Text = Form_AIN_LongOTT_Txt + " ( " + FormALL_OTT_Txt + " ) "
            TSMI_MaxAtteint.Text = Form_AIN_MaxHeb_Txt
            TSMI_Consec.Text = Form_AIN_Consec_Txt
        End If
    End Sub
    '----------------------------------------------
    Public Sub MENU_NOSESS()
        ' Puts the menus in their no-session state: top-level menus and session tools are
        ' disabled, and the cloning, replace and print entries are hidden. TSMI_ImportExemple and
        ' TSMI_Restaurer are disabled here and re-enabled by DEVERROUILLAGE_MENU, so in the
        ' constructor this must run before that call or the unlock would be undone.
        MenuFenêtres.Enabled = False
        MenuModifier.Enabled = False
        MenuPlanning.Enabled = False
        MenuAffichage.Enabled = False
        MenuModèle.Enabled = False
        MenuBilan.Enabled = False
        TSMI_TailleModule.Enabled = False
        TSMI_TailleCellule.Enabled = False
        TSMI_Thème.Enabled = False
        TSMI_ColorBttn.Enabled = False
        TSMI_CalendrierOTT.Enabled = False
        TSMI_ObjHebdo.Enabled = False
        TSMI_ObjMens.Enabled = False
        TSMI_CodAdmin.Enabled = False
        TSMI_ModeUtil.Enabled = False
        TSMI_Archives.Enabled = False
        TSMI_ImportExemple.Enabled = False
        TSMI_Restaurer.Enabled = False
        ' Each separator is hidden together with the entries around it, so the collapsed menu does
        ' not show bare divider lines.
        TSS_1_3.Visible = False
        TSMI_ClonageNonPlanifiés.Visible = False
        TSMI_ClonagePlanifiés.Visible = False
        TSMI_ClonageLiés.Visible = False
        TSS_1_4.Visible = False
        TSMI_ReplaceSession.Visible = False
        TSS_1_5.Visible = False
        TSMI_Print.Visible = False
        TSMI_GestionDepend.Enabled = False
    End Sub
    '----------------------------------------------************************************
    Public Sub MENU_ENREG()
        'petite sécurité anti-piratage 1/4
        LicenceOk = (My.Settings.CODELic = IDEnCODELic()) Or (My.Settings.CODELic = TheChosenOne)
        ' LicenceOk, computed on the line above by comparing the stored licence code with
        ' IDEnCODELic() and with TheChosenOne, controls the registration item. When valid it is
        ' enabled in turquoise with the licence item and help menu in black; otherwise it is
        ' disabled in grey and those two are painted red.
        If LicenceOk Then
            TSMI_EtatEnreg.Text = Form_AIN_EnregOk_Txt
            TSMI_EtatEnreg.Enabled = True
            TSMI_EtatEnreg.ForeColor = Color.DarkTurquoise
            TSMI_Licence.ForeColor = Color.Black
            MenuAide.ForeColor = Color.Black
        Else
            TSMI_EtatEnreg.Text = Form_AIN_EnregNok_Txt
            TSMI_EtatEnreg.Enabled = False
            TSMI_EtatEnreg.ForeColor = Color.DarkGray
            TSMI_Licence.ForeColor = Color.Red
            MenuAide.ForeColor = Color.Red
        End If
    End Sub
    '----------------------------------------------
    Public Sub DEVERROUILLAGE_MENU()
        Dim Etat As Boolean
        ' Etat combines the expiry countdown with the licence. For example, a build past its date
        ' (VersAjour False) with no valid licence leaves all twelve items below disabled, while
        ' either flag alone unlocks them.
        Etat = VersAjour Or LicenceOk
        TSMI_CréerSession.Enabled = Etat
        TSMI_OuvrirPlanning.Enabled = Etat
        TSMI_OuvrirModèle.Enabled = Etat
        TSMI_LastSess.Enabled = Etat
        TSMI_ImportExemple.Enabled = Etat
        TSMI_Restaurer.Enabled = Etat
        MenuInitialisations.Enabled = Etat
        TSMI_InfoBulles.Enabled = Etat
        TSMI_MessAttente.Enabled = Etat
        TSMI_FenContrôl.Enabled = Etat
        TSMI_CoulControl.Enabled = Etat
        TSMI_Aide.Enabled = Etat
    End Sub
    '----------------------------------------------
    Friend ProgramStart As Boolean = True
    ''' <summary>
    ''' Raised only while the Ouvrir_Planning calls in AUTOSTART and Redémarrage_Requis run, and
    ''' lowered right after each one.
    ''' </summary>
    Dim ImNotReady As Boolean = False
    ''' <summary>
    ''' Zero-based theme indices decoded by INIT_ListOfThèmes, at most ten entries, listed in slot
    ''' order.
    ''' </summary>
    Dim ListOfThèmes As New List(Of Integer)
    Sub INIT_ListOfThèmes()
        Dim ListOfCod(9) As Integer
        Dim ThemeSelect As ULong
        Dim TailleBase As Integer
        ThemeSelect = My.Settings.ThèmesSelect
        ' The digit base is one more than BGList.Count, so each slot digit runs from 0 to
        ' BGList.Count. A zero marks an empty slot, and a nonzero digit minus one gives an index
        ' from 0 to BGList.Count - 1.
        TailleBase = BGList.Count + 1
        For i = 9 To 1 Step -1
            ' Each step takes the quotient by Puiss(TailleBase, i), kept below TailleBase, and
            ' the remainder, working from slot 9 down. What remains after slot 1 becomes ListOfCod(0).
            ListOfCod(i) = CInt((ThemeSelect \ Puiss(TailleBase, i)) Mod TailleBase)
            ' For instance, take TailleBase 4 and ThèmesSelect 11, with Puiss(4, i) returning 4
            ' for i = 1 and values above 11 for larger i. Slots 9 to 2 get 0, slot 1 gets 11 \ 4 =
            ' 2, and the remainder 3 is left for slot 0, giving the list 2, 1.
            ThemeSelect = ThemeSelect Mod Puiss(TailleBase, i)
        Next i
        ListOfCod(0) = CInt(ThemeSelect)

        If ListOfThèmes IsNot Nothing Then
            With ListOfThèmes
                .Clear()
                ' Slots are scanned from 0 upward, so the list follows slot order. Empty slots add
                ' nothing, and a digit repeated in two slots adds the same index twice.
                For i = 0 To 9
                    If ListOfCod(i) > 0 Then
                        .Add(ListOfCod(i) - 1)
                    End If
                Next i
            End With
        End If
    End Sub
    '----------------------------------------------
    Public Sub New()
        Dim DateDDeB As Integer
        ' Counts the days from today to a fixed expiry date literal: positive before it, zero on
        ' that day, negative after it. VersAjour and the warnings below depend on this one value.
        DateDDeB = DateDiff(DateInterval.Day, Today, #11/1/2024#)
        InitializeComponent()
        ' The form registers itself as FormParent, which InfoMAJ and AUTOSTART later use as the
        ' MDI parent for child forms they create.
        FormParent = Me
        ' Clearing these references means any code that builds a child form only when its
        ' reference is Nothing will build a fresh one.
        FormDgt = Nothing
        MorfDgt = Nothing
        FormVac = Nothing
        CellABorder = 2
        CellYBorder = 2

        Me.WindowState = FormWindowState.Maximized
        ' The window is shown inside the constructor, so it is already on screen when the dialogs
        ' below and AUTOSTART run.
        Me.Show()

        ' The no-session state is applied first, then the mode-dependent visibility, before the
        ' licence and expiry logic re-enables anything.
        MENU_NOSESS()
        MENU_MAINBASE()
        If My.Settings.FirstStart Then
            With My.Settings
                ' On first start the language comes from the two-letter culture prefix, for
                ' example "de-DE" gives 3. An unlisted prefix such as "pt" falls back to 0, the
                ' same as "fr". The culture name needs at least two characters for Substring(0,
                ' 2).
                Select Case My.Application.Culture.ToString().Substring(0, 2)
                    Case "fr"
                        .ChoixLangue = 0
                    Case "en"
                        .ChoixLangue = 1
                    Case "es"
                        .ChoixLangue = 2
                    Case "de"
                        .ChoixLangue = 3
                    Case "it"
                        .ChoixLangue = 4
                    Case "ru"
                        .ChoixLangue = 5
                    Case "tr"
                        .ChoixLangue = 6
                    Case Else
                        .ChoixLangue = 0
                End Select
            End With
        End If
        ' Language setup runs after ChoixLangue may have been set just above, and before any
        ' localized text is used in the dialogs below.
        SelectLang()
        IniLang()
        OldNomFic = ""
        'petite sécurité anti-piratage 2/4
        VersAjour = DateDDeB > 0
        ' Notices appear from seven days before expiry onward. A licensed user gets one notice,
        ' shown only while FirstRappel is set. An unlicensed user gets a notice on every start:
        ' "expired" when the count is 0 or less, "tomorrow" at 1, and "in N days" from 2 to 7. For
        ' example, at 5 days the message reads five days and VersAjour stays True.
        If DateDDeB <= 7 Then
            If LicenceOk Then
                If My.Settings.FirstRappel Then
                    MonDial_Ok(Form_AIN_EnregOk_Txt + ".", FormPAR_NoLicence_Txt & My.Settings.CODELic & vbCrLf & vbCrLf & SansExpiration_Txt & vbCrLf & vbCrLf & MAJRecommand_Txt & DemanDerVer_Txt, "", Ico_Information)
                    ' Cleared right after the notice, so a licensed user sees it only once.
                    My.Settings.FirstRappel = False
                End If
            Else
                If DateDDeB <= 0 Then
                    MonDial_Ok(Mise_a_jour_txt, Expiration_Txt & vbCrLf & vbCrLf & DemanDerVer_Txt, Menu_Txt + " ?   ⌲  " + Form_AIN_VérifMAJ_Txt, Ico_Information)
                Else
                    If DateDDeB = 1 Then
                        MonDial_Ok(Mise_a_jour_txt, Expiration_Demain_Txt & vbCrLf & vbCrLf & DemanDerVer_Txt, "", Ico_Information)
                    Else
                        MonDial_Ok(Mise_a_jour_txt, Expiration_dans_txt & DateDDeB.ToString & " " & Mess_Jours_Txt & vbCrLf & vbCrLf & DemanDerVer_Txt, "", Ico_Information)
                    End If
                End If
            End If
            ' Both the expiry branch and the licensed branch end by painting the help menu and
            ' update item red, for any count of seven days or fewer.
            MenuAide.ForeColor = Color.Red
            TSMI_MAJ.ForeColor = Color.Red
        End If

        ' Runs after VersAjour has been set. AUTOSTART uses the same VersAjour Or LicenceOk
        ' condition, so a session is never opened automatically while the opening menus are
        ' locked.
        DEVERROUILLAGE_MENU()
        If VersAjour Or LicenceOk Then
            AUTOSTART()
        End If
        'Chargement des boutons options pour le menu déroulant
        TSMI_LastSess.Checked = My.Settings.SinceLastSess
        TSMI_InfoBulles.Checked = My.Settings.InfoBulles
        TSMI_MessAttente.Checked = My.Settings.MessAttente
        TSMI_FenContrôl.Checked = My.Settings.FenContrôl
        TSMI_ColorBttn.Checked = My.Settings.ColorBttn
        TSMI_Report.Checked = My.Settings.AfficherReport
        TSMI_CrenEnCom.Checked = My.Settings.CrenEnCom
        TSMI_ReperAxes.Checked = My.Settings.ReperAxes
        ' The axis-colour item is enabled only when the axis-marker option is checked.
        TSMI_CoulAxes.Enabled = TSMI_ReperAxes.Checked
        ' Both "select all" check marks, for planning and for model, mirror the single SelTout
        ' setting.
        TSMI_ToujourTouPlan.Checked = My.Settings.SelTout
        TSMI_ToujourtouMod.Checked = My.Settings.SelTout
        TSMI_GestionDepend.Checked = My.Settings.GestionDepend
        ' Theme indices are decoded last, after the language, licence and autostart steps.
        INIT_ListOfThèmes()
    End Sub
    '----------------------------------------------
    Public Sub InfoMAJ()
        ' FormAVA is created as an MDI child only the first time. Every call then moves it to
        ' (120, 220), reapplies its language and shows it again.
        If FormAVA Is Nothing Then
            FormAVA = New Form_AVA
            FormAVA.MdiParent = FormParent
        End If
        FormAVA.Location = New Point(120, 220)
        FormAVA.IniLang()
        FormAVA.Show()
    End Sub
    '----------------------------------------------
    Public Sub AUTOSTART()
        Dim SessName As String
        ' The default file name depends on the mode: weekly mode uses Extens_Fi0Tng and the other
        ' mode uses Extens_Fi0Gnt, each placed in RepParDef behind the "¹" marker.
        If CycleHebdo Then
            ' The last session is reopened only if the option is on, the stored file still exists,
            ' and it is not this mode-specific default file in the default folder.
            SessName = My.Settings.RepParDef & "¹" & Extens_Fi0Tng
        Else
            SessName = My.Settings.RepParDef & "¹" & Extens_Fi0Gnt
        End If
        ' These conditions are joined with And, not AndAlso, so FileExists runs even when the
        ' option is off. On success the session is opened with ImNotReady raised and then checked
        ' by SESSEVAL.
        If My.Settings.SinceLastSess And
            (My.Settings.FicDeLastSess <> SessName) And
            My.Computer.FileSystem.FileExists(My.Settings.FicDeLastSess) Then
            ImNotReady = True
            Ouvrir_Planning(True, False)
            ImNotReady = False
            SESSEVAL()
        ElseIf My.Settings.FirstStart Then
            ' On a first start with no reopened session, an unlicensed copy runs IniFirstBoot
            ' first. Then help page 1 and parameters page 9 open, and InfoMAJ appears as well when
            ' the language is not 0. FirstStart is not cleared in this method.
            If Not LicenceOk Then
                IniFirstBoot()
            End If
            If FormAID Is Nothing Then
                FormAID = New Form_AID
                FormAID.MdiParent = FormParent
            End If
            FormAID.Voir_Aide(1)
            OUVRIR_PARAMS(9)
            If My.Settings.ChoixLangue <> 0 Then
                InfoMAJ()
            End If
        End If
    End Sub
    '----------------------------------------------
    Public Sub Redémarrage_Requis()
        ' A "yes" reopens the planning the same way AUTOSTART does, with ImNotReady raised, but
        ' without running SESSEVAL afterwards.
        If MonDial_OuiNon(Redémarrage_requis_Txt, Changement_au_prochain_démarrage_Txt, VoulezVous_redémarrer_Txt, Ico_Question) Then
            ImNotReady = True
            Ouvrir_Planning(True, False)
            ImNotReady = False
        End If
    End Sub

    '----------------------------------------------************************************
    Private Sub ACTIVER_LES_MENUS_FORM()
        ''Menu Planning

        'contrôles visuels
        TSMI_LastSess.Enabled = True
        ' Enabler for non-weekly mode; it reads task state from ClsAll and ClsYll. When ModAll is
        ' True the All-side items are live, gated on ClsAll being idle; otherwise the Yll-side
        ' items are live, gated on ClsYll. Global menus such as Affichage and Options need both
        ' sides idle. Any edit here usually has a twin in ACTIVER_LES_MENUS_MORF.
        MenuFenêtres.Enabled = True
        MenuPlanning.Enabled = True
        MenuModèle.Enabled = True
        'affichage
        MenuAffichage.Enabled = Not ClsAll.TachEnCours And Not ClsYll.TachEnCours
        ' The page-navigation items and both separators are shown. The weekly variant leaves
        ' TSS_7_2 as it was.
        TSS_7_2.Visible = True
        TSMI_TaillePage.Visible = True
        TSMI_SautDePage.Visible = True
        TSS_7_1.Visible = True
        TSMI_PagePréc.Visible = True
        TSMI_PageSuiv.Visible = True

        'onglet bilans
        MenuBilan.Enabled = (ModAll And LiDAllMax > 0) Or
                             (Not ModAll And LiDYllMax > 0)

        'Distribution
        TSMI_DistributAll.Enabled = LiDAllMax > 0 And
                                    TailleFontAllBttn_Pre > 0
        TSMI_DistributYll.Enabled = LiDYllMax > 0 And
                                    TailleFontYllBttn_Pre > 0

        ' The umbrella item reads the per-side items assigned just above, so they must be set
        ' first. For example, with ModAll True and LiDAllMax 0, TSMI_DistributAll is False, so
        ' Distribution is False even if the Yll side has data.
        TSMI_Distribution.Enabled = (ModAll And TSMI_DistributAll.Enabled) Or
                                    (Not ModAll And TSMI_DistributYll.Enabled)
        TSMI_CompetAll.Enabled = TSMI_DistributAll.Enabled
        TSMI_CompetYll.Enabled = TSMI_DistributYll.Enabled

        'menu modification et options
        MenuModifier.Enabled = (ModAll And Not ClsAll.TachEnCours) Or
                               (Not ModAll And Not ClsYll.TachEnCours)

        'menu options
        MenuOptions.Enabled = Not ClsAll.TachEnCours And Not ClsYll.TachEnCours
        'Options-initialisations non effectuées
        MenuInitialisations.Enabled = Not ClsAll.TachEnCours And Not ClsYll.TachEnCours
        ' This variant enables the monthly objective item, which MENU_MAINBASE shows only outside
        ' weekly mode.
        TSMI_ObjMens.Enabled = Not ClsAll.TachEnCours And Not ClsYll.TachEnCours

        TSMI_TailleModule.Enabled = True
        TSMI_TailleCellule.Enabled = True
        TSMI_Thème.Enabled = True
        TSMI_ColorBttn.Enabled = True

        TSMI_Archives.Enabled = True
        TSMI_CodAdmin.Enabled = True
        ' Only this item depends on NeedCodA(); the archive and admin-code items next to it are
        ' always enabled.
        TSMI_ModeUtil.Enabled = NeedCodA()

        'Configuration-usuels non effectués
        TSMI_Personnel.Enabled = True
        TSMI_Tâches.Enabled = True
        TSMI_Prestations.Enabled = True
        TSMI_ControlCell.Enabled = (ModAll And LiDAllMax > 0) Or
                                   (Not ModAll And LiDYllMax > 0)
        TSMI_Agencer.Enabled = True
        ' Correspondence depends on All-side data only, whatever ModAll says.
        TSMI_Corresp.Enabled = LiDAllMax > 0
        ''stat/affich spéciaux
        TSMI_Stats.Enabled = ModAll
        TSMI_VoirLePlann.Enabled = Not ModAll
        TSMI_VoirLeModèle.Enabled = ModAll

        'petit RAZ des cases à cocher
        TSMI_SaufForced.Enabled = ModAll
        TSMI_SaufExternes.Enabled = ModAll
        TSMI_ForcedCompris.Enabled = ModAll
        TSMI_ExternesCompris.Enabled = ModAll

        ' The Forced and Externes filters exist only on the All side: they are enabled and shown
        ' only when ModAll is True. The Bloqued filters stay available on both sides.
        TSMI_SaufForced.Visible = ModAll
        TSMI_SaufExternes.Visible = ModAll
        TSMI_ForcedCompris.Visible = ModAll
        TSMI_ExternesCompris.Visible = ModAll

        ''Menu Editions et Options
        'outil espace
        TSMI_CollerZone.Enabled = False
        ' Both zone tools are reset to disabled on every refresh, whatever the mode.
        TSMI_EchangerZone.Enabled = False
        ''menu options
        TSMI_CalendrierOTT.Enabled = True
        'Menu Omnibase*************ATTENTION CYCLIQUE
        TSMI_FormRéduct.Checked = (My.Settings.FormAllReduct And ModAll) Or
                                   (My.Settings.FormYllReduct And Not ModAll)
        TSMI_TypeCyclique.Enabled = Not ClsAll.TachEnCours And Not ClsYll.TachEnCours
        ' Only this variant syncs the check mark with ModèleCyclique; MENU_MAINBASE hides the item
        ' in weekly mode.
        TSMI_TypeCyclique.Checked = ModèleCyclique
        ' All-side file and period actions need ModAll and an idle ClsAll. The copy and capture
        ' items further down check ModAll alone, so they stay usable while a task runs.
        TSMI_ChangerDePériode.Enabled = ModAll And
                                        Not ClsAll.TachEnCours
        TSMI_PeriodPréc.Enabled = ModAll And
                                  Not ClsAll.TachEnCours
        TSMI_PeriodSuiv.Enabled = ModAll And
                                  Not ClsAll.TachEnCours
        TSMI_EnregistrerLePlann.Enabled = ModAll And
                                          Not ClsAll.TachEnCours
        TSMI_Planif_PlanGénéral.Enabled = ModAll And
                                          Not ClsAll.TachEnCours
        TSMI_FaireUneCopiePlann.Enabled = ModAll
        TSMI_PlanFromModèle.Enabled = ModAll And
                                      Not ClsAll.TachEnCours
        TSMI_ZonFromModèle.Enabled = ModAll And
                                      Not ClsAll.TachEnCours
        TSMI_ZonFromTransMod.Enabled = ModAll And
                                       Not ClsAll.TachEnCours

        TSMI_ImporterUnPlann.Enabled = ModAll And
                                       Not ClsAll.TachEnCours
        TSMI_ImportPartiel.Enabled = ModAll And
                                     Not ClsAll.TachEnCours
        TSMI_CapturPlann.Enabled = ModAll
        TSMI_CapturPlannSR.Enabled = ModAll
        TSMI_PlanVersExcel.Enabled = ModAll And
                                      Not ClsAll.TachEnCours
        TSMI_PlanVersPDF.Enabled = ModAll And
                                   Not ClsAll.TachEnCours

        ' Mirror of the block above for the Yll side: each item needs ModAll False, and most of
        ' them also need an idle ClsYll.
        TSMI_EnregistrerLeModèle.Enabled = Not ModAll And
                                           Not ClsYll.TachEnCours
        TSMI_Planif_ModGénéral.Enabled = Not ModAll And
                                         Not ClsYll.TachEnCours
        TSMI_FaireUneCopieModèle.Enabled = Not ModAll
        TSMI_ImporterUnModèle.Enabled = Not ModAll And
                                        Not ClsYll.TachEnCours
        TSMI_CapturCycle.Enabled = Not ModAll
        TSMI_CapturCycleSR.Enabled = Not ModAll
        TSMI_ModVersExcel.Enabled = Not ModAll And
                                    Not ClsYll.TachEnCours
        TSMI_ModVersPDF.Enabled = Not ModAll And
                                  Not ClsYll.TachEnCours

        ' Check marks are copied from the active side. On the Yll side only the two Bloqued
        ' filters are synced, and the four All-only items keep their previous state while hidden.
        If ModAll Then
            TSMI_SaufBloqued.Checked = ClsAll.SaufBloqued
            TSMI_SaufForced.Checked = ClsAll.SaufForced
            TSMI_SaufExternes.Checked = ClsAll.SaufExternes
            TSMI_BloquedCompris.Checked = ClsAll.BloquedCompris
            TSMI_ForcedCompris.Checked = ClsAll.ForcedCompris
            TSMI_ExternesCompris.Checked = ClsAll.ExternesCompris
        Else
            TSMI_SaufBloqued.Checked = ClsYll.SaufBloqued
            TSMI_BloquedCompris.Checked = ClsYll.BloquedCompris
        End If
        ' Dependency management needs All-side data and ModAll, in the same way MENU_NOSESS
        ' disables it outside a session.
        TSMI_GestionDepend.Enabled = (LiDAllMax > 0) And ModAll
    End Sub
    '-------------------------------------------------------
    Private Sub ACTIVER_LES_MENUS_MORF()
        ''Menu Planning

        'activation des menus
        TSMI_LastSess.Enabled = True
        ' Weekly-mode counterpart of ACTIVER_LES_MENUS_FORM, reading task state from BBase.KlsAll
        ' and BBase.KlsYll instead. Differences: it enables TSMI_ObjHebdo rather than
        ' TSMI_ObjMens, and it does not touch TSS_7_2, TSMI_CalendrierOTT or the check mark of
        ' TSMI_TypeCyclique.
        MenuFenêtres.Enabled = True
        MenuPlanning.Enabled = True
        MenuModèle.Enabled = True
        'affichage
        MenuAffichage.Enabled = Not BBase.KlsAll.TachEnCours And Not BBase.KlsYll.TachEnCours
        TSS_7_1.Visible = True
        TSMI_PagePréc.Visible = True
        TSMI_PageSuiv.Visible = True
        TSMI_TaillePage.Visible = True
        TSMI_SautDePage.Visible = True

        'onglet bilans
        MenuBilan.Enabled = (ModAll And LiDAllMax > 0) Or
                            (Not ModAll And LiDYllMax > 0)

        'Distribution
        TSMI_DistributAll.Enabled = LiDAllMax > 0 And
                                    TailleFontAllBttn_Pre > 0
        TSMI_DistributYll.Enabled = LiDYllMax > 0 And
                                    TailleFontYllBttn_Pre > 0

        TSMI_Distribution.Enabled = (ModAll And TSMI_DistributAll.Enabled) Or
                                    (Not ModAll And TSMI_DistributYll.Enabled)
        TSMI_CompetAll.Enabled = TSMI_DistributAll.Enabled
        TSMI_CompetYll.Enabled = TSMI_DistributYll.Enabled

        MenuModifier.Enabled = (ModAll And Not BBase.KlsAll.TachEnCours) Or
                               (Not ModAll And Not BBase.KlsYll.TachEnCours)
        'menu options
        MenuOptions.Enabled = Not BBase.KlsAll.TachEnCours And
                              Not BBase.KlsYll.TachEnCours
        'Options-initialisations non effectuées
        MenuInitialisations.Enabled = Not BBase.KlsAll.TachEnCours And
                                      Not BBase.KlsYll.TachEnCours
        ' This variant enables the weekly objective item, the only one of the two objective items
        ' that MENU_MAINBASE shows in weekly mode.
        TSMI_ObjHebdo.Enabled = Not BBase.KlsAll.TachEnCours And
                                Not BBase.KlsYll.TachEnCours

        TSMI_TailleModule.Enabled = True
        TSMI_TailleCellule.Enabled = True
        TSMI_Thème.Enabled = True
        TSMI_ColorBttn.Enabled = True

        'archives codes admin budgets
        TSMI_Archives.Enabled = True
        TSMI_CodAdmin.Enabled = True
        TSMI_ModeUtil.Enabled = NeedCodA()

        'Personnels, Tâches, prestations
        TSMI_Personnel.Enabled = True
        TSMI_Tâches.Enabled = True
        TSMI_Prestations.Enabled = True
        TSMI_ControlCell.Enabled = (ModAll And LiDAllMax > 0) Or
                                   (Not ModAll And LiDYllMax > 0)
        TSMI_Agencer.Enabled = True
        TSMI_Corresp.Enabled = LiDAllMax > 0
        ''stat/affich spéciaux
        'affichage spéciaux
        TSMI_Stats.Enabled = ModAll
        TSMI_VoirLePlann.Enabled = Not ModAll
        TSMI_VoirLeModèle.Enabled = ModAll

        'petit RAZ des cases à cocher
        TSMI_SaufForced.Enabled = ModAll
        TSMI_SaufExternes.Enabled = ModAll
        TSMI_ForcedCompris.Enabled = ModAll
        TSMI_ExternesCompris.Enabled = ModAll

        TSMI_SaufForced.Visible = ModAll
        TSMI_SaufExternes.Visible = ModAll
        TSMI_ForcedCompris.Visible = ModAll
        TSMI_ExternesCompris.Visible = ModAll

        ''Menu Editions et Options
        'outil espace
        TSMI_CollerZone.Enabled = False
        TSMI_EchangerZone.Enabled = False
        'Menu Omnibase*************ATTENTION CYCLIQUE
        TSMI_FormRéduct.Checked = (My.Settings.FormAllReduct And ModAll) Or
                                   (My.Settings.FormYllReduct And Not ModAll)

        ' Enabled state is still set here even though MENU_MAINBASE hides the item in weekly mode.
        TSMI_TypeCyclique.Enabled = Not BBase.KlsAll.TachEnCours And
                                    Not BBase.KlsYll.TachEnCours
        TSMI_ChangerDePériode.Enabled = ModAll And
                                        Not BBase.KlsAll.TachEnCours
        TSMI_PeriodPréc.Enabled = ModAll And
                                  Not BBase.KlsAll.TachEnCours
        TSMI_PeriodSuiv.Enabled = ModAll And
                                  Not BBase.KlsAll.TachEnCours
        TSMI_EnregistrerLePlann.Enabled = ModAll And
                                          Not BBase.KlsAll.TachEnCours
        TSMI_Planif_PlanGénéral.Enabled = ModAll And
                                          Not BBase.KlsAll.TachEnCours
        TSMI_FaireUneCopiePlann.Enabled = ModAll
        TSMI_PlanFromModèle.Enabled = ModAll And
                                      Not BBase.KlsAll.TachEnCours
        TSMI_ZonFromModèle.Enabled = ModAll And
                                      Not BBase.KlsAll.TachEnCours
        TSMI_ZonFromTransMod.Enabled = ModAll And
                                       Not BBase.KlsAll.TachEnCours

        TSMI_ImporterUnPlann.Enabled = ModAll And
                                       Not BBase.KlsAll.TachEnCours
        TSMI_ImportPartiel.Enabled = ModAll And
                                     Not BBase.KlsAll.TachEnCours
        TSMI_CapturPlann.Enabled = ModAll
        TSMI_CapturPlannSR.Enabled = ModAll
        TSMI_PlanVersExcel.Enabled = ModAll And
                                     Not BBase.KlsAll.TachEnCours
        TSMI_PlanVersPDF.Enabled = ModAll And
                                   Not BBase.KlsAll.TachEnCours

        TSMI_EnregistrerLeModèle.Enabled = Not ModAll And
                                           Not BBase.KlsYll.TachEnCours
        TSMI_Planif_ModGénéral.Enabled = Not ModAll And
                                         Not BBase.KlsYll.TachEnCours
        TSMI_FaireUneCopieModèle.Enabled = Not ModAll
        TSMI_ImporterUnModèle.Enabled = Not ModAll And
                                        Not BBase.KlsYll.TachEnCours
        TSMI_CapturCycle.Enabled = Not ModAll
        TSMI_CapturCycleSR.Enabled = Not ModAll
        TSMI_ModVersExcel.Enabled = Not ModAll And
                                    Not BBase.KlsYll.TachEnCours
        TSMI_ModVersPDF.Enabled = Not ModAll And
                                  Not BBase.KlsYll.TachEnCours

        ' Same side-by-side copy of the filter check marks as in the non-weekly variant, taken
        ' from the BBase objects.
        If ModAll Then
            TSMI_SaufBloqued.Checked = BBase.KlsAll.SaufBloqued
            TSMI_SaufForced.Checked = BBase.KlsAll.SaufForced
            TSMI_SaufExternes.Checked = BBase.KlsAll.SaufExternes
            TSMI_BloquedCompris.Checked = BBase.KlsAll.BloquedCompris
            TSMI_ForcedCompris.Checked = BBase.KlsAll.ForcedCompris
            TSMI_ExternesCompris.Checked = BBase.KlsAll.ExternesCompris
        Else
            TSMI_SaufBloqued.Checked = BBase.KlsYll.SaufBloqued
            TSMI_BloquedCompris.Checked = BBase.KlsYll.BloquedCompris
        End If
        TSMI_GestionDepend.Enabled = (LiDAllMax > 0) And ModAll
    End Sub
    '----------------------------------------------
    Public Sub IniLang_ChangePériode()
        ' Chooses the period wording. Weekly mode uses week labels. Otherwise the CycleMens
        ' setting picks month wording, where the synthesis label says "month" only when ModAll is
        ' True, or cycle wording. The monthly-objective text is set only in the non-weekly
        ' branches, where that item is visible.
        If CycleHebdo Then
            TSMI_SynthèCyc.Text = Form_AIN_SynthèSem_Txt
            TSMI_ChangerDePériode.Text = Form_AIN_ChangerDeSem_Txt
            TSMI_PeriodPréc.Text = Form_AIN_SemPréc_Txt
            TSMI_PeriodSuiv.Text = Form_AIN_SemSuiv_Txt
        Else
            If My.Settings.CycleMens Then
                TSMI_ObjMens.Text = Form_AIN_DurTraMois_Txt
                If ModAll Then
                    TSMI_SynthèCyc.Text = Form_AIN_SynthèMois_Txt
                Else
                    TSMI_SynthèCyc.Text = Form_AIN_SynthèCyc_Txt
                End If
                TSMI_ChangerDePériode.Text = Form_AIN_ChangerDeMois_Txt
                TSMI_PeriodPréc.Text = Form_AIN_MoisPréc_Txt
                TSMI_PeriodSuiv.Text = Form_AIN_MoisSuiv_Txt
            Else
                TSMI_ObjMens.Text = Form_AIN_DurTraCyc_Txt
                TSMI_SynthèCyc.Text = Form_AIN_SynthèCyc_Txt
                TSMI_ChangerDePériode.Text = Form_AIN_ChangerDeCycle_Txt
                TSMI_PeriodPréc.Text = Form_AIN_CyclePréc_Txt
                TSMI_PeriodSuiv.Text = Form_AIN_CycleSuiv_Txt
            End If
        End If
    End Sub
    '----------------------------------------------
    Private Sub ACTIVER_LES_MENUS()
        ' Picks the enabler that matches the current mode. The shared steps after it then run for
        ' either mode.
        If CycleHebdo Then
            ACTIVER_LES_MENUS_MORF()
        Else
            ACTIVER_LES_MENUS_FORM()
        End If
        'ces menus sont à activer quelque soit la base
        MENU_MAINBASE()
        ' Theme handling and period labels are refreshed after the enabling pass and
        ' MENU_MAINBASE, so they follow the current CycleHebdo, CycleMens and ModAll values.
        TimThèmes_Action()
        IniLang_ChangePériode()
    End Sub


End Class
