' Provides the search, reset and locking behaviour of the planning form, together with its balloon
' tooltips. A search starts in Bttn_Che_Clicked, which prepares a backup of the plan, locks the
' interface through Verrouillage, and hands the work to the background task of ClsYll.
' RestitutionDeSol closes that task, unlocks the interface through Déverrouillage, restores the
' solution list and decides which backup arrows to show. The reset, backup and solution handlers
' all read and write state held in ClsYll, such as IdBackEnCours, LstBackSol, DgtLib, BloqLin_Lib
' and the two cell locks. Every tooltip helper does nothing unless tooltips are enabled in
' settings and BullAide was created by BullAide_init.
Imports System.Drawing.Drawing2D
Imports System.Math

Partial Public Class Form_YNT
    Inherits System.Windows.Forms.Form

#Region "Déclarations"

#End Region

#Region "BullAide"
    ''' <summary>
    ''' Sets the search button tooltip to one of six texts chosen by TypAnom, from 0 to 5. Any other
    ''' value leaves the current tooltip as it is.
    ''' </summary>
    Private Sub BullAide_BttnChe(ByVal TypAnom As Integer)
        If My.Settings.InfoBulles = True Then
            If BullAide IsNot Nothing Then
                With BullAide
                    Select Case TypAnom
                        Case Is = 0
                            .SetToolTip(Bttn_Che, Bttn_Che_Aid0)
                        Case Is = 1
                            .SetToolTip(Bttn_Che, Bttn_Che_Aid1)
                        Case Is = 2
                            .SetToolTip(Bttn_Che, Bttn_Che_Aid2)
                        Case Is = 3
                            .SetToolTip(Bttn_Che, Bttn_Che_Aid3)
                        Case Is = 4
                            .SetToolTip(Bttn_Che, Bttn_Che_Aid4)
                        Case Is = 5
                            .SetToolTip(Bttn_Che, Miss_APourv_HorsZon_Txt & ".")
                    End Select
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The tooltip describes the other mode: when the button shows the v1 text, the v2 help is set,
    ''' and the reverse. It must therefore run after Bttn_Stats.Text changes.
    ''' </summary>
    Private Sub BullAide_BttnStats()
        If My.Settings.InfoBulles = True Then
            If BullAide IsNot Nothing Then
                With BullAide
                    If Bttn_Stats.Text = FormANT_Bttn_Stats_v1_Txt Then
                        .SetToolTip(Bttn_Stats, Bttn_Stats_v2_Aid)
                    Else
                        .SetToolTip(Bttn_Stats, Bttn_Stats_v1_Aid)
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets a tooltip on the gap button of each line from 0 to LiDYllMax - 1. In zone mode every
    ''' line gets the zone help. Otherwise a line whose ClsYll.DgtRen(L) is True gets the standard
    ''' help, then a blank line, then the reinforcement status note.
    ''' </summary>
    Public Sub BullAide_BttnEcarDeVis()

        If My.Settings.InfoBulles = True Then
            If BullAide IsNot Nothing Then
                With BullAide
                    If AffichEcarDeZon Then
                        For L = 0 To LiDYllMax - 1
                            .SetToolTip(Bttn_EcarDeVis(L), Bttn_EcarDeVis_Zon_Aid)
                        Next
                    Else
                        For L = 0 To LiDYllMax - 1
                            If ClsYll.DgtRen(L) Then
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
    ''' Tooltips follow the two lock flags, so this must be called after FreeCell_Lock or
    ''' FullCell_Lock changes, as DebloqTout and BloqBack_AllLin do.
    ''' </summary>
    Private Sub Bullaide_Blocage()
        If My.Settings.InfoBulles = True Then
            If BullAide IsNot Nothing Then
                With BullAide
                    If ClsYll.FreeCell_Lock = True Then
                        .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid1)
                    Else
                        .SetToolTip(Bttn_FreeCell, Bttn_FreeCell_Aid0)
                    End If

                    If ClsYll.FullCell_Lock = True Then
                        .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid1)
                    Else
                        .SetToolTip(Bttn_FullCell, Bttn_FullCell_Aid0)
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disposes any existing ToolTip before building a new one, so repeated calls never leave an
    ''' old instance attached to the controls. When tooltips are off, BullAide stays Nothing and the
    ''' helpers called at the end return at once. Delays are in milliseconds: 5000 before auto-hide,
    ''' 1000 before first show, 500 between controls.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles = True Then
            BullAide = New ToolTip
            With BullAide
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True

                For L = 0 To LiDYllMax - 1
                    .SetToolTip(UpDo_MyxDeTouVa(L), UpDo_MaxDeTouVa_Zon_Aid)
                    .SetToolTip(UpDo_MyxDeWELC(L), UpDo_MaxDeWELC_Cyc_Aid)
                    .SetToolTip(UpDo_MyxDeWECT(L), UpDo_MaxDeWECT_Cyc_Aid)
                    .SetToolTip(UpDo_MyxDeWET(L), UpDo_MaxDeWET_Zon_Aid)
                    .SetToolTip(UpDo_VacConsec(L), UpDo_VacConsec_Zon_Aid)

                    .SetToolTip(UpDo_HrConsec(L), UpDo_HrConsec_Aid)

                    .SetToolTip(Lbl_MinHeb(L), Lbl_MinHeb_Zon_Aid)
                    .SetToolTip(Lbl_MyxDeTouVa(L), Lbl_MaxDeTouVaSurZon_Aid)
                    .SetToolTip(Lbl_MyxDeWELC(L), Lbl_MaxDeWELC_Zon_Aid)
                    .SetToolTip(Lbl_MyxDeWECT(L), Lbl_MaxDeWECT_Zon_Aid)
                    .SetToolTip(Lbl_MyxDeWET(L), Lbl_MaxDeWET_Zon_Aid)
                    .SetToolTip(Lbl_VacConsec(L), Lbl_VacConsecSurZon_Aid)

                    .SetToolTip(Bttn_BloqLin(L), Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Pre(L), Bttn_Pre_Aid)
                    .SetToolTip(Bttn_Nom(L), Bttn_Nom_Aid)
                Next

                .SetToolTip(Bttn_Res, Bttn_Res_Aid)
                .SetToolTip(Bttn_BackUpSuiv, Bttn_BackUpSuiv_Aid)
                .SetToolTip(Bttn_BackUpPrec, Bttn_BackUpPrec_Aid)
                .SetToolTip(Bttn_SupprBackUp, Bttn_SupprBackUp_Aid)
                .SetToolTip(Bttn_Switch, Bttn_Switch_Aid)
                .SetToolTip(Bttn_TypCpt, Bttn_TypCpt_Aid)
                .SetToolTip(Bttn_CptN, Bttn_CptN_Aid)
                .SetToolTip(Bttn_CptJ, Bttn_CptJ_Aid)
                .SetToolTip(Bttn_Sol, BttnSol_Aid)
                .SetToolTip(Bttn_CopiSol, Form_AIN_CopierLeModèle_Txt)
                .SetToolTip(Bttn_BloqAll, Bttn_BloqAll_Aid)

                .SetToolTip(Lbl_TitrEcarTot, Lbl_EcarTot_Aid)
                .SetToolTip(Lbl_EcarTot, Lbl_EcarTot_Aid)

                .SetToolTip(Bttn_Caler, Bttn_Caler_Aid)
                .SetToolTip(Bttn_IniPar, Bttn_IniPar_Aid)
                .SetToolTip(Bttn_CopIni, Bttn_CopIni_Aid)
            End With
        End If
        ' The state-dependent tooltips are applied through their own helpers so they match the
        ' current button text and lock flags. These calls run even when tooltips are off, because
        ' each helper checks that condition itself.
        BullAide_BttnChe(0)
        Bullaide_JrsConsec()
        BullAide_BttnStats()
        BullAide_BttnEcarDeVis()
        Bullaide_Blocage()
    End Sub
#End Region

#Region "Solutions"
    ''' <summary>
    ''' Resets the current backup index to 0 and hides every solution and backup navigation button.
    ''' </summary>
    Public Sub InnaccesSol()
        ClsYll.IdBackEnCours = 0
        Bttn_Sol.Visible = False
        Bttn_SolPrec.Visible = False
        Bttn_SolSuiv.Visible = False
        Bttn_BackUpPrec.Visible = False
        Bttn_BackUpSuiv.Visible = False
        Bttn_SupprBackUp.Visible = False
    End Sub
