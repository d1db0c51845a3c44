' Drives the combination search on this form: help tooltips, browsing and deleting saved backups,
' locking the interface while a background search runs, restoring it afterwards, and the reset,
' stop and blocking buttons. Almost all state lives in KlsAll: lock flags, per-line arrays, the
' backup list and its current index IdBackEnCours. Bttn_Che_Clicked takes a backup if none is
' ready, subtracts the unavailability counts, calls Verrouillage and starts the background task
' with SolQuest. RestitutionDeSol later closes the task, calls Déverrouillage, adds the counts
' back and sets the backup and solution buttons. BttnReset_Click either restores the plan from
' before the backup or fully unblocks it, depending on ReturnToBack and ReadyForReset.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class Morf_ANT
    Inherits Form


#Region "  --►  💟 Déclaration des contrôles dynamiques"


#End Region

#Region "  --►  💟 Déclaration des variables globales"
    ''' <summary>
    ''' Remembers whether Bttn_Che_Clicked subtracted the unavailability counts from CptVisOtt.
    ''' RestitutionDeSol adds them back only when this is set, then clears it, so they are added
    ''' back once even if AfficheCP was toggled during the search.
    ''' </summary>
    Private CptIndispOtes As Boolean

#End Region

#Region " --► 🌹 Gestion d'AIDE active "

#Region " --▌ BULLE D'AIDE ACTIVE : INITIALISATION "


    ''' <summary>
    ''' Makes the two cell-lock buttons show the tooltip for their current state: the Aid1 text when
    ''' the lock flag is True, the Aid0 text otherwise. Does nothing when tooltips are off in the
    ''' settings or BullAide has not been created. It is called again after any change to the locks
    ''' so the text keeps up.
    ''' </summary>
    Private Sub Bullaide_Blocage()
        If My.Settings.InfoBulles Then
            If BullAide IsNot Nothing Then

                With BullAide
                    If KlsAll.FreeCell_Lock Then _
                    .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid1) Else _
                    .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid0)

                    If KlsAll.FullCell_Lock Then _
                    .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid1) Else _
                    .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid0)
                End With

            End If
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the tooltip object from scratch. The old one is disposed first so no earlier
    ''' control bindings survive, and a new one is made only when InfoBulles is on. The delays are
    ''' in milliseconds: the tip appears after 1 s, stays for 5 s, and takes 0.5 s when moving to
    ''' another control. The per-line controls are arrays indexed 0 to LiDAllMax - 1.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip

            With BullAide
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True

                For k = 0 To LiDAllMax - 1
                    .SetToolTip(UpDo_MaxAmplit(k), UpDo_Amplit_Zon_Aid)
                    .SetToolTip(UpDo_VacConsec(k), UpDo_H_VacConsec_Zon_Aid)
                    .SetToolTip(Lbl_MinJour(k), Lbl_MinJour_Aid)
                    .SetToolTip(Lbl_MaxAmplit(k), Lbl_H_MaxAmplitSurZon_Aid)
                    .SetToolTip(Lbl_VacConsec(k), Lbl_H_VacConsecSurZon_Aid)

                    .SetToolTip(Bttn_BloqLin(k), Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Pre(k), Bttn_Pre_Aid)
                    .SetToolTip(Bttn_Nom(k), Bttn_Nom_Aid)

                    .SetToolTip(Bttn_EcarDeZon(k), Bttn_EcarDeZon_Aid)
                Next

                .SetToolTip(Bttn_Res, Bttn_Res_Aid)
                .SetToolTip(Bttn_BackUpSuiv, Bttn_BackUpSuiv_Aid)
                .SetToolTip(Bttn_BackUpPrec, Bttn_BackUpPrec_Aid)
                .SetToolTip(Bttn_SupprBackUp, Bttn_SupprBackUp_Aid)

                .SetToolTip(Bttn_AffichExt, Bttn_AffichExt_Aid)
                .SetToolTip(Bttn_AfficheCP, Bttn_AfficheCP_Aid)
                .SetToolTip(Bttn_TypCpt, Bttn_TypCpt_Aid)

                .SetToolTip(Bttn_CopiSol, Form_AIN_CopierLePlanning_Txt)
                .SetToolTip(Bttn_BloqAll, Bttn_BloqAll_Aid)

                .SetToolTip(Lbl_TitrEcarTot, Lbl_EcarTot_Aid)
                .SetToolTip(Lbl_EcarTot, Lbl_EcarTot_Aid)
                .SetToolTip(Lbl_TotEcarZon, Lbl_TotEcarZon_Aid)
                .SetToolTip(Lbl_TitrEcarZon, Lbl_TotEcarZon_Aid)

                .SetToolTip(Bttn_Caler, Bttn_Caler_Aid)

                .SetToolTip(Bttn_IniPar, Bttn_IniPar_Aid)
                .SetToolTip(Bttn_Sol, BttnSol_Aid)
                .SetToolTip(Bttn_CopIni, Bttn_CopIni_Aid)

            End With
        End If

        ' These calls set the tooltips that depend on state, after the fixed ones. They run even
        ' when BullAide was left Nothing; Bullaide_Blocage checks that itself.
        BullAide_BttnChe(0)
        BullAide_BttnEcarDeVis()
        Bullaide_Blocage()
        Bullaide_MaxDeTouVa()
    End Sub

