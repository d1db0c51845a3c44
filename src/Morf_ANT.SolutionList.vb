' Lays out, fills and colours a fixed-size form with one row of controls per line index from 0 to
' LiDAllMax - 1, plus a bottom strip of totals and buttons and a solution button, all fed by the
' shared KlsAll object. Construire creates the controls once, Dessiner moves them to their places
' again, and Rafraichir_Thème recolours everything. The solution handlers change
' KlsAll.IdSolEnCours, restore the saved PremKoall/DernKoall range and call Montrer_LstSol, which
' imports that solution and tells the other open forms to refresh. My.Settings.FormAllReduct
' switches on the reduced mode, which hides the per-row offset buttons and statistics labels and
' disables the bottom buttons.
Partial Public Class Morf_ANT
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' The form stays hidden while every row and the bottom strip are moved, and is shown again at
    ''' the end. Row i sits at HMrg_Bord_Pln + i * (BttnAllLLc_Hau + SautLblAll); for example, a
    ''' margin of 5, a height of 20 and a gap of 4 put row 2 at y = 53.
    ''' </summary>
    Public Sub Dessiner()

        Dim newY As Integer
        Dim eY As Integer

        Me.Visible = False
        ' Setting Size, MaximumSize and MinimumSize to the same value fixes the form at that size,
        ' so the user cannot resize it.
        Size = New Size(LarFormANT, HauFormALL)
        MaximumSize = New Size(LarFormANT, HauFormALL)
        MinimumSize = New Size(LarFormANT, HauFormALL)

        For i As Integer = 0 To LiDAllMax - 1

            newY = HMrg_Bord_Pln + i * (BttnAllLLc_Hau + SautLblAll)
            eY = Inter_V + HMrg_Bord_Pln + BttnAllLLc_Hau + i * (BttnAllLLc_Hau + SautLblAll)

            ' The three row buttons share one y and are placed left to right from x = 1, each
            ' offset by the widths before it plus 1-pixel gaps.
            Bttn_BloqLin(i).Location = New Point(1, newY)

            Bttn_Pre(i).Location = New Point(1 + BttnSubRes_Lar + 1, newY)

            Bttn_Nom(i).Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, newY)
            ' In reduced mode the offset buttons are hidden and the option group is not
            ' repositioned.
            Bttn_EcarDeVis(i).Visible = Not My.Settings.FormAllReduct
            Bttn_EcarDeZon(i).Visible = Not My.Settings.FormAllReduct

            If Not My.Settings.FormAllReduct Then Positionner_GroupOpt(i)

            Montrer_LigneVisée(i)

            ' The four statistics labels appear only when AfficheStat is set and reduced mode is
            ' off.
            Lbl_MinJour(i).Visible = AfficheStat And Not My.Settings.FormAllReduct
            Lbl_MaxAmplit(i).Visible = AfficheStat And Not My.Settings.FormAllReduct
            Lbl_MaxDeTouVa(i).Visible = AfficheStat And Not My.Settings.FormAllReduct
            Lbl_VacConsec(i).Visible = AfficheStat And Not My.Settings.FormAllReduct

        Next


        ' The bottom strip starts at the y a row with index LiDAllMax would have, which is just
        ' under the last row. With 10 rows, a pitch of 24 and a margin of 5, that is y = 245.
        Lbl_TitrEcarTot.Location = New Point(1, HMrg_Bord_Pln + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))
        Lbl_EcarTot.Location = New Point(Lbl_TitrEcarTot.Location.X, Lbl_TitrEcarTot.Location.Y + Lbl_TitrEcarTot.Height + 3)

        ' The zone total column sits to the right of the overall total column, EcartDe_Lar + 5
        ' pixels from the left edge.
        Lbl_TitrEcarZon.Location = New Point(1 + EcartDe_Lar + 4 + 1, Lbl_TitrEcarTot.Location.Y)
        Lbl_TotEcarZon.Location = New Point(Lbl_TitrEcarZon.Location.X, Lbl_EcarTot.Location.Y)

        Bttn_Stats.Location = New Point(1 + BttnSubRes_Lar + BttnPre_Lar + 2, Lbl_EcarTot.Location.Y)
        Bttn_Caler.Location = New Point(Bttn_Stats.Location.X, Lbl_TitrEcarTot.Location.Y)
        ' The left side of Bttn_CopIni is placed at the right edge of Bttn_Stats minus the width
        ' of Bttn_Caler.
        Bttn_CopIni.Location = New Point(Bttn_Stats.Location.X + Bttn_Stats.Size.Width - Bttn_Caler.Size.Width, Lbl_TitrEcarTot.Location.Y)

        ' Half of the space left between Caler and CopIni after two Caler widths are taken out,
        ' using integer division, so IniPar is centred in the gap. For example, with Caler.X =
        ' 100, CopIni.X = 220 and a width of 30, (220 - 100 - 60) \ 2 = 30, which puts IniPar at x
        ' = 160.
        Dim Esp_H_Bttn As Integer = (Bttn_CopIni.Location.X - Bttn_Caler.Location.X - 2 * Bttn_Caler.Size.Width) \ 2
        Bttn_IniPar.Location = New Point(Bttn_Caler.Location.X + Bttn_Caler.Size.Width + Esp_H_Bttn, Lbl_TitrEcarTot.Location.Y)

        ' The four bottom buttons are disabled in reduced mode and while KlsAll has a task
        ' running.
        Bttn_Stats.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Me.Visible = True

    End Sub


    ''' <summary>
    ''' SaisieActive is False for the whole build and becomes True only after the theme is applied
    ''' at the end. The form is pinned to the top-left corner of the screen at a fixed size.
    ''' </summary>
    Public Sub Construire()

        SaisieActive = False
        Size = New Size(LarFormANT, HauFormALL)
        MaximumSize = New Size(LarFormANT, HauFormALL)
        MinimumSize = New Size(LarFormANT, HauFormALL)
        Location = New Point(0, 0)

        Creer_GroupHaut()
        Creer_GroupSol()
        Creer_GroupAff()

        IniTFont_Bttn_Pre()
        IniTFont_Bttn_Nom()

        ' Each row is built in this order: lock button, Pre button, Nom button, then its option
        ' group. Visibility follows the same reduced-mode rule as Dessiner.
        For i As Integer = 0 To LiDAllMax - 1

            Creer_Bttn_BloqLin(i)
            Creer_Bttn_Pre(i)
            Creer_Bttn_Nom(i)

            Creer_GroupOpt(i)

            Bttn_EcarDeVis(i).Visible = Not My.Settings.FormAllReduct
            Bttn_EcarDeZon(i).Visible = Not My.Settings.FormAllReduct

            Montrer_LigneVisée(i)

        Next

        Rafraichir_AllUpDo()

        ' The bottom group is created only after every row exists, and its buttons get the same
        ' enable rule as in Dessiner.
        Creer_GroupBas()
        Bttn_Stats.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormAllReduct Or KlsAll.TachEnCours)

        IniLang()

        ' This block is skipped when there are no rows. The three backup navigation buttons show
        ' only when more than one backup exists, and they are hidden when the backup list is
        ' Nothing.
        If LiDAllMax > 0 Then

            Actu_BttnTypeCpt()

            If KlsAll.LstBackSol IsNot Nothing Then

                Bttn_BackUpPrec.Visible = KlsAll.LstBackSol.Count > 1
                Bttn_BackUpSuiv.Visible = KlsAll.LstBackSol.Count > 1
                Bttn_SupprBackUp.Visible = KlsAll.LstBackSol.Count > 1

            Else

                Bttn_BackUpPrec.Visible = False
                Bttn_BackUpSuiv.Visible = False
                Bttn_SupprBackUp.Visible = False

            End If

            If My.Settings.InfoBulles Then BullAide_init()

        End If

        ' The theme is applied last so that it colours controls that have already been created.
        Rafraichir_Thème()
        SaisieActive = True

    End Sub


    ''' <summary>
    ''' Sets the text and colours of Bttn_Che and picks an anomaly code for its tooltip: 0 for none,
    ''' 1 for an unfilled slot, 5 for a search-hour problem, 2 for the maximum quota exceeded, and 3
    ''' or 4 for minimum-quota issues. The VAD checks run first, only when My_Settings_OptaVAD is
    ''' set.
    ''' </summary>
    Public Sub Colorer_Bttn_Che()

        Dim UneVacRestApourv As Boolean = False
        Dim Cpt_DernAno As Integer
        Dim ObliPlanSemain_InOne As Boolean = KlsAll.FlexInOne

        Dim QuotaMaxTrop As Boolean = False
        Dim QuotaMinEst_AjoutCarreSpe As Boolean = False
        Dim QuotaMaxEst_SupprCarreSpe As Boolean = False

        With Bttn_Che

            If My_Settings_OptaVAD Then

                ' UneVacRestApourv is read only when FlexInOne is off and FullVAD is on; otherwise
                ' it stays False.
                If Not ObliPlanSemain_InOne And KlsAll.FullVAD Then UneVacRestApourv = KlsAll.UneVacRestApourv

                If UneVacRestApourv Then

                    .Text = FormANT_Bttn_Che_v1_Txt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                    Cpt_DernAno = 1

                Else

                    If KlsAll.UneVacManque_HorRech Or Not KlsAll.HorRechADispOk Then

                        .Text = FormANT_Bttn_Che_v1_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                        Cpt_DernAno = 5

                    Else

                        .Text = FormANT_Bttn_Che_v0_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormANTExced
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTExced

                        Cpt_DernAno = 0

                    End If

                End If

            Else

                .Text = FormANT_Bttn_Che_v0_Txt
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTExced
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTExced

                Cpt_DernAno = 0

            End If
            ' The quota checks run only when the VAD step found nothing and FlexInOne is on.
            If Cpt_DernAno = 0 And ObliPlanSemain_InOne = True Then

                ' A negative EcartQuotaMax, such as -3, counts as an exceeded maximum and gives
                ' code 2.
                If My.Settings.OptaQuotaMax Then QuotaMaxTrop = KlsAll.EcartQuotaMax < 0

                If QuotaMaxTrop Then

                    .Text = FormANT_Bttn_Che_v1_Txt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                    Cpt_DernAno = 2

                Else

                    If My.Settings.OptaQuotaMin Then

                        QuotaMinEst_AjoutCarreSpe = KlsAll.QuotaMinTrop
                        QuotaMaxEst_SupprCarreSpe = KlsAll.EcartQuotaMin > 0

                    End If

                    If QuotaMaxEst_SupprCarreSpe Or QuotaMinEst_AjoutCarreSpe Then

                        .Text = FormANT_Bttn_Che_v1_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                        ' When both minimum-quota conditions hold, EcartQuotaMin > 0 wins with
                        ' code 3; QuotaMinTrop alone gives code 4.
                        If QuotaMaxEst_SupprCarreSpe Then
                            Cpt_DernAno = 3
                        Else
                            Cpt_DernAno = 4
                        End If

                    End If

                End If

            End If

        End With

        BullAide_BttnChe(Cpt_DernAno)

    End Sub


    ''' <summary>
    ''' Builds the solution button text from an optional restart countdown, a blinking heart, the
    ''' free-memory percentage, the number of solutions found and the best solution's TotEcarot,
    ''' formatted by MnsEnString.
    ''' </summary>
    Public Sub Afficher_NbrSol(tempo As Integer)

        Dim Mem_FreeMem As Single = FreeMem_Value()

        Dim txt_Relance As String = ""

        With KlsAll
            If My_Settings_RelanceA > 0 And My_Settings_ModeDeepA Then

                ' The remaining seconds come from integer division. For example, StartRelance =
                ' 65000 and an elapsed time of 4500 ms give (65000 - 4500) \ 1000 = 60, and when
                ' the result reaches 0 a lightning sign is shown instead.
                Dim Mil_Relance As Integer = CInt((.StartRelance - KhronoAllQuest.ElapsedMilliseconds) \ 1000)

                If Mil_Relance = 0 Then
                    txt_Relance = "⚡     "
                Else
                    txt_Relance = Mil_Relance.ToString + Seconds_Txt + "   "
                End If

            End If


            If .NumDeSolFound > 1 Then

                ' \ binds tighter than Mod, so the heart colour flips with the parity of elapsed /
                ' (6 * free memory). At 50 % free memory it changes every 300 ms, so the blink
                ' speed follows the amount of free memory.
                If KhronoAllQuest.ElapsedMilliseconds \ (6 * Mem_FreeMem) Mod 2 = 0 Then
                    Bttn_Sol.Text = txt_Relance + "🖤" + " " + Mem_FreeMem.ToString + " %     " + .NumDeSolFound.ToString + Mess_Solutions_Txt + MnsEnString(.LstSol(0).TotEcarot)
                Else
                    Bttn_Sol.Text = txt_Relance + "💛" + " " + Mem_FreeMem.ToString + " %     " + .NumDeSolFound.ToString + Mess_Solutions_Txt + MnsEnString(.LstSol(0).TotEcarot)
                End If

            Else

                    Bttn_Sol.Text = txt_Relance + "🖤" + " " + Mem_FreeMem.ToString + " %     " + .NumDeSolFound.ToString + Mess_Solution_Txt + MnsEnString(.LstSol(0).TotEcarot)

            End If

        End With

        ' The button is forced to repaint only when tempo is odd, which is every other call when
        ' tempo goes up by one.
        If tempo Mod 2 > 0 Then Bttn_Sol.Refresh()


    End Sub

    ''' <summary>
    ''' The countdown text is updated only during even 400 ms windows. For example, an elapsed time
    ''' of 1250 ms gives 3, which is odd, so nothing changes.
    ''' </summary>
    Public Sub Afficher_Relance()

        If KhronoAllQuest.ElapsedMilliseconds \ 400 Mod 2 = 0 Then

            Dim Mil_Relance As Integer = CInt((KlsAll.StartRelance - KhronoAllQuest.ElapsedMilliseconds) \ 1000)

            If Mil_Relance = 0 Then
                Bttn_Sol.Text = FormCop_RelanCherche_Txt
            Else
                Bttn_Sol.Text = FormCop_Relance_Auto_Txt + Mil_Relance.ToString + Seconds_Txt
            End If

            Bttn_Sol.Refresh()

        End If

    End Sub


    Private Sub Montrer_LstSol(NewLstSol As Boolean)

        ' ReadyForReset is used once: it is cleared before the reset button is shown.
        If KlsAll.ReadyForReset Then
            KlsAll.ReadyForReset = False
            Montrer_BttnReset()
        End If

        If KlsAll.LstSol.Count > 0 Then

            With KlsAll

                ' Loads the solution at IdSolEnCours into the working state before any display or
                ' other form is refreshed.
                .Import_Sol(.LstSol(.IdSolEnCours))

                ' The one-based "n of count" text appears only when NivDeProf has reached
                ' DernKoall and at least one solution was kept. Otherwise text code 2 is recorded
                ' in LblSol_TxtEnCours.
                If .NivDeProf >= DernKoall And .NumDeSolRet > 0 Then
                    Bttn_Sol.Text = FormANT_SolNo_Txt + (.IdSolEnCours + 1).ToString + FormANT_Sur_Txt + .LstSol.Count.ToString
                Else
                    Bttn_Sol.Text = FormANT_LblSol_v2_Txt
                    LblSol_TxtEnCours = 2
                End If

                If MorfAll IsNot Nothing Then
                    ' For a new list, the backup is restored, the session is refreshed with False
                    ' and the lines are unlocked before the usual refresh with True.
                    If NewLstSol Then

                        .Restit_BackLib()
                        MorfAll.Rafraichir_Session(False)
                        BloqBack_AllLin(False)

                    End If

                    MorfAll.Rafraichir_Session(True)

                End If

            End With

            ' Each other form is refreshed only when its reference is not Nothing.
            If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()
            If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
            If MorfDAS IsNot Nothing Then MorfDAS.Vaptitudes()
            If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(PremKoall, DernKoall)
            If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)

        Else

            ' With no solutions, text code 3 is recorded.
            Bttn_Sol.Text = FormANT_LblSol_v3_Txt
            LblSol_TxtEnCours = 3

        End If

    End Sub

    ''' <summary>
    ''' Steps back one solution and wraps from the first to the last: with 5 solutions, index 0
    ''' becomes 4. If the current range differs from the saved one, the old selection zone is
    ''' cleared and the saved PremKoall/DernKoall are restored first.
    ''' </summary>
    Private Sub Bttn_SolPrec_Clicked(sender As Object, e As EventArgs)

        With KlsAll
            If .PremKoallBack.Count > 0 Then
                If .IdBackEnCours > -1 Then

                    If PremKoall <> .PremKoallBack(.IdBackEnCours) Or DernKoall <> .DernKoallBack(.IdBackEnCours) Then
                        MorfAll.Effacer_ZoneSelect(PremKoall, DernKoall)
                        PremKoall = .PremKoallBack(.IdBackEnCours)
                        DernKoall = .DernKoallBack(.IdBackEnCours)
                    End If

                    .IdSolEnCours -= 1
                    If .IdSolEnCours < 0 Then .IdSolEnCours = .LstSol.Count - 1

                    Montrer_LstSol(False)

                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns to the first solution. Unlike the previous and next handlers, it also requires a
    ''' non-empty solution list.
    ''' </summary>
    Private Sub Bttn_Sol_Clicked(sender As Object, e As EventArgs)

        With KlsAll
            If .PremKoallBack.Count > 0 Then
                If .IdBackEnCours > -1 And .LstSol.Count > 0 Then

                    If PremKoall <> .PremKoallBack(.IdBackEnCours) Or DernKoall <> .DernKoallBack(.IdBackEnCours) Then
                        MorfAll.Effacer_ZoneSelect(PremKoall, DernKoall)
                        PremKoall = .PremKoallBack(.IdBackEnCours)
                        DernKoall = .DernKoallBack(.IdBackEnCours)
                    End If

                    .IdSolEnCours = 0
                    Montrer_LstSol(False)

                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Steps forward one solution and wraps from the last to the first: with 5 solutions, index 4
    ''' becomes 0. The range is restored the same way as in the previous-solution handler.
    ''' </summary>
    Private Sub Bttn_SolSuiv_Clicked(sender As Object, e As EventArgs)

        With KlsAll

            If .PremKoallBack.Count > 0 Then
                If .IdBackEnCours > -1 Then

                    If PremKoall <> .PremKoallBack(.IdBackEnCours) Or DernKoall <> .DernKoallBack(.IdBackEnCours) Then
                        MorfAll.Effacer_ZoneSelect(PremKoall, DernKoall)
                        PremKoall = .PremKoallBack(.IdBackEnCours)
                        DernKoall = .DernKoallBack(.IdBackEnCours)
                    End If

                    .IdSolEnCours += 1

                    If .IdSolEnCours > .LstSol.Count - 1 Then .IdSolEnCours = 0

                    Montrer_LstSol(False)

                End If
            End If

        End With

    End Sub

    Private Sub Bttn_copisol_Clicked(sender As Object, e As EventArgs)

        With KlsAll
            ' Copying is refused with a wait message while a task is running.
            If .TachEnCours Then

                MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)

            Else

                    .CopiePlan()

            End If
        End With


    End Sub

    ''' <summary>
    ''' Updates only the texts and labels, while AllShow also recolours the offset buttons.
    ''' </summary>
    Public Sub AllRefresh()

        Rafraichir_EcarDeVisOtt()
        Rafraichir_EcarDeCptZon()
        Rafraichir_LblStat()

    End Sub

    Public Sub AllShow()

        Montrer_EcarDeVisOtt()
        Montrer_EcarDeCptZon()
        Rafraichir_LblStat()

    End Sub

    Private Sub Colorer_Bttn_Sol()

        ' And binds tighter than Or, so nothing changes while the task of the active mode (KlsAll
        ' when ModAll is set, otherwise KlsYll) is running.
        If ModAll And KlsAll.TachEnCours Or Not ModAll And KlsYll.TachEnCours Then
        Else
            ' The colours are MiGood when solutions exist and the search has stopped, Good when
            ' solutions exist and the search is still going, and NoGood when there are none.
            If KlsAll.NumDeSolRet > 0 Then
                If KlsAll.StopReChe Then

                    Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                    Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_MiGood
                Else

                    Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_Good
                    Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_Good
                End If

            Else

                Bttn_Sol.BackColor = QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
                Bttn_Sol.ForeColor = QlsClr.ThèmEnCours.FCoulOptInfo_NoGood

            End If


        End If

    End Sub

    Private Sub RESTIT_LstSolFromBack()

        With KlsAll

            ' The index must lie within the saved end-of-search colours; otherwise the solution
            ' button is hidden and MorfCop is reset to its default.
            If .IdBackEnCours >= 0 And .IdBackEnCours < .BColorEndQuest.Count Then

                .RECUP_LstSolFromBack()

                ' The previous and next buttons show only when more than one solution is kept, and
                ' Bttn_BloqAll takes their place otherwise.
                Bttn_SolPrec.Visible = .NumDeSolRet > 1
                Bttn_SolSuiv.Visible = .NumDeSolRet > 1

                Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible

                Bttn_Sol_AuMax(CInt(.NumDeSolRet))
                Bttn_Sol.Visible = True

                Montrer_LstSol(True)
                ' The saved colours are applied after Montrer_LstSol, so they are the ones that
                ' stay on the button.
                Bttn_Sol.BackColor = .BColorEndQuest(.IdBackEnCours)
                Bttn_Sol.ForeColor = .FColorEndQuest(.IdBackEnCours)

                If MorfCop IsNot Nothing Then MorfCop.RestituBackSol(True)

            Else

                Bttn_Sol.Visible = False
                If MorfCop IsNot Nothing Then MorfCop.RestitMorfDéfaut()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Each button shows the negated offset. The total adds absolute values only for rows where
    ''' DgtRen is False: offsets of 30 and -15 on such rows, plus 10 on a DgtRen row, give 45. The
    ''' total text is also copied to KlsAll.Lbl_EcarTot.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt()

        Dim EcarTot_AdditIsole As Integer = 0

        For i As Integer = 0 To LiDAllMax - 1

            Bttn_EcarDeVis(i).Text = MnsEnString(-KlsAll.EcarDe_VisOtt(i))
            If Not KlsAll.DgtRen(i) Then EcarTot_AdditIsole += Math.Abs(KlsAll.EcarDe_VisOtt(i))

        Next

        ' Without rows, the total label is left unchanged.
        If LiDAllMax > 0 Then
            Lbl_EcarTot.Text = MnsEnString(EcarTot_AdditIsole)
            KlsAll.Lbl_EcarTot = Lbl_EcarTot.Text
        End If

    End Sub

    ''' <summary>
    ''' Same as Rafraichir_EcarDeVisOtt, but reads the trial offsets in EcarDe_VisOtt_Try.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt_Try()

        Dim EcarTot_AdditIsole As Integer = 0

        For i As Integer = 0 To LiDAllMax - 1

            Bttn_EcarDeVis(i).Text = MnsEnString(-KlsAll.EcarDe_VisOtt_Try(i))
            If Not KlsAll.DgtRen(i) Then EcarTot_AdditIsole += Math.Abs(KlsAll.EcarDe_VisOtt_Try(i))

        Next

        If LiDAllMax > 0 Then
            Lbl_EcarTot.Text = MnsEnString(EcarTot_AdditIsole)
            KlsAll.Lbl_EcarTot = Lbl_EcarTot.Text
        End If

    End Sub

    Public Sub Montrer_EcarDeVisOtt()

        Rafraichir_EcarDeVisOtt()

        ColorAll_Bttn_EcarDeVis()

    End Sub


    ''' <summary>
    ''' Unlike the visit offsets, zone counts are shown without negation and their total is not
    ''' copied to KlsAll.
    ''' </summary>
    Public Sub Rafraichir_EcarDeCptZon()

        Dim EcarTot_AdditIsole As Integer = 0

        For i As Integer = 0 To LiDAllMax - 1

            Bttn_EcarDeZon(i).Text = MnsEnString(KlsAll.EcarDeCpt_SurZon(i))
            If Not KlsAll.DgtRen(i) Then EcarTot_AdditIsole += Math.Abs(KlsAll.EcarDeCpt_SurZon(i))

        Next

        If LiDAllMax > 0 Then Lbl_TotEcarZon.Text = MnsEnString(EcarTot_AdditIsole)

    End Sub

    ''' <summary>
    ''' Same as Rafraichir_EcarDeCptZon, but reads the trial counts in EcarDeCptTry_SurZon.
    ''' </summary>
    Public Sub Rafraichir_EcarDeCptZon_Try()

        Dim EcarTot_AdditIsole As Integer = 0

        For i As Integer = 0 To LiDAllMax - 1

            Bttn_EcarDeZon(i).Text = MnsEnString(KlsAll.EcarDeCptTry_SurZon(i))
            If Not KlsAll.DgtRen(i) Then EcarTot_AdditIsole += Math.Abs(KlsAll.EcarDeCptTry_SurZon(i))

        Next

        If LiDAllMax > 0 Then Lbl_TotEcarZon.Text = MnsEnString(EcarTot_AdditIsole)

    End Sub

    ''' <summary>
    ''' Forces an immediate repaint of the offset buttons and their total only; the zone column is
    ''' not repainted.
    ''' </summary>
    Public Sub Sol_Refresh()

        For i As Integer = 0 To LiDAllMax - 1

            Bttn_EcarDeVis(i).Refresh()

        Next

        If LiDAllMax > 0 Then
            Lbl_EcarTot.Refresh()
        End If

    End Sub

    Public Sub Montrer_EcarDeCptZon()

        Rafraichir_EcarDeCptZon()

        ColorAll_Bttn_EcarDeZon()

    End Sub

    Private Sub Form_ACT_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Form_ANT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Clears the shared MorfAnt reference once this form has closed.
        MorfAnt = Nothing

    End Sub

    Public Sub ColorAll_MinHeb()

        For i As Integer = 0 To LiDAllMax - 1

            With Lbl_MinJour(i)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
            End With

        Next

    End Sub

    Public Sub ColorAll_VacConsec()

        For i As Integer = 0 To LiDAllMax - 1

            With UpDo_VacConsec(i)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACrenCons
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACrenCons
            End With

            With Lbl_VacConsec(i)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACrenCons
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACrenCons
            End With

        Next

    End Sub

    Public Sub Colorer_Me()

        ' With WhitBG set, the tiled image at index NoBGa of BGList is used and the form colours
        ' are not touched; otherwise the theme colours replace any image.
        If My.Settings.WhitBG Then
            BackgroundImage = BGList(My.Settings.NoBGa)
            BackgroundImageLayout = ImageLayout.Tile
        Else
            BackgroundImage = Nothing
            BackColor = QlsClr.ThèmEnCours.BCoulFormAll
            ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
        End If

    End Sub

    ''' <summary>
    ''' Recolours the form and each group of controls from the current theme, then repaints the
    ''' whole form.
    ''' </summary>
    Public Sub Rafraichir_Thème()

        Colorer_Me()

        Colorer_Bttn_Che()

        With Bttn_Res
            .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnRes
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnRes
        End With

        With Bttn_TypCpt
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
        End With

        Colorer_Bttn_Sol()

        Colorer_Bttn_AffichExt()
        Colorer_Bttn_AfficheCP()
        ColorAll_Bttn_Nom()
        ColorAll_Bttn_Pre()
        ColorAll_Bttn_EcarDeVis()
        ColorAll_Bttn_EcarDeZon()
        ColorAll_MinHeb()
        ColorAll_MaxAmplit()
        ColorAll_MaxDeTouVa()
        ColorAll_VacConsec()
        Colorer_Bttn_Stats()
        Colorer_Bttn_freeCell()
        Colorer_Bttn_FullCell()

        Me.Refresh()

    End Sub


End Class