#End Region

#Region "Boutons Reset et BloqTout"
    ''' <summary>
    ''' Frees each line whose DgtLib is False: it enables that line's button, marks every cell from
    ''' DebColYll to FinColYll as not external and free, then redraws the line. BloqLin_Lib is then
    ''' copied from DgtLib for every line, including lines that were already free.
    ''' </summary>
    Public Sub DebloqTout()
        With ClsYll
            For L = 0 To LiDYllMax - 1
                If .DgtLib(L) = False Then
                    .DgtLib(L) = True
                    Bttn_Pre(L).Enabled = True
                    For C = DebColYll To FinColYll
                        .LLcPln(C, L).Externe = False
                        .LLcPln(C, L).LLibre = True
                    Next
                    Montrer_LigneVisée(L)
                End If
                .BloqLin_Lib(L) = .DgtLib(L)
            Next
            ' Both cell locks end up True, and their button colours and tooltips are refreshed to
            ' match.
            .FreeCell_Lock = True
            .FullCell_Lock = True
            Colorer_Bttn_freeCell()
            Colorer_Bttn_FullCell()
            Bullaide_Blocage()
        End With
    End Sub

    ''' <summary>
    ''' While a solution or a temporary plan is shown, the button is aqua when it carries the Res1
    ''' text and white otherwise. In other cases the theme colours apply.
    ''' </summary>
    Public Sub Colorer_BttnRes()
        With Bttn_Res
            If ClsYll.SolutEnCours = True Or ClsYll.Plantempo = True Then
                If Bttn_Res.Text = FormANT_Bttn_Res1_Txt Then
                    .BackColor = Color.Aqua
                Else
                    .BackColor = Color.White
                End If
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnRes
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnRes
            End If
        End With
    End Sub

    Private Sub Montrer_BttnReset()
        ' For example, with ReturnToBack False, BackIsReady True and ReadyForReset True, the
        ' parenthesis is False, so the button gets the Res2 text.
        If (ClsYll.ReturnToBack = True Or ClsYll.BackIsReady = False) And ClsYll.ReadyForReset = True Then
            Bttn_Res.Text = FormANT_Bttn_Res1_Txt
        Else
            Bttn_Res.Text = FormANT_Bttn_Res2_Txt
        End If
        Colorer_BttnRes()
        ' Focus throws InvalidOperationException when the label is hidden or disabled, which is
        ' the case noted in the existing comment; the exception is ignored so refreshing the
        ' button never fails.
        Try
            Lbl_EcarTot.Focus()
        Catch ex As Exception
            'Bug : "System.InvalidOperationException : Impossible de mettre le focus sur l'objet, il doit être visible et activé."
        End Try
    End Sub

    ''' <summary>
    ''' When ReturnToBack and ReadyForReset are both True, this performs a full unlock: lines and
    ''' cells are freed, FormCop is restored, the plan is rebuilt by MisEnYll and the solution
    ''' buttons are hidden. Otherwise it restores the backed-up plan, frees every line and sets
    ''' ReadyForReset, so the button text can change on the next refresh.
    ''' </summary>
    Public Sub BttnReset_Click()
        With ClsYll
            If .ReturnToBack = True And .ReadyForReset = True Then
                DebloqTout()
                If FormCop IsNot Nothing Then FormCop.RestitFormDéfaut()
                LastTitreFormCopY = "  " & FormCOP_MainTit_Txt
                .MisEnYll()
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
                    ' Backup arrows and the delete button appear only when at least one backup
                    ' exists. BloqAll becomes visible because SolPrec has just been hidden.
                    Bttn_BackUpPrec.Visible = (.LstBackSol.Count > 0)
                    Bttn_BackUpSuiv.Visible = (.LstBackSol.Count > 0)
                    Bttn_SupprBackUp.Visible = (.LstBackSol.Count > 0)
                    Bttn_Sol.Visible = False
                    Bttn_SolPrec.Visible = False
                    Bttn_SolSuiv.Visible = False
                    Bttn_BloqAll.Visible = Not (Bttn_SolPrec.Visible)
                End If
            End If
        End With
        ' The button text and colour are recomputed from the updated flags, and the plan
        ' suspension set at search start is lifted.
        Montrer_BttnReset()
        Form_AIN.PLANSUSPEND(False)
    End Sub

    Private Sub Bttn_Res_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BttnReset_Click()
        ' After the reset, every companion form that is open is refreshed so it shows the restored
        ' plan. Forms that are Nothing are skipped.
        If FormYll IsNot Nothing Then FormYll.Ecrire_AllBttnPrs(PremKoyll, DernKoyll)
        If FormYll IsNot Nothing Then FormYll.AllRefresh(0, ColMaxYll, False)
        AllRefresh()
        If FormYTT IsNot Nothing Then FormYTT.AllRefresh()
        If FormLLy IsNot Nothing Then FormLLy.Rafraichir()
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormDYS IsNot Nothing Then FormDYS.Vaptitudes() : FormDYS.DessinAll_BttnBloqLin() : FormDYS.Colorall_BttnPre()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub

    Private Sub Bttn_Res_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "Bttn_Res"
    End Sub

    ''' <summary>
    ''' When BttnRetour is True, both locks and every line are set to True. When it is False, the
    ''' values saved for backup IdBackEnCours are copied back; for example, index 2 reads
    ''' BloqLin_LibSol(ZL)(2) and FreeCell_LockSol(2). Each line button is redrawn in either case.
    ''' </summary>
    Private Sub BloqBack_AllLin(ByVal BttnRetour As Boolean)
        With ClsYll
            If BttnRetour Then
                .FreeCell_Lock = True
                .FullCell_Lock = True
                For ZL = 0 To LiDYllMax - 1
                    .BloqLin_Lib(ZL) = True
                    .DgtLib(ZL) = True
                    Dessin_BttnBloqLin(ZL)
                Next
            Else
                .FreeCell_Lock = .FreeCell_LockSol(.IdBackEnCours)
                .FullCell_Lock = .FullCell_LockSol(.IdBackEnCours)
                For ZL = 0 To LiDYllMax - 1
                    .BloqLin_Lib(ZL) = .BloqLin_LibSol(ZL)(.IdBackEnCours)
                    .DgtLib(ZL) = .DgtLib_Sol(ZL)(.IdBackEnCours)
                    Dessin_BttnBloqLin(ZL)
                Next
            End If
            Colorer_Bttn_freeCell()
            Colorer_Bttn_FullCell()
        End With
    End Sub

    ''' <summary>
    ''' Steps back one backup and wraps at the start: with 3 backups, index 0 becomes 2. The
    ''' selection zone of the backup being left is cleared before moving. An index outside
    ''' PremKoyllBack is reset to 0 without restoring anything.
    ''' </summary>
    Private Sub Bttn_BackUpPrec_Clicked()
        With ClsYll
            If .LstBackSol IsNot Nothing Then
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoyllBack.Count Then
                    .IdSolEnCours = 0 : If FormYll IsNot Nothing Then FormYll.Effacer_ZoneSelect(.PremKoyllBack(.IdBackEnCours), .DernKoyllBack(.IdBackEnCours))
                    .IdBackEnCours -= 1
                    If .IdBackEnCours < 0 Then .IdBackEnCours = .LstBackSol.Count - 1
                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Steps forward one backup and wraps at the end: with 3 backups, index 2 becomes 0. The range
    ''' check and selection clearing work as in Bttn_BackUpPrec_Clicked.
    ''' </summary>
    Private Sub Bttn_BackUpSuiv_Clicked()
        With ClsYll
            If .LstBackSol IsNot Nothing Then
                If .IdBackEnCours >= 0 And .IdBackEnCours < .PremKoyllBack.Count Then
                    .IdSolEnCours = 0 : If FormYll IsNot Nothing Then FormYll.Effacer_ZoneSelect(.PremKoyllBack(.IdBackEnCours), .DernKoyllBack(.IdBackEnCours))
                    .IdBackEnCours += 1
                    If .IdBackEnCours > .LstBackSol.Count - 1 Then .IdBackEnCours = 0
                    RESTIT_LstSolFromBack()
                Else
                    .IdBackEnCours = 0
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Hides or disables every control that can change the plan while a search runs, leaving only
    ''' Bttn_Fin and Bttn_Blo visible. Me.Refresh repaints at once instead of waiting for the next
    ''' paint message. Companion forms and the main menus are then locked. Déverrouillage reverses
    ''' these steps.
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

        For L = 0 To LiDYllMax - 1
            Bttn_BloqLin(L).Enabled = False
            Bttn_Pre(L).Enabled = False
        Next
        Bttn_Stats.Enabled = False
        Bttn_Caler.Enabled = False
        Bttn_IniPar.Enabled = False
        Bttn_CopIni.Enabled = False

        Bttn_Fin.Visible = True
        Bttn_Blo.Visible = True
        Me.Refresh()

        If FormCop IsNot Nothing Then FormCop.Verrouillage()

        If FormVac IsNot Nothing Then FormVac.Verrouillage(True)
        If FormDgt IsNot Nothing Then FormDgt.Verrouillage(True)
        If FormGnt IsNot Nothing Then FormGnt.Verrouillage(True)
        If FormYTT IsNot Nothing Then FormYTT.Verrouillage()
        If FormLLy IsNot Nothing Then FormLLy.Verrouillage()
        If FormDYS IsNot Nothing Then FormDYS.Verrouillage(True)
        If FormRYS IsNot Nothing Then FormRYS.Verrouillage(True)


        Form_AIN.MenuSession.Enabled = False
        Form_AIN.MenuAffichage.Enabled = False
        Form_AIN.MenuModifier.Enabled = False
        Form_AIN.MenuOptions.Enabled = False
        Form_AIN.MenuInitialisations.Enabled = False
        Form_AIN.TSMI_EnregistrerLeModèle.Enabled = False
        Form_AIN.TSMI_Planif_ModGénéral.Enabled = False
        Form_AIN.TSMI_ImporterUnModèle.Enabled = False
        Form_AIN.TSMI_ModVersExcel.Enabled = False
        Form_AIN.TSMI_ModVersPDF.Enabled = False
    End Sub


    ''' <summary>
    ''' Backup arrows are not shown again here, because RestitutionDeSol decides their visibility
    ''' after calling this. Stats, Caler, IniPar and CopIni stay disabled while the form is reduced
    ''' or a ClsYll task is running.
    ''' </summary>
    Public Sub Déverrouillage()
        Bttn_Res.Visible = True

        Bttn_Che.Visible = True

        Bttn_FreeCell.Visible = True
        Bttn_FullCell.Visible = True
        Bttn_BloqAll.Visible = True
        Bttn_CopiSol.Visible = True

        For L = 0 To LiDYllMax - 1
            Bttn_BloqLin(L).Enabled = True
            Bttn_Pre(L).Enabled = True
        Next

        Bttn_Stats.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)


        Bttn_Caler.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormYllReduct Or ClsYll.TachEnCours)


        Bttn_Fin.Visible = False
        Bttn_Blo.Visible = False

        If FormCop IsNot Nothing Then FormCop.Déverrouillage()


        If FormYTT IsNot Nothing Then FormYTT.Déverrouillage()
        If FormLLy IsNot Nothing Then FormLLy.Déverrouillage()
        If FormDYS IsNot Nothing Then FormDYS.Verrouillage(False)
        If FormRYS IsNot Nothing Then FormRYS.Verrouillage(False)


        ' Vac, Dgt and Gnt are unlocked only when no ClsAll task is running. MenuModifier is
        ' always enabled again, and the model menu items stay disabled while ModAll is True.
        If ClsAll.TachEnCours = False Then
            If FormVac IsNot Nothing Then FormVac.Verrouillage(False)
            If FormDgt IsNot Nothing Then FormDgt.Verrouillage(False)
            If FormGnt IsNot Nothing Then FormGnt.Verrouillage(False)
        End If

        Form_AIN.MenuSession.Enabled = Not (ClsAll.TachEnCours)
        Form_AIN.MenuAffichage.Enabled = Not (ClsAll.TachEnCours)
        Form_AIN.MenuModifier.Enabled = True
        Form_AIN.MenuOptions.Enabled = Not (ClsAll.TachEnCours)
        Form_AIN.MenuInitialisations.Enabled = Not (ClsAll.TachEnCours)
        Form_AIN.TSMI_EnregistrerLeModèle.Enabled = Not ModAll
        Form_AIN.TSMI_Planif_ModGénéral.Enabled = Not ModAll
        Form_AIN.TSMI_ImporterUnModèle.Enabled = Not ModAll
        Form_AIN.TSMI_ModVersExcel.Enabled = Not ModAll
        Form_AIN.TSMI_ModVersPDF.Enabled = Not ModAll
    End Sub
#End Region

#Region "Recherche - Gestion des solutions"
    Private Sub Bttn_Che_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Cpt As Boolean = False
        ' Loops with no body for as long as CTRL_ALT returns True, so the search waits until that
        ' condition clears.
        While CTRL_ALT() : End While

        With ClsYll
            MonDial_PopUp("", FormANT_Forced_Stop_Txt, "", Ico_Cerveau, 2)

            ' A backup is made only when none is ready. Clearing both reset flags makes
            ' Montrer_BttnReset show the Res2 text during the search.
            If .BackIsReady = False Then .INIT_BackPln()
            .ReturnToBack = False
            .ReadyForReset = False
            Montrer_BttnReset()

            If FormCop IsNot Nothing Then
                FormCop.Rafraichir()
                FormCop.BackColor = BCoulOptInfo_Rech
                FormCop.ForeColor = FCoulOptInfo_Rech
                FormCop.Refresh()
                ' The position of FormCop is saved so RestitutionDeSol can put the form back where
                ' it was.
                MemLocX = FormCop.Location.X
                MemLocY = FormCop.Location.Y
            End If

            Bttn_Sol_AuMax(0)
            With Bttn_Sol
                .BackColor = BCoulOptInfo_Rech
                .ForeColor = FCoulOptInfo_Rech
                .Text = FormANT_LblSol_v1_Txt
                LblSol_TxtEnCours = 1
                .Visible = True
                .Refresh()
            End With

            ' Order matters here. The interface is locked and the timer started before Phase_II is
            ' set from deep mode, and the background task is armed before SolQuest runs.
            Verrouillage()
            If FormMES IsNot Nothing Then FormMES.Close()
            ChronoYllStart()
            .Phase_II = My_Settings_ModeDeepY
            .TacheDeFond_ReadyToGo()
            .SolQuest()
        End With
        Form_AIN.PLANSUSPEND(True)
        If FormIMP IsNot Nothing Then FormIMP.Focus()
    End Sub

    ''' <summary>
    ''' Finishes a search. It closes the background task and unlocks the interface. When ColBloquée
    ''' is True it stops the timer and hides the solution buttons; otherwise it rebuilds the
    ''' solution list from the current backup.
    ''' </summary>
    Public Sub RestitutionDeSol()
        Dim Txt As String
        With ClsYll
            .TacheDeFond_Close()
            Déverrouillage()

            If .ColBloquée = True Then
                ChronoYllStop()
                Bttn_Sol.Visible = False
                Bttn_SolPrec.Visible = False
                Bttn_SolSuiv.Visible = False
                If FormCop IsNot Nothing Then FormCop.RestitFormDéfaut()
            Else
                .TacheDeFond_Close()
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
                ' Backup arrows need more than one backup, or at least one backup when ColBloquée
                ' is True. For example, Count 1 with ColBloquée False hides the arrows, while the
                ' delete button still shows.
                Bttn_BackUpPrec.Visible = (.LstBackSol.Count > 1 Or (.LstBackSol.Count > 0 And .ColBloquée = True))
                Bttn_BackUpSuiv.Visible = (.LstBackSol.Count > 1 Or (.LstBackSol.Count > 0 And .ColBloquée = True))
                Bttn_SupprBackUp.Visible = (.LstBackSol.Count > 0)
            End If

            ' When nothing was found and there was neither a blocked column nor a distribution
            ' anomaly, OptAnalyseBlocYll toggles between two dialogs. When False, it shows a hint
            ' and becomes True. When True, it shows the blocking analysis and becomes False; the
            ' warning variant is used when TotOfBloc is greater than 0.
            If .NumDeSolFound = 0 And .ColBloquée = False And .AnomaDistrib = False Then
                If OptAnalyseBlocYll = True Then
                    Txt = .Message_Blocage()
                    If ClsYll.TotOfBloc > 0 Then
                        MonDial_BigOk_Sign(FormANT_LblSol_v3_Txt, Txt, "⚠", BlocageDéter_Txt, Ico_NoFound)
                    Else
                        MonDial_BigOk(FormANT_LblSol_v3_Txt, Txt, "", Ico_NoFound)
                    End If
                    OptAnalyseBlocYll = False
                Else
                    MonDial_BigOk(FormANT_LblSol_v3_Txt, FormANT_VoirBlocage_Txt, "", Ico_NoFound)
                    OptAnalyseBlocYll = True
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' The selection of the current backup is cleared before SupprBackUp removes that backup. The
    ''' list is then restored from whichever backup is current afterward.
    ''' </summary>
    Private Sub Bttn_SupprBackUp_Clicked()
        With ClsYll
            .IdSolEnCours = 0 : If FormYll IsNot Nothing Then FormYll.Effacer_ZoneSelect(.PremKoyllBack(.IdBackEnCours), .DernKoyllBack(.IdBackEnCours))
            .SupprBackUp()
            RESTIT_LstSolFromBack()

            If .LstBackSol Is Nothing Then
                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False
            Else
                ' Backup arrows need more than one backup. Solution arrows need a backup and more
                ' than one returned solution. BloqAll shows exactly when SolPrec is hidden.
                Bttn_BackUpPrec.Visible = (.LstBackSol.Count > 1)
                Bttn_BackUpSuiv.Visible = (.LstBackSol.Count > 1)
                Bttn_SupprBackUp.Visible = (.LstBackSol.Count > 0)
                Bttn_SolPrec.Visible = (.LstBackSol.Count > 0 And .NumDeSolRet > 1)
                Bttn_SolSuiv.Visible = (.LstBackSol.Count > 0 And .NumDeSolRet > 1)
                Bttn_BloqAll.Visible = Not (Bttn_SolPrec.Visible)
            End If
        End With
    End Sub

    Private Sub Bttn_Che_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "Bttn_Che"
    End Sub

    ''' <summary>
    ''' In Phase_II the timer pauses while the user confirms. Confirming sets StopReChe and
    ''' BarreProYll_Closing; cancelling restarts the timer. In the other phase StopCombi is set
    ''' without asking.
    ''' </summary>
    Private Sub Bttn_Fin_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With ClsYll
            If .Phase_II = True Then
                ' Setting this to True makes RestitutionDeSol show the blocking analysis next
                ' time; cancelling puts it back to False.
                OptAnalyseBlocYll = True
                ChronoYllStop()
                If MonDial_OkCancel(Veuillez_confirmer_Txt, ARRET_EN_COURS_Txt, "", Ico_Halte) Then
                    .StopReChe = True
                    BarreProYll_Closing = True
                Else
                    OptAnalyseBlocYll = False
                    ChronoYllReStart()
                End If
            Else
                .StopCombi = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' In Phase_II this shows search progress through ClsYll. Otherwise it tells the user the
    ''' search is still preparing.
    ''' </summary>
    Private Sub Bttn_Blo_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With ClsYll
            If .Phase_II = True Then
                .Montrer_InfoProg()
            Else
                MonDial_Ok_Sign("", Titr_Préparation_recherche_Txt & ".", "➥ ", NoBloc_Txt, Ico_Finger)
            End If
        End With
    End Sub
#End Region

End Class