#End Region

#End Region

#Region " --►  💟 Evènements CONCERNANT LE BOUTON : BACKUP  "


    Private Sub Bttn_Res_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ControlNameSelected = "Bttn_Res"
    End Sub


    ''' <summary>
    ''' True locks everything: both cell locks, and every line marked in BloqLin_Lib and DgtLib.
    ''' False reloads those flags from the snapshot of the current backup. The per-line snapshots
    ''' are jagged arrays, indexed by line and then by backup. Each line button is redrawn, and both
    ''' lock buttons are recoloured at the end.
    ''' </summary>
    Private Sub BloqBack_AllLin(ByVal BttnRetour As Boolean)
        With KlsAll
            If BttnRetour Then
                .FreeCell_Lock = True
                .FullCell_Lock = True

                For Li As Integer = 0 To LiDAllMax - 1
                    .BloqLin_Lib(Li) = True
                    .DgtLib(Li) = True
                    Dessin_BttnBloqLin(Li)
                Next
            Else
                .FreeCell_Lock = .FreeCell_LockSol(.IdBackEnCours)
                .FullCell_Lock = .FullCell_LockSol(.IdBackEnCours)

                For Li As Integer = 0 To LiDAllMax - 1
                    .BloqLin_Lib(Li) = .BloqLin_LibSol(Li)(.IdBackEnCours)
                    .DgtLib(Li) = .dgtlib_Sol(Li)(.IdBackEnCours)
                    Dessin_BttnBloqLin(Li)
                Next
            End If
            Colorer_Bttn_freeCell() : Colorer_Bttn_FullCell()

        End With
    End Sub


    ''' <summary>
    ''' Moves to the previous backup, wrapping around. It first clears the selection zone of the
    ''' backup being left, using that backup's first and last column bounds, and resets the current
    ''' solution index before restoring. With 3 backups, index 0 becomes -1 and wraps to 2. An index
    ''' out of range is set back to 0 and nothing is restored.
    ''' </summary>
    Private Sub Bttn_BackUpPrec_Clicked()
        With KlsAll
            If .LstBackSol IsNot Nothing Then
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoallBack.Count Then ' Mesure de protection
                    .IdSolEnCours = 0
                    MorfAll.Effacer_ZoneSelect(.PremKoallBack(.IdBackEnCours), .DernKoallBack(.IdBackEnCours))
                    .IdBackEnCours -= 1 : If .IdBackEnCours < 0 Then .IdBackEnCours = .LstBackSol.Count - 1
                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as the previous-backup handler but moves forward. With 3 backups, index 2 becomes 3 and
    ''' wraps to 0.
    ''' </summary>
    Private Sub Bttn_BackUpSuiv_Clicked()
        With KlsAll
            If .LstBackSol IsNot Nothing Then
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoallBack.Count Then  ' Mesure de protection
                    .IdSolEnCours = 0
                    MorfAll.Effacer_ZoneSelect(.PremKoallBack(.IdBackEnCours), .DernKoallBack(.IdBackEnCours))
                    .IdBackEnCours += 1 : If .IdBackEnCours > .LstBackSol.Count - 1 Then .IdBackEnCours = 0
                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Deletes the current backup. Its selection zone is cleared before SupprBackUp, while
    ''' IdBackEnCours still points at it; after the removal the same index may name another backup.
    ''' Previous and next are shown only when more than one backup remains, and delete while any
    ''' remain. The solution buttons appear only when there are backups and NumDeSolRet is above 1,
    ''' and BloqAll is shown exactly when they are hidden.
    ''' </summary>
    Private Sub Bttn_SupprBackUp_Clicked()

        With KlsAll
            .IdSolEnCours = 0
            MorfAll.Effacer_ZoneSelect(.PremKoallBack(.IdBackEnCours), .DernKoallBack(.IdBackEnCours))

            .SupprBackUp()
            RESTIT_LstSolFromBack()

            ' When the list becomes Nothing, only the backup buttons are hidden; the solution
            ' buttons keep their current visibility.
            If .LstBackSol Is Nothing Then

                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False

            Else
                Bttn_BackUpPrec.Visible = .LstBackSol.Count > 1
                Bttn_BackUpSuiv.Visible = .LstBackSol.Count > 1
                Bttn_SupprBackUp.Visible = .LstBackSol.Count > 0

                Bttn_SolPrec.Visible = .LstBackSol.Count > 0 And .NumDeSolRet > 1L
                Bttn_SolSuiv.Visible = .LstBackSol.Count > 0 And .NumDeSolRet > 1L
                Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
            End If
        End With

    End Sub

#End Region

#Region " --►  💟 Routines PUBLIC SUB"


    ''' <summary>
    ''' Puts this form and its companion forms in the "search running" state. Action buttons are
    ''' hidden and per-line and tool buttons are disabled, leaving only Fin (stop) and Blo (blocking
    ''' info). Each open companion form is locked; those skipped because they are Nothing are not
    ''' touched. Several companions take a True argument here and False in Déverrouillage.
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

        For k = 0 To LiDAllMax - 1
            Bttn_BloqLin(k).Enabled = False
            Bttn_Pre(k).Enabled = False
        Next

        Bttn_Stats.Enabled = False
        Bttn_Caler.Enabled = False
        Bttn_IniPar.Enabled = False
        Bttn_CopIni.Enabled = False

        Bttn_Fin.Visible = True
        Bttn_Blo.Visible = True


        ' Repaints at once so the locked look shows before the caller moves on to start the
        ' search.
        Me.Refresh()

        If MorfCop IsNot Nothing Then MorfCop.Verrouillage()
        If MorfAtt IsNot Nothing Then MorfAtt.Verrouillage()

        If MorfLLa IsNot Nothing Then MorfLLa.Verrouillage()

        If MorfVac IsNot Nothing Then MorfVac.Verrouillage(True)
        If MorfDgt IsNot Nothing Then MorfDgt.Verrouillage(True)
        If MorfGnt IsNot Nothing Then MorfGnt.Verrouillage(True)

        If MorfDAS IsNot Nothing Then MorfDAS.Verrouillage(True)
        If MorfRAS IsNot Nothing Then MorfRAS.Verrouillage(True)

#Region "FormMain"

        ' Disables the main form's menus and the period, planning, import and export items so the
        ' plan cannot be changed during the search.
        With Form_AIN

            .MenuSession.Enabled = False
            .MenuAffichage.Enabled = False
            .MenuModifier.Enabled = False
            .MenuOptions.Enabled = False
            .MenuInitialisations.Enabled = False

            .TSMI_ChangerDePériode.Enabled = False
            .TSMI_PeriodPréc.Enabled = False
            .TSMI_PeriodSuiv.Enabled = False
            .TSMI_EnregistrerLePlann.Enabled = False
            .TSMI_Planif_PlanGénéral.Enabled = False
            .TSMI_PlanFromModèle.Enabled = False
            .TSMI_ZonFromModèle.Enabled = False
            .TSMI_ZonFromTransMod.Enabled = False

            .TSMI_ImporterUnPlann.Enabled = False
            .TSMI_ImportPartiel.Enabled = False

            .TSMI_PlanVersExcel.Enabled = False
            .TSMI_PlanVersPDF.Enabled = False
        End With
#End Region

    End Sub


    ''' <summary>
    ''' Reverses Verrouillage. The backup and solution navigation buttons are not shown here;
    ''' RestitutionDeSol sets them afterwards. The four tool buttons are enabled only when neither
    ''' the FormAllReduct setting nor TachEnCours is true.
    ''' </summary>
    Public Sub Déverrouillage()
        Bttn_Res.Visible = True
        Bttn_Che.Visible = True
        Bttn_FreeCell.Visible = True
        Bttn_FullCell.Visible = True
        Bttn_BloqAll.Visible = True
        Bttn_CopiSol.Visible = True

        For k = 0 To LiDAllMax - 1
            Bttn_BloqLin(k).Enabled = True
            Bttn_Pre(k).Enabled = True
        Next

        Bttn_Stats.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)

        Bttn_Fin.Visible = False
        Bttn_Blo.Visible = False

        If MorfCop IsNot Nothing Then MorfCop.Déverrouillage()
        If MorfAtt IsNot Nothing Then MorfAtt.Déverrouillage()

        If MorfLLa IsNot Nothing Then
            MorfLLa.Déverrouillage()
        End If

        If MorfDAS IsNot Nothing Then MorfDAS.Verrouillage(False)
        If MorfRAS IsNot Nothing Then MorfRAS.Verrouillage(False)

        ' The Vac, Dgt and Gnt forms stay locked while KlsYll.TachEnCours is true.
        If Not KlsYll.TachEnCours Then

            If MorfVac IsNot Nothing Then MorfVac.Verrouillage(False)
            If MorfDgt IsNot Nothing Then MorfDgt.Verrouillage(False)
            If MorfGnt IsNot Nothing Then MorfGnt.Verrouillage(False)

        End If

#Region "FormMain"

        With Form_AIN

            .MenuSession.Enabled = Not KlsYll.TachEnCours
            .MenuAffichage.Enabled = Not KlsYll.TachEnCours
            .MenuModifier.Enabled = True
            .MenuOptions.Enabled = Not KlsYll.TachEnCours
            .MenuInitialisations.Enabled = Not KlsYll.TachEnCours

            ' The period, planning and import items follow ModAll. MenuModifier and the Excel and
            ' PDF exports are always enabled again.
            .TSMI_ChangerDePériode.Enabled = ModAll
            .TSMI_PeriodPréc.Enabled = ModAll
            .TSMI_PeriodSuiv.Enabled = ModAll

            .TSMI_EnregistrerLePlann.Enabled = ModAll
            .TSMI_Planif_PlanGénéral.Enabled = ModAll
            .TSMI_PlanFromModèle.Enabled = ModAll
            .TSMI_ZonFromModèle.Enabled = ModAll
            .TSMI_ZonFromTransMod.Enabled = ModAll
            .TSMI_ImporterUnPlann.Enabled = ModAll
            .TSMI_ImportPartiel.Enabled = ModAll

            .TSMI_PlanVersExcel.Enabled = True
            .TSMI_PlanVersPDF.Enabled = True
        End With
#End Region
    End Sub

#End Region

#Region " --► 🌹  Traitement de CHECKING DE COMBINAISONS"

    ''' <summary>
    ''' Starts a combination search. Both reset flags are cleared, so Montrer_BttnReset picks the
    ''' second reset text. If the external display is off the user must confirm, and refusing leaves
    ''' before anything is locked or the search starts. MorfCop's position is saved so
    ''' RestitutionDeSol can put it back.
    ''' </summary>
    Private Sub Bttn_Che_Clicked(sender As Object, e As EventArgs)
        Dim GStop As Boolean = False
        ' The empty loop spins until CTRL_ALT() returns False, so the search does not start while
        ' it holds.
        While CTRL_ALT()
        End While
        With KlsAll
            MonDial_PopUp("", FormANT_Forced_Stop_Txt, "", Ico_Cerveau, 2)

            ' Acquisition d'un backup
            If Not .BackIsReady Then .INIT_BackPln()

            ' Initialisation
            .ReturnToBack = False
            .ReadyForReset = False
            Montrer_BttnReset()

            ' AffichExt is saved because the search may change it. It is restored once SolQuest
            ' returns and again in RestitutionDeSol.
            Old_AffichExt = .AffichExt
            If Not .AffichExt Then
                If Not MonDial_OuiNon("", FormANT_PrisEnComptExt_Txt, VoulezVous_Continuer_Txt, Ico_ExclamOrange) Then Exit Sub
            End If

            If MorfCop IsNot Nothing Then
                MorfCop.Rafraichir()
                MorfCop.BackColor = BCoulOptInfo_Rech : MorfCop.ForeColor = FCoulOptInfo_Rech : MorfCop.Refresh()
                MemLocX = MorfCop.Location.X : MemLocY = MorfCop.Location.Y
            End If

            Bttn_Sol_AuMax(0)

            With Bttn_Sol
                .BackColor = BCoulOptInfo_Rech : .ForeColor = FCoulOptInfo_Rech
                ' LblSol_TxtEnCours records which label text is showing; 1 goes with the v1 text
                ' set on the same line.
                .Text = FormANT_LblSol_v1_Txt : LblSol_TxtEnCours = 1
                .Visible = True : .Refresh()
            End With

            ' When the unavailability counts are on, each line's Compt_VacIndisp is copied into
            ' Cpt_VIndiOtt and taken off CptVisOtt for the search. For example, 10 visible with 3
            ' unavailable gives 7 during the search and 10 again in RestitutionDeSol.
            If .AfficheCP Then
                For Jr As Integer = 0 To LiDAllMax - 1
                    Cpt_VIndiOtt(Jr) = .Compt_VacIndisp(Jr) : Next
            End If

            CptIndispOtes = .AfficheCP
            If .AfficheCP Then
                For Jr As Integer = 0 To LiDAllMax - 1 : .CptVisOtt(Jr) -= Cpt_VIndiOtt(Jr) : Next
            End If

            ' The interface is locked before the background task is armed, so no button can change
            ' the plan once the search starts.
            Verrouillage()
            If FormMES IsNot Nothing Then FormMES.Close()

            KhronoAllStart()
            ' Phase_II is taken from the deep-mode setting. It later decides whether Fin asks for
            ' confirmation and what Blo shows.
            .Phase_II = My_Settings_ModeDeepA
            .TacheDeFond_ReadyToGo()
            .SolQuest()

            '============>  Récupération de l'état initial de l'Affichage du dropsite
            .AffichExt = Old_AffichExt

        End With

        ' The main form's plan is suspended here; BttnReset_Click calls PLANSUSPEND(False) to
        ' release it.
        Form_AIN.PLANSUSPEND(True)
        If FormIMP IsNot Nothing Then FormIMP.Focus()
    End Sub

    ''' <summary>
    ''' Ends a search. The background task is closed before the interface is unlocked. If ColBloquée
    ''' is set, the timer stops and the solution buttons are hidden; otherwise the solutions are
    ''' restored from the current backup. Backup navigation appears with more than one backup, or
    ''' with one when ColBloquée is set. When nothing was found and neither ColBloquée nor
    ''' AnomaDistrib is set, a message is shown.
    ''' </summary>
    Public Sub RestitutionDeSol()
        Dim Msg As String

        With KlsAll
            '------> Arrêt de la tache de fond
            .TacheDeFond_Close()
            ' Restitution de l'état initial de l'Affichage du dropsite
            .AffichExt = Old_AffichExt

            Déverrouillage()

            .RESTIT_LLcNoDisp()
            ' Adds back exactly the counts subtracted when the search started, using the copies
            ' kept in Cpt_VIndiOtt.
            If CptIndispOtes Then
                CptIndispOtes = False
                For Jr As Integer = 0 To LiDAllMax - 1 : .CptVisOtt(Jr) += Cpt_VIndiOtt(Jr) : Next
            End If
            If .ColBloquée Then
                KhronoAllStop()         ' On a décliqué la couleur de la date dans le clock de FormAll
                Bttn_Sol.Visible = False
                Bttn_SolPrec.Visible = False
                Bttn_SolSuiv.Visible = False
                If MorfCop IsNot Nothing Then MorfCop.RestitMorfDéfaut()
            Else
                RESTIT_LstSolFromBack()
            End If

            If MorfCop IsNot Nothing Then
                MorfCop.Location = New Point(MemLocX, MemLocY) : MorfCop.Focus()
            End If

            If .LstBackSol Is Nothing Then
                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False
            Else
                Bttn_BackUpPrec.Visible = (.LstBackSol.Count > 1 Or (.LstBackSol.Count > 0 And .ColBloquée))
                Bttn_BackUpSuiv.Visible = (.LstBackSol.Count > 1 Or (.LstBackSol.Count > 0 And .ColBloquée))
                Bttn_SupprBackUp.Visible = (.LstBackSol.Count > 0)
            End If

            ' OptAnalyseBlocAll switches between two messages: the full blocking analysis (then
            ' cleared) or a short hint (then set), so the analysis comes on the next failed
            ' search. A confirmed stop in Bttn_Fin_Clicked sets it first, so the analysis is shown
            ' straight away.
            If .NumDeSolFound = 0L And Not .ColBloquée And Not .AnomaDistrib Then
                If OptAnalyseBlocAll Then
                    Msg = .Message_Blocage()
                    ' The variant with a sign is used when TotOfBloc counts at least one blocking.
                    If KlsAll.TotOfBloc > 0L Then MonDial_BigOk_Sign(FormANT_LblSol_v3_Txt, Msg, ChrW(&H26A0), BlocageDéter_Txt, Ico_NoFound) Else MonDial_BigOk(FormANT_LblSol_v3_Txt, Msg, "", Ico_NoFound)
                    OptAnalyseBlocAll = False
                Else
                    MonDial_BigOk(FormANT_LblSol_v3_Txt, FormANT_VoirBlocage_Txt, "", Ico_NoFound)
                    OptAnalyseBlocAll = True
                End If
            End If
        End With

    End Sub


    Private Sub Bttn_Che_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ControlNameSelected = "Bttn_Che"
    End Sub


    ''' <summary>
    ''' Resets the backup index to 0 and hides every solution and backup navigation button.
    ''' </summary>
    Public Sub InnaccesSol()
        With KlsAll
            .IdBackEnCours = 0
            Bttn_Sol.Visible = False
            Bttn_SolPrec.Visible = False
            Bttn_SolSuiv.Visible = False
            Bttn_BackUpPrec.Visible = False
            Bttn_BackUpSuiv.Visible = False
            Bttn_SupprBackUp.Visible = False

        End With
    End Sub

    ''' <summary>
    ''' Frees every line that is still blocked. Its Pre button is re-enabled and each cell from
    ''' DebColAll to FinColAll becomes LLibre, then the line is redrawn. BloqLin_Lib is then synced
    ''' to DgtLib for every line, so all lines end up free. Both cell locks are set and their
    ''' colours and tooltips refreshed.
    ''' </summary>
    Public Sub DebloqTout()
        With KlsAll
            For Li As Integer = 0 To LiDAllMax - 1
                If Not .DgtLib(Li) = True Then
                    .DgtLib(Li) = True
                    Bttn_Pre(Li).Enabled = True
                    For Jr As Integer = DebColAll To FinColAll
                        ' Forced cells keep their Externe flag; only unforced ones lose it.
                        If Not .LLcPln(Jr, Li).Forced Then .LLcPln(Jr, Li).Externe = False
                        .LLcPln(Jr, Li).LLibre = True
                    Next
                    Montrer_LigneVisée(Li)
                End If

                KlsAll.BloqLin_Lib(Li) = KlsAll.DgtLib(Li)
            Next
            .FreeCell_Lock = True
            .FullCell_Lock = True
            Colorer_Bttn_freeCell()
            Colorer_Bttn_FullCell()
            Bullaide_Blocage()
        End With
    End Sub

    ''' <summary>
    ''' During a solution or a temporary plan, the colour follows the button text: Aqua for the
    ''' first reset text, white otherwise. Outside those states the theme colours apply. So the text
    ''' must be set before this is called, as Montrer_BttnReset does.
    ''' </summary>
    Public Sub Colorer_BttnRes()

        With Bttn_Res
            If KlsAll.SolutEnCours Or KlsAll.Plantempo Then
                If Bttn_Res.Text = FormANT_Bttn_Res1_Txt Then .BackColor = Color.Aqua Else .BackColor = Color.White
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnRes : .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnRes
            End If
        End With
    End Sub

    Private Sub Montrer_BttnReset()
        ' The first text is shown only when ReadyForReset is set and either ReturnToBack is set or
        ' no backup is ready.
        If (KlsAll.ReturnToBack Or Not KlsAll.BackIsReady) And KlsAll.ReadyForReset Then
            Bttn_Res.Text = FormANT_Bttn_Res1_Txt

        Else
            Bttn_Res.Text = FormANT_Bttn_Res2_Txt
        End If
        Colorer_BttnRes()
        ' Focus moves off the button to the total label, and any exception from Focus is ignored.
        Try
            Lbl_EcarTot.Focus()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Has two stages. The first call restores the plan from before the backup, locks all lines to
    ''' the backup state and sets ReadyForReset. When both ReturnToBack and ReadyForReset are set,
    ''' it instead unblocks everything, restores MorfCop's default title and hides the solution
    ''' buttons. The button text and the plan suspension are updated at the end either way.
    ''' </summary>
    Public Sub BttnReset_Click()
        With KlsAll
            If .ReturnToBack And .ReadyForReset Then
                DebloqTout()

                If MorfCop IsNot Nothing Then MorfCop.RestitMorfDéfaut()
                LastTitreFormCopA = "  " & FormCOP_MainTit_Txt
                ' Composants du Morf :
                .MisEnAll()
                Dessin_AllBttnBloqLin()
                InnaccesSol()
            Else

                ' Restauration en amont du premier back-up
                .DeBloqAll()
                .RESTIT_BackPln()
                BloqBack_AllLin(True)
                .ReadyForReset = True

                If .LstBackSol Is Nothing Then
                    Bttn_BackUpPrec.Visible = False
                    Bttn_BackUpSuiv.Visible = False
                    Bttn_SupprBackUp.Visible = False
                Else
                    ' After a restore, backup navigation is shown even with a single backup (Count
                    ' > 0), unlike after a deletion, which needs more than one.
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

        Form_AIN.PLANSUSPEND(False)

    End Sub

    ''' <summary>
    ''' After the reset, everything that shows the plan is redrawn. That covers the main grid
    ''' buttons from PremKoall to DernKoall, columns 0 to ColMaxAll, this form, and each open
    ''' companion form.
    ''' </summary>
    Private Sub Bttn_Res_Clicked(sender As Object, e As EventArgs)

        BttnReset_Click()

        If MorfAll IsNot Nothing Then MorfAll.Ecrire_AllBttnPrs(PremKoall, DernKoall)

        If MorfAll IsNot Nothing Then MorfAll.AllRefresh(0, ColMaxAll, False)
        AllRefresh()
        If MorfAtt IsNot Nothing Then
            MorfAtt.AllRefresh()
        End If
        If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()

        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes() : MorfDAS.DessinAll_BttnBloqLin() : MorfDAS.ColorAll_BttnPre()
        If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(0, ColMaxAll)
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)

    End Sub


#End Region

#Region " --► 🌹  Traitement des Actions sur le bouton de fin d'opération "

    ''' <summary>
    ''' In Phase_II the timer is paused and the user must confirm. Confirming sets StopReChe and the
    ''' progress-bar closing flag; cancelling restarts the timer. OptAnalyseBlocAll is set to match,
    ''' so RestitutionDeSol shows the full analysis after a confirmed stop. Outside Phase_II,
    ''' StopCombi is set at once without asking.
    ''' </summary>
    Private Sub Bttn_Fin_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        With KlsAll
            If .Phase_II Then
                OptAnalyseBlocAll = True
                KhronoAllStop()
                If MonDial_OkCancel(Veuillez_confirmer_Txt, ARRET_EN_COURS_Txt, "", Ico_Halte) Then
                    .StopReChe = True
                    BarreProAll_Closing = True
                Else
                    OptAnalyseBlocAll = False
                    KhronoAllReStart()
                End If
            Else
                .StopCombi = True
            End If
        End With
    End Sub
#End Region

#Region " --►  💟 Evènements CONCERNANT LE BOUTON : BLOCAGE "

    ''' <summary>
    ''' In Phase_II this shows the search's progress information. Before that it shows a fixed
    ''' message about the preparation step.
    ''' </summary>
    Private Sub Bttn_Blo_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        With KlsAll
            If .Phase_II Then
                .Montrer_InfoProg()

            Else
                MonDial_Ok_Sign("", Titr_Préparation_recherche_Txt & ".", "➥ ", NoBloc_Txt, Ico_Finger)

            End If
        End With
    End Sub
#End Region

#Region "  --►  💟 Affichage des cptes indispo"

    ''' <summary>
    ''' Uses the theme's "unavailable" colours while the counts are on and its "free" colours
    ''' otherwise.
    ''' </summary>
    Public Sub Colorer_Bttn_AfficheCP()
        If KlsAll.AfficheCP Then
            Bttn_AfficheCP.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo : Bttn_AfficheCP.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
        Else
            Bttn_AfficheCP.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre : Bttn_AfficheCP.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
        End If
    End Sub

    ''' <summary>
    ''' Toggles whether the unavailability counts are included and recolours the button. While a
    ''' background task runs it stops there, so counters are not refreshed mid-search. In shared
    ''' mode CptVisOtt is recomputed before refreshing. MAJZon_Compt runs only when MorfSta is open,
    ''' just before that form's counters are redrawn.
    ''' </summary>
    Private Sub Bttn_AfficheCP_Clicked()

        KlsAll.AfficheCP = Not KlsAll.AfficheCP
        Colorer_Bttn_AfficheCP()
        If KlsAll.TachEnCours Then
            Exit Sub
        ElseIf KlsAll.ModShared Then
            KlsAll.CptVisOtt_EstCptShared()
        End If

        MorfAll.Rafraichir_Compteurs()
        AllRefresh()
        If MorfAtt IsNot Nothing Then MorfAtt.AllRefresh()

        If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_ComptTotaux()
        If MorfSta IsNot Nothing Then KlsAll.MAJZon_Compt() : MorfSta.Rafraichir_AllCptApt()

        If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir_HourPanels()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)

    End Sub

#End Region

End Class
