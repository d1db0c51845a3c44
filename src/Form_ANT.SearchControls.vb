' Drives the search for a solution and the backup navigation on this form, and keeps its buttons,
' tooltips and the other open windows in step with a shared ClsAll state. Bttn_Che_Clicked saves
' the display state, lowers the visible counts, locks the interface through Verrouillage and
' starts the background search with SolQuest. RestitutionDeSol undoes those steps in reverse,
' shows the solution or backup buttons and may offer an analysis of the blocking. The reset button
' works in two stages, chosen by the ReturnToBack and ReadyForReset flags. The tooltip helpers
' write nothing when the InfoBulles setting is off or BullAide is Nothing.
Partial Public Class Form_ANT
    Inherits System.Windows.Forms.Form
    ' 
    ' ================= FORM_ANT (Cerveau) ==============================
    ' 
    Private Sub BullAide_BttnChe(ByVal TypAnom As Integer)
        ' Each TypAnom from 0 to 5 picks one tooltip text for the search button. Any other value
        ' leaves the current tooltip as it is.
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide
                    ' BullAide_init calls this with 0, so the first tooltip is the Aid0 text until
                    ' a caller passes another kind.
                    Select Case TypAnom
                        Case 0 : .SetToolTip(Bttn_Che, Bttn_Che_Aid0)
                        Case 1 : .SetToolTip(Bttn_Che, Bttn_Che_Aid1)
                        Case 2 : .SetToolTip(Bttn_Che, Bttn_Che_Aid2)
                        Case 3 : .SetToolTip(Bttn_Che, Bttn_Che_Aid3)
                        Case 4 : .SetToolTip(Bttn_Che, Bttn_Che_Aid4)
                        Case 5 : .SetToolTip(Bttn_Che, Miss_APourv_HorsZon_Txt & ".")
                    End Select
                End With
            End If
        End If
    End Sub
    Private Sub BullAide_BttnStats()
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide
                    ' The tooltip follows the button's caption. When the caption is the v1 label,
                    ' the v2 help text is used, and the v1 help text in every other case.
                    If Bttn_Stats.Text = FormANT_Bttn_Stats_v1_Txt Then
                        .SetToolTip(Bttn_Stats, Bttn_Stats_v2_Aid)
                    Else
                        .SetToolTip(Bttn_Stats, Bttn_Stats_v1_Aid)
                    End If
                End With
            End If
        End If
    End Sub
    Public Sub BullAide_BttnEcarDeVis()
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then
                With BullAide
                    ' CycleMensuel chooses between the monthly and the regular help text for every
                    ' line. A line whose DgtRen flag is set gets the same text plus a blank line
                    ' and the reinforcement status note, so the two loops differ only in the base
                    ' text.
                    If CycleMensuel Then
                        For L As Integer = 0 To LiDAllMax - 1
                            If ClsAll.DgtRen(L) Then
                                .SetToolTip(Bttn_EcarDeVis(L), Bttn_EcarDeVis_Mens_Aid & vbCrLf & vbCrLf & "➦  " & BullAid_Statut_Renfort_txt)
                            Else
                                .SetToolTip(Bttn_EcarDeVis(L), Bttn_EcarDeVis_Mens_Aid)
                            End If
                        Next
                    Else
                        For L As Integer = 0 To LiDAllMax - 1
                            If ClsAll.DgtRen(L) Then
                                .SetToolTip(Bttn_EcarDeVis(L), Bttn_EcarDeVis_Aid & vbCrLf & vbCrLf & "➦  " & BullAid_Statut_Renfort_txt)
                            Else
                                .SetToolTip(Bttn_EcarDeVis(L), Bttn_EcarDeVis_Aid)
                            End If
                        Next
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the ToolTip from scratch and then calls the helpers that depend on state, so a
    ''' changed setting or a new state is picked up by calling this again.
    ''' </summary>
    Public Sub BullAide_init()
        ' ----------------------------------- BULLES D'AIDE -------------------------------------
        If BullAide IsNot Nothing Then
            ' The old ToolTip is disposed before it is dropped, so its texts no longer stay
            ' attached to the controls when a new one is created.
            BullAide.Dispose()
        End If
        BullAide = Nothing
        ' With the setting off, BullAide stays Nothing, and the helper calls at the end then do
        ' nothing.
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' ToolTip delays are in milliseconds: each tip stays 5 s, appears after 1 s, and
                ' switching to another control shows its tip after 0.5 s.
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True
                ' Every per-line control from index 0 to LiDAllMax - 1 gets its tooltip here, so
                ' the control arrays must hold at least LiDAllMax entries.
                For L As Integer = 0 To LiDAllMax - 1
                    .SetToolTip(UpDo_MaxDeTouVa(L), UpDo_MaxDeTouVa_Zon_Aid)
                    .SetToolTip(UpDo_VacConsec(L), UpDo_VacConsec_Zon_Aid)
                    .SetToolTip(UpDo_MaxDeWET(L), UpDo_MaxDeWET_Zon_Aid)
                    .SetToolTip(Lbl_MaxDeTouVa(L), Lbl_MaxDeTouVaSurZon_Aid)
                    .SetToolTip(Lbl_VacConsec(L), Lbl_VacConsecSurZon_Aid)
                    .SetToolTip(UpDo_HrConsec(L), UpDo_HrConsec_Aid)
                    .SetToolTip(Bttn_BloqLin(L), Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Pre(L), Bttn_Pre_Aid)
                    .SetToolTip(Bttn_Nom(L), Bttn_Nom_Aid)
                    .SetToolTip(Bttn_EcarDeZon(L), Bttn_EcarDeZon_Aid)
                Next
                For L As Integer = 0 To LiDAllMax - 1
                    .SetToolTip(Lbl_MinHeb(L), Lbl_MinHeb_Zon_Aid)
                    .SetToolTip(Lbl_MaxDeWECT(L), Lbl_MaxDeWECT_Zon_Aid)
                    .SetToolTip(Lbl_MaxDeWET(L), Lbl_MaxDeWET_Zon_Aid)
                Next
                .SetToolTip(Bttn_Res, Bttn_Res_Aid)
                .SetToolTip(Bttn_BackUpSuiv, Bttn_BackUpSuiv_Aid)
                .SetToolTip(Bttn_BackUpPrec, Bttn_BackUpPrec_Aid)
                .SetToolTip(Bttn_SupprBackUp, Bttn_SupprBackUp_Aid)
                .SetToolTip(Bttn_AffichExt, Bttn_AffichExt_Aid)
                .SetToolTip(Bttn_AfficheCP, Bttn_AfficheCP_Aid)
                .SetToolTip(Bttn_TypCpt, Bttn_TypCpt_Aid)
                .SetToolTip(Bttn_CptN, Bttn_CptN_Aid)
                .SetToolTip(Bttn_CptJ, Bttn_CptJ_Aid)
                .SetToolTip(Bttn_Sol, BttnSol_Aid)
                .SetToolTip(Bttn_CopiSol, Form_AIN_CopierLePlanning_Txt)
                .SetToolTip(Bttn_BloqAll, Bttn_BloqAll_Aid)
                .SetToolTip(Lbl_TitrEcarTot, Lbl_EcarTot_Aid)
                .SetToolTip(Lbl_EcarTot, Lbl_EcarTot_Aid)
                .SetToolTip(Lbl_TotEcarZon, Lbl_TotEcarZon_Aid)
                .SetToolTip(Lbl_TitrEcarZon, Lbl_TotEcarZon_Aid)
                .SetToolTip(Bttn_Caler, Bttn_Caler_Aid)
                .SetToolTip(Bttn_IniPar, Bttn_IniPar_Aid)
                .SetToolTip(Bttn_CopIni, Bttn_CopIni_Aid)
            End With
        End If
        ' These run after the fixed texts because their texts depend on current state: the anomaly
        ' kind, the stats caption, CycleMensuel and DgtRen.
        Bullaide_JrsConsec()
        BullAide_BttnChe(0)
        BullAide_BttnStats()
        BullAide_BttnEcarDeVis()
        Bullaide_Blocage()
        ' --------------------------------------------------------------------------------------------------
    End Sub
    Private Sub Bttn_Res_MouseDown(sender As Object, e As MouseEventArgs)
        ' Only records which control was last pressed, before the Click event is handled.
        ControlNameSelected = "Bttn_Res"
    End Sub
    ''' <summary>
    ''' True marks every line as free and sets both cell locks. False restores the line and lock
    ''' flags saved for the current backup, IdBackEnCours. In both cases each line's lock button is
    ''' redrawn and the two cell buttons are recoloured.
    ''' </summary>
    Private Sub BloqBack_AllLin(ByVal BttnRetour As Boolean)
        ' --------------- Lien avec la base --- Retour à la baseALL ------------
        With ClsAll
            If BttnRetour Then
                .FreeCell_Lock = True
                .FullCell_Lock = True
                For L As Integer = 0 To LiDAllMax - 1
                    .BloqLin_Lib(L) = True
                    .DgtLib(L) = True
                    Dessin_BttnBloqLin(L)
                Next
            Else
                ' À l'initialisation, lors du retour à la situation initiale 
                .FreeCell_Lock = .FreeCell_LockSol(.IdBackEnCours)
                .FullCell_Lock = .FullCell_LockSol(.IdBackEnCours)
                For L As Integer = 0 To LiDAllMax - 1
                    ' The saved arrays are indexed first by line and then by backup number, so
                    ' IdBackEnCours must be a valid backup index here.
                    .BloqLin_Lib(L) = .BloqLin_LibSol(L)(.IdBackEnCours)
                    .DgtLib(L) = .DgtLib_Sol(L)(.IdBackEnCours)
                    Dessin_BttnBloqLin(L)
                Next
            End If
            Colorer_Bttn_freeCell()
            Colorer_Bttn_FullCell()
        End With
    End Sub
    Private Sub Bttn_BackUpPrec_Clicked()
        With ClsAll
            If .LstBackSol IsNot Nothing Then
                ' The bounds check stops PremKoallBack from being read with a bad index. When it
                ' fails, the index goes back to 0 and nothing is restored.
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoallBack.Count Then
                    .IdSolEnCours = 0
                    ' The selection of the backup being left is erased before the index moves,
                    ' because its bounds are read at the old index.
                    FormAll.Effacer_ZoneSelect(.PremKoallBack(.IdBackEnCours), .DernKoallBack(.IdBackEnCours))
                    .IdBackEnCours -= 1
                    ' Going back wraps around. With 3 backups and index 0, the index becomes -1
                    ' and then 2, the last one.
                    If .IdBackEnCours < 0 Then .IdBackEnCours = .LstBackSol.Count - 1

                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If
            End If
        End With
    End Sub
    Private Sub Bttn_BackUpSuiv_Clicked()
        With ClsAll
            If .LstBackSol IsNot Nothing Then
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoallBack.Count Then
                    .IdSolEnCours = 0
                    FormAll.Effacer_ZoneSelect(.PremKoallBack(.IdBackEnCours), .DernKoallBack(.IdBackEnCours))
                    .IdBackEnCours += 1
                    ' Going forward wraps the other way. With 3 backups and index 2, the index
                    ' becomes 3, which is greater than 2, so it resets to 0.
                    If .IdBackEnCours > .LstBackSol.Count - 1 Then .IdBackEnCours = 0
                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If
            End If
        End With
    End Sub
    Private Sub Bttn_SupprBackUp_Clicked()
        With ClsAll
            .IdSolEnCours = 0
            ' The zone bounds are read at the current index before SupprBackUp removes that
            ' backup, and then the list is shown again from what remains.
            FormAll.Effacer_ZoneSelect(.PremKoallBack(.IdBackEnCours), .DernKoallBack(.IdBackEnCours))
            .SupprBackUp()
            RESTIT_LstSolFromBack()
            If .LstBackSol Is Nothing Then
                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False
            Else
                ' Previous and next only make sense with at least two backups. The delete button
                ' shows as long as one is left.
                Bttn_BackUpPrec.Visible = .LstBackSol.Count > 1
                Bttn_BackUpSuiv.Visible = .LstBackSol.Count > 1
                Bttn_SupprBackUp.Visible = .LstBackSol.Count > 0

                ' The solution arrows need at least one backup and more than one solution
                ' returned. Bttn_BloqAll is shown exactly when they are hidden.
                Bttn_SolPrec.Visible = .LstBackSol.Count > 0 And .NumDeSolRet > 1
                Bttn_SolSuiv.Visible = .LstBackSol.Count > 0 And .NumDeSolRet > 1

                Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
            End If
        End With
    End Sub
    ''' <summary>
    ''' Puts the interface in the state used while a search runs. Every action that could change the
    ''' plan is hidden or disabled, and only Bttn_Fin and Bttn_Blo are shown.
    ''' </summary>
    Public Sub Verrouillage()
        Bttn_Res.Visible = False
        Bttn_Che.Visible = False
        Bttn_BackUpPrec.Visible = False
        Bttn_BackUpSuiv.Visible = False
        Bttn_SupprBackUp.Visible = False
        Bttn_FreeCell.Visible = False
        Bttn_FullCell.Visible = False
        Bttn_BloqAll.Visible = False
        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_CopiSol.Visible = False
        For L As Integer = 0 To LiDAllMax - 1
            Bttn_BloqLin(L).Enabled = False
            Bttn_Pre(L).Enabled = False
        Next
        Bttn_Stats.Enabled = False
        Bttn_Caler.Enabled = False
        Bttn_IniPar.Enabled = False
        Bttn_CopIni.Enabled = False
        Bttn_Fin.Visible = True
        Bttn_Blo.Visible = True
        ' Repaints the form at once, so the locked state is visible before the long task starts.
        Refresh()

        ' --------------------------- OPTIONS ---------------------------
        If FormCop IsNot Nothing Then FormCop.Verrouillage()
        If FormATT IsNot Nothing Then FormATT.Verrouillage()
        If FormLLa IsNot Nothing Then FormLLa.Verrouillage()
        If FormVac IsNot Nothing Then FormVac.Verrouillage(True)
        If FormDgt IsNot Nothing Then FormDgt.Verrouillage(True)
        If FormGnt IsNot Nothing Then FormGnt.Verrouillage(True)
        If FormDAS IsNot Nothing Then FormDAS.Verrouillage(True)
        If FormRAS IsNot Nothing Then FormRAS.Verrouillage(True)

        ' The main window's menus and planning commands are switched off as well, including
        ' export, so nothing can load, save or change the period during the search.
        Form_AIN.MenuSession.Enabled = False
        Form_AIN.MenuAffichage.Enabled = False
        Form_AIN.MenuModifier.Enabled = False
        Form_AIN.MenuOptions.Enabled = False
        Form_AIN.MenuInitialisations.Enabled = False

        Form_AIN.TSMI_ChangerDePériode.Enabled = False
        Form_AIN.TSMI_PeriodPréc.Enabled = False
        Form_AIN.TSMI_PeriodSuiv.Enabled = False
        Form_AIN.TSMI_EnregistrerLePlann.Enabled = False
        Form_AIN.TSMI_Planif_PlanGénéral.Enabled = False
        Form_AIN.TSMI_PlanFromModèle.Enabled = False
        Form_AIN.TSMI_ZonFromModèle.Enabled = False
        Form_AIN.TSMI_ZonFromTransMod.Enabled = False
        Form_AIN.TSMI_ImporterUnPlann.Enabled = False
        Form_AIN.TSMI_ImportPartiel.Enabled = False
        Form_AIN.TSMI_PlanVersExcel.Enabled = False
        Form_AIN.TSMI_PlanVersPDF.Enabled = False
        ' ---------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Undoes Verrouillage, but several controls come back only under conditions instead of
    ''' plainly. Bttn_BackUpPrec, Bttn_BackUpSuiv, Bttn_SupprBackUp and the solution arrows are left
    ''' to the caller.
    ''' </summary>
    Public Sub Déverrouillage()
        Bttn_Res.Visible = True
        Bttn_Che.Visible = True
        Bttn_FreeCell.Visible = True
        Bttn_FullCell.Visible = True
        Bttn_BloqAll.Visible = True
        Bttn_CopiSol.Visible = True
        For L As Integer = 0 To LiDAllMax - 1
            Bttn_BloqLin(L).Enabled = True
            Bttn_Pre(L).Enabled = True
        Next
        ' The stats, alignment and initialisation buttons return only when the reduced-form
        ' setting is off and ClsAll has no task running.
        Bttn_Stats.Enabled = Not My.Settings.FormAllReduct And Not ClsAll.TachEnCours
        Bttn_Caler.Enabled = Not My.Settings.FormAllReduct And Not ClsAll.TachEnCours
        Bttn_IniPar.Enabled = Not My.Settings.FormAllReduct And Not ClsAll.TachEnCours
        Bttn_CopIni.Enabled = Not My.Settings.FormAllReduct And Not ClsAll.TachEnCours
        Bttn_Fin.Visible = False
        Bttn_Blo.Visible = False

        ' --------------------------------------- OPTIONS ---------------------------------------
        If FormCop IsNot Nothing Then FormCop.Déverrouillage()
        If FormATT IsNot Nothing Then FormATT.Déverrouillage()
        If FormLLa IsNot Nothing Then FormLLa.Déverrouillage()
        If FormDAS IsNot Nothing Then FormDAS.Verrouillage(False)
        If FormRAS IsNot Nothing Then FormRAS.Verrouillage(False)

        ' The vacation, Dgt and Gnt windows and most menus stay locked while ClsYll still has a
        ' task running. MenuModifier is always re-enabled.
        If Not ClsYll.TachEnCours Then
            If FormVac IsNot Nothing Then FormVac.Verrouillage(False)
            If FormDgt IsNot Nothing Then FormDgt.Verrouillage(False)
            If FormGnt IsNot Nothing Then FormGnt.Verrouillage(False)
        End If

        Form_AIN.MenuSession.Enabled = Not ClsYll.TachEnCours
        Form_AIN.MenuAffichage.Enabled = Not ClsYll.TachEnCours
        Form_AIN.MenuModifier.Enabled = True
        Form_AIN.MenuOptions.Enabled = Not ClsYll.TachEnCours
        Form_AIN.MenuInitialisations.Enabled = Not ClsYll.TachEnCours

        ' The period, save, planning and import commands follow ModAll. Excel and PDF export are
        ' always re-enabled.
        Form_AIN.TSMI_ChangerDePériode.Enabled = ModAll
        Form_AIN.TSMI_PeriodPréc.Enabled = ModAll
        Form_AIN.TSMI_PeriodSuiv.Enabled = ModAll
        Form_AIN.TSMI_EnregistrerLePlann.Enabled = ModAll
        Form_AIN.TSMI_Planif_PlanGénéral.Enabled = ModAll
        Form_AIN.TSMI_PlanFromModèle.Enabled = ModAll
        Form_AIN.TSMI_ZonFromModèle.Enabled = ModAll
        Form_AIN.TSMI_ZonFromTransMod.Enabled = ModAll
        Form_AIN.TSMI_ImporterUnPlann.Enabled = ModAll
        Form_AIN.TSMI_ImportPartiel.Enabled = ModAll
        Form_AIN.TSMI_PlanVersExcel.Enabled = True
        Form_AIN.TSMI_PlanVersPDF.Enabled = True
        ' ---------------------------------------------------------------------------------------

    End Sub
    ''' <summary>
    ''' True only when Bttn_Che_Clicked lowered CptVisOtt by the unavailable shifts.
    ''' RestitutionDeSol reads it to decide whether to add them back, then clears it.
    ''' </summary>
    Private CptIndispOtes As Boolean
    Private Sub Bttn_Che_Clicked(sender As Object, e As EventArgs)
        'Captures de l'action des touches CTRL et ALT par un utilisateur
        Dim VariablePourModifTouche As Boolean = False
        ' Loops for as long as CTRL_ALT returns True, so the search does not start while it
        ' reports True.
        While CTRL_ALT()
        End While

        With ClsAll
            ' Préparation à la recherche d'une Solution Dérivée
            MonDial_PopUp("", FormANT_Forced_Stop_Txt, "", Ico_Cerveau, 2)
            ' The backup plan is built only once. Later searches reuse it as long as BackIsReady
            ' stays set.
            If Not .BackIsReady Then .INIT_BackPln()
            ' Clearing both reset flags before Montrer_BttnReset makes the reset button show its
            ' second caption during and after this search.
            .ReturnToBack = False
            .ReadyForReset = False
            Montrer_BttnReset()

            ' AffichExt is saved so that both the end of this method and RestitutionDeSol can put
            ' it back. A refusal below exits before the interface is locked.
            Old_AffichExt = .AffichExt
            If Not .AffichExt Then
                If Not MonDial_OuiNon("", FormANT_PrisEnComptExt_Txt, VoulezVous_Continuer_Txt, Ico_ExclamOrange) Then
                    Exit Sub
                End If
            End If

            If FormCop IsNot Nothing Then
                FormCop.Rafraichir()
                FormCop.BackColor = BCoulOptInfo_Rech
                FormCop.ForeColor = FCoulOptInfo_Rech
                FormCop.Refresh()
                ' The FormCop position is saved here and put back by RestitutionDeSol.
                MemLocX = FormCop.Location.X
                MemLocY = FormCop.Location.Y
            End If

            Bttn_Sol_AuMax(0)
            With Bttn_Sol
                .BackColor = BCoulOptInfo_Rech
                .ForeColor = FCoulOptInfo_Rech
                .Text = FormANT_LblSol_v1_Txt
                ' LblSol_TxtEnCours records which caption Bttn_Sol is showing. Here it is set to
                ' 1, to match the v1 text.
                LblSol_TxtEnCours = 1

                .Visible = True
                .Refresh()
            End With

            ' Capture du nmbre de Vacations Indisponibles (y compris Vacation allouées long. initialisées)
            CptIndispOtes = .AfficheCP
            ' When AfficheCP is off, the counts are left unchanged and CptIndispOtes stays False,
            ' so nothing is added back later.
            If .AfficheCP Then
                For L As Integer = 0 To LiDAllMax - 1
                    Cpt_VIndiOtt(L) = .Compt_VacIndisp(L)
                    ' Visible counts are lowered by the unavailable shifts for the search.
                    ' RestitutionDeSol adds the same Cpt_VIndiOtt back, blocked or not, and
                    ' only if they were taken off here.
                    .CptVisOtt(L) -= Cpt_VIndiOtt(L)
                Next
            End If

            ' Verrouillage de toutes commandes
            Verrouillage()

            ' Any open FormMES window is closed before the chronometer starts.
            If FormMES IsNot Nothing Then FormMES.Close()

            ChronoAllStart()
            ' Phase_II takes the deep-mode setting. Bttn_Fin_Clicked later uses it to choose
            ' between a confirmed stop and StopCombi.
            .Phase_II = My_Settings_ModeDeepA
            .TacheDeFond_ReadyToGo()

            .SolQuest()
            .AffichExt = Old_AffichExt
        End With
        ' The planning on the main window is suspended while the search is active. BttnReset_Click
        ' lifts the suspension with PLANSUSPEND(False).
        Form_AIN.PLANSUSPEND(True)
        If FormIMP IsNot Nothing Then FormIMP.Focus()
    End Sub
    ''' <summary>
    ''' Ends a search. It closes the background task, restores AffichExt and unlocks the interface,
    ''' then restores the counts and the display depending on whether the solving stopped on a
    ''' blocked column.
    ''' </summary>
    Public Sub RestitutionDeSol()

        With ClsAll
            .TacheDeFond_Close()
            .AffichExt = Old_AffichExt
            Déverrouillage()
            .RESTIT_LLcNoDisp()
            ' The flag is cleared before the loop, so a second call does not add the same counts
            ' twice.
            If CptIndispOtes Then
                CptIndispOtes = False
                For L As Integer = 0 To LiDAllMax - 1
                    .CptVisOtt(L) += Cpt_VIndiOtt(L)
                Next
            End If
            ' With a blocked column, the chronometer stops and every solution button is hidden.
            ' Otherwise the solutions are shown again from the current backup.
            If .ColBloquée Then
                ChronoAllStop()
                Bttn_Sol.Visible = False
                Bttn_SolPrec.Visible = False
                Bttn_SolSuiv.Visible = False
                If FormCop Is Nothing = False Then FormCop.RestitFormDéfaut()
            Else
                RESTIT_LstSolFromBack()
            End If
            If FormCop IsNot Nothing Then
                FormCop.Location = New Point(MemLocX, MemLocY)
                FormCop.Focus()
            End If

            If .LstBackSol Is Nothing Then
                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False
            Else
                ' In VB, And binds tighter than Or. So with one backup the arrows show only if
                ' ColBloquée is set, and with two or more they always show.
                Bttn_BackUpPrec.Visible = .LstBackSol.Count > 1 Or .LstBackSol.Count > 0 And .ColBloquée
                Bttn_BackUpSuiv.Visible = .LstBackSol.Count > 1 Or .LstBackSol.Count > 0 And .ColBloquée
                Bttn_SupprBackUp.Visible = .LstBackSol.Count > 0
            End If

            ' Lancement ou non de L'Analyse du Blocage
            If .NumDeSolFound = 0 And Not .ColBloquée And Not .AnomaDistrib Then
                ' OptAnalyseBlocAll alternates between runs. With it off, the user gets a hint and
                ' the flag is set, so the next search that fails shows the full blocking message
                ' and clears the flag again.
                If OptAnalyseBlocAll Then
                    Dim MsgBlocage As String = .Message_Blocage()

                    ' A positive TotOfBloc selects the dialog with the warning sign and the
                    ' "blocking found" title. Otherwise the plain message is shown.
                    If OBase.ClsAll.TotOfBloc > 0 Then
                        MonDial_BigOk_Sign(FormANT_LblSol_v3_Txt, MsgBlocage, "⚠", BlocageDéter_Txt, Ico_NoFound)
                    Else
                        MonDial_BigOk(FormANT_LblSol_v3_Txt, MsgBlocage, "", Ico_NoFound)
                    End If
                    OptAnalyseBlocAll = False
                Else
                    MonDial_BigOk(FormANT_LblSol_v3_Txt, FormANT_VoirBlocage_Txt, "", Ico_NoFound)
                    OptAnalyseBlocAll = True
                End If
            End If
        End With
    End Sub
    Private Sub Bttn_Che_MouseDown(sender As Object, e As MouseEventArgs)
        ' Only records which control was last pressed, before the Click event is handled.
        ControlNameSelected = "Bttn_Che"
    End Sub
    Public Sub InnaccesSol()
        ' Points the index back at the first backup and hides every solution and backup navigation
        ' button.
        ClsAll.IdBackEnCours = 0
        Bttn_Sol.Visible = False
        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_BackUpPrec.Visible = False
        Bttn_BackUpSuiv.Visible = False
        Bttn_SupprBackUp.Visible = False
    End Sub
    ''' <summary>
    ''' Frees every line whose DgtLib is False. Their cells become free again, Externe is cleared
    ''' except on Forced cells, and the Pre button is re-enabled.
    ''' </summary>
    Public Sub DebloqTout()
        With ClsAll
            For L As Integer = 0 To LiDAllMax - 1
                If Not .DgtLib(L) Then
                    .DgtLib(L) = True
                    Bttn_Pre(L).Enabled = True
                    For C As Integer = DebColAll To FinColAll
                        If Not .LLcPln(C, L).Forced Then .LLcPln(C, L).Externe = False
                        .LLcPln(C, L).LLibre = True
                    Next
                    Montrer_LigneVisée(L)
                End If
                ' Runs for every line, not only the freed ones, so after the loop every
                ' BloqLin_Lib is True and matches DgtLib.
                .BloqLin_Lib(L) = .DgtLib(L)
            Next
            .FreeCell_Lock = True
            .FullCell_Lock = True
            Colorer_Bttn_freeCell()
            Colorer_Bttn_FullCell()
        End With
        Bullaide_Blocage()
    End Sub
    Public Sub Colorer_BttnRes()
        With Bttn_Res
            ' While a solution or a temporary plan is shown, the colour shows which reset stage
            ' comes next: aqua for the first caption, white for the second. Otherwise the theme
            ' colours are used.
            If ClsAll.SolutEnCours Or ClsAll.PlanTempo Then
                If Bttn_Res.Text = FormANT_Bttn_Res1_Txt Then
                    .BackColor = Color.Aqua
                Else
                    .BackColor = Color.White
                End If
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnRes
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnRes
            End If
        End With
    End Sub
    Private Sub Montrer_BttnReset()
        ' The first caption needs ReadyForReset, together with either ReturnToBack or a backup
        ' that is not ready yet.
        If ((ClsAll.ReturnToBack Or Not ClsAll.BackIsReady) And ClsAll.ReadyForReset) Then
            Bttn_Res.Text = FormANT_Bttn_Res1_Txt
        Else
            Bttn_Res.Text = FormANT_Bttn_Res2_Txt
        End If
        Colorer_BttnRes()
        ' Moving focus away from the button is only cosmetic, so any exception it raises is
        ' ignored.
        Try
            Lbl_EcarTot.Focus()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The first branch is a full reset: it frees the lines, restores FormCop, rebuilds the plan
    ''' with MisEnAll and hides the solution access. The second branch restores the backup plan,
    ''' locks all lines and sets ReadyForReset, so a later click takes the first branch once
    ''' ReturnToBack is also True.
    ''' </summary>
    Public Sub BttnReset_Click()
        With ClsAll
            If .ReturnToBack And .ReadyForReset Then
                DebloqTout()
                If FormCop IsNot Nothing Then FormCop.RestitFormDéfaut()
                LastTitreFormCopA = "  " & FormCOP_MainTit_Txt
                .MisEnAll()
                Dessin_AllBttnBloqLin()
                InnaccesSol()
            Else
                .DeBloqAll()
                .RESTIT_BackPln()
                BloqBack_AllLin(True)
                .ReadyForReset = True
                If .LstBackSol Is Nothing Then
                    Bttn_BackUpPrec.Visible = False
                    Bttn_BackUpSuiv.Visible = False
                    Bttn_SupprBackUp.Visible = False
                Else
                    ' Unlike the delete handler, one backup is enough here for previous and next
                    ' to show, because the plan is back at the backup level.
                    Bttn_BackUpPrec.Visible = .LstBackSol.Count > 0
                    Bttn_BackUpSuiv.Visible = .LstBackSol.Count > 0
                    Bttn_SupprBackUp.Visible = .LstBackSol.Count > 0

                    Bttn_Sol.Visible = False
                    Bttn_SolPrec.Visible = False
                    Bttn_SolSuiv.Visible = False
                    Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
                End If
            End If
        End With
        Montrer_BttnReset()
        ' Lifts the suspension set by Bttn_Che_Clicked, whichever reset stage ran.
        Form_AIN.PLANSUSPEND(False)
    End Sub
    Private Sub Bttn_Res_Clicked(sender As Object, e As EventArgs)
        BttnReset_Click()
        ' After the reset, every open window that shows the plan is redrawn from ClsAll. Each call
        ' is guarded because any of those windows may be closed.
        If FormAll IsNot Nothing Then FormAll.Ecrire_AllBttnPrs(PremKoall, DernKoall)
        If FormAll IsNot Nothing Then FormAll.AllRefresh(0, ColMaxAll, False)
        AllRefresh()
        If FormATT IsNot Nothing Then FormATT.AllRefresh()
        If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormDAS IsNot Nothing Then
            FormDAS.Vaptitudes()
            FormDAS.DessinAll_BttnBloqLin()
            FormDAS.ColorAll_BttnPre()
        End If

        If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    Public Sub Bttn_Fin_Clicked(sender As Object, e As EventArgs)
        With ClsAll
            ' Concerne uniquement le solutionneur à la demande 
            If .Phase_II Then
                OBase.OptAnalyseBlocAll = True
                ChronoAllStop()
                If MonDial_OkCancel(Veuillez_confirmer_Txt, ARRET_EN_COURS_Txt, "", Ico_Halte) Then
                    .StopReChe = True
                    OBase.BarreProAll_Closing = True
                Else
                    OBase.OptAnalyseBlocAll = False
                    OBase.ChronoAllReStart()
                End If
            Else
                ' Outside deep mode, the stop is requested through StopCombi, without asking for
                ' confirmation.
                .StopCombi = True
            End If
        End With
    End Sub
End Class
