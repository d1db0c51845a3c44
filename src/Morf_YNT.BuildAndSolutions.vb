Partial Public Class Morf_YNT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Setting Size, MaximumSize and MinimumSize to the same value keeps the user from resizing the
    ''' form. SaisieActive stays False until the last line, so UpDo change handlers fired while
    ''' controls are created and filled do nothing.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        With Me
            .Size = New Size(OBase.LarFormANT, OBase.HauFormYLL)
            .MaximumSize = New Size(OBase.LarFormANT, OBase.HauFormYLL)
            .MinimumSize = New Size(OBase.LarFormANT, OBase.HauFormYLL)
            .Location = New Point(0, 0)
        End With

        Creer_GroupHaut()
        Creer_GroupSol()
        Creer_GroupAff()
        IniTFont_Bttn_Pre()
        IniTFont_Bttn_Nom()

        ' Builds each line's controls in turn. In reduced mode (FormYllReduct) the deviation
        ' buttons are hidden, and Montrer_LstLigneVisée then applies that line's own display
        ' state.
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            Creer_Bttn_BloqLin(ILin)
            Creer_Bttn_Pre(ILin)
            Creer_Bttn_Nom(ILin)
            Creer_GroupOpt(ILin)

            Bttn_EcarDeVis(ILin).Visible = Not My.Settings.FormYllReduct
            Bttn_EcarDeZon(ILin).Visible = Not My.Settings.FormYllReduct

            Montrer_LigneVisée(ILin)
        Next ILin

        Rafraichir_AllUpDo()

        Creer_GroupBas()
        ' The Stats, Caler, IniPar and CopIni buttons are disabled in reduced mode or while a
        ' KlsYll task is running.
        Bttn_Stats.Enabled = Not (My.Settings.FormYllReduct Or BBase.KlsYll.TachEnCours)
        Bttn_Caler.Enabled = Not (My.Settings.FormYllReduct Or BBase.KlsYll.TachEnCours)
        Bttn_IniPar.Enabled = Not (My.Settings.FormYllReduct Or BBase.KlsYll.TachEnCours)
        Bttn_CopIni.Enabled = Not (My.Settings.FormYllReduct Or BBase.KlsYll.TachEnCours)

        ' IniLang runs before Actu_BttnTypeCpt, so the count-type button text picked for the
        ' current TypeCompt overrides the generic language text.
        IniLang()

        If OBase.LiDYllMax > 0 Then
            Actu_BttnTypeCpt()

            With BBase.KlsYll
                ' The backup navigation buttons appear only when more than one backup exists. A
                ' Nothing list is treated like an empty one.
                If .LstBackSol IsNot Nothing Then
                    Bttn_BackUpPrec.Visible = .LstBackSol.Count > 1
                    Bttn_BackUpSuiv.Visible = .LstBackSol.Count > 1
                    Bttn_SupprBackUp.Visible = .LstBackSol.Count > 1
                Else
                    Bttn_BackUpPrec.Visible = False
                    Bttn_BackUpSuiv.Visible = False
                    Bttn_SupprBackUp.Visible = False
                End If
            End With

            If My.Settings.InfoBulles Then
                BullAide_init()
            End If
        End If
        ' The theme is applied last, after every control exists, because Rafraichir_Thème colours
        ' them all.
        Rafraichir_Thème()
        Me.SaisieActive = True
    End Sub

    ''' <summary>
    ''' Rewrites the deviation texts and statistics without recolouring. AllShow below also
    ''' reapplies the deviation colours.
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

    ''' <summary>
    ''' Skips recolouring while the search that owns the active mode is running: KlsAll when ModAll
    ''' is True, KlsYll otherwise. The colour is NoGood when no solution was retained, MiGood when
    ''' solutions exist but StopReChe is set, and Good otherwise.
    ''' </summary>
    Private Sub Colorer_Bttn_Sol()
        If Not (OBase.ModAll And BBase.KlsAll.TachEnCours) And Not (Not OBase.ModAll And BBase.KlsYll.TachEnCours) Then
            With BBase.KlsYll
                If .NumDeSolRet > 0 Then
                    If .StopReChe Then
                        Bttn_Sol.BackColor = OBase.QlsClr.ThèmEnCours.BCoulOptInfo_MiGood
                        Bttn_Sol.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulOptInfo_MiGood
                    Else
                        Bttn_Sol.BackColor = OBase.QlsClr.ThèmEnCours.BCoulOptInfo_Good
                        Bttn_Sol.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulOptInfo_Good
                    End If
                Else
                    Bttn_Sol.BackColor = OBase.QlsClr.ThèmEnCours.BCoulOptInfo_NoGood
                    Bttn_Sol.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulOptInfo_NoGood
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds the live status text: an optional relaunch countdown, the free-memory percentage, the
    ''' number of solutions found and the total deviation of LstSol(0). It reads LstSol(0), so the
    ''' list must hold at least one solution when this is called.
    ''' </summary>
    Public Sub Afficher_NbrSol(ByVal tempo As Integer)
        Dim FreeM As Single = OBase.FreeMem_Value()
        Dim TxtDeMeT As String = ""
        With BBase.KlsYll
            If OBase.My_Settings_RelanceY > 0 And OBase.My_Settings_ModeDeepY Then
                ' Whole seconds left before the relaunch, using integer division. For example,
                ' StartRelance 12500 with 10000 ms elapsed gives 2. Any remainder under one second
                ' gives 0, which shows the lightning marker instead of a number.
                Dim TpsBeforeStartRe As Integer = CInt((.StartRelance - BBase.KhronoYllQuest.ElapsedMilliseconds) \ 1000)
                If TpsBeforeStartRe = 0 Then
                    TxtDeMeT = "⚡     "
                Else
                    TxtDeMeT = TpsBeforeStartRe.ToString & LBase.Seconds_Txt & "   "
                End If
            End If

            If .NumDeSolFound > 1 Then
                ' Integer division binds tighter than Mod, so the heart switches every 6×FreeM
                ' milliseconds. With FreeM 50 the period is 300 ms, and at 1000 ms elapsed the
                ' quotient 3 is odd, so the yellow heart shows.
                If BBase.KhronoYllQuest.ElapsedMilliseconds \ (6 * FreeM) Mod 2 = 0 Then
                    Bttn_Sol.Text = TxtDeMeT & "🖤 " & FreeM.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solutions_Txt & OBase.MnsEnString(.LstSol(0).TotEcarot)
                Else
                    Bttn_Sol.Text = TxtDeMeT & "💛 " & FreeM.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solutions_Txt & OBase.MnsEnString(.LstSol(0).TotEcarot)
                End If
            Else
                ' With one or zero solutions the singular label is used and the heart does not
                ' blink.
                Bttn_Sol.Text = TxtDeMeT & "🖤 " & FreeM.ToString & " %     " & .NumDeSolFound.ToString & LBase.Mess_Solution_Txt & OBase.MnsEnString(.LstSol(0).TotEcarot)
            End If

            ' Forces an immediate repaint only on odd tempo values, which limits how often the
            ' button is redrawn.
            If tempo Mod 2 > 0 Then
                Bttn_Sol.Refresh()
            End If
        End With
    End Sub

    Public Sub Afficher_Relance()
        With BBase.KlsYll
            ' Updates only in even 400 ms windows (0–399, 800–1199 and so on) and leaves the text
            ' as it was otherwise. The countdown uses the same whole-second rule as
            ' Afficher_NbrSol.
            If BBase.KhronoYllQuest.ElapsedMilliseconds \ 400 Mod 2 = 0 Then
                Dim TpsBeforeStartRe As Integer = CInt((.StartRelance - BBase.KhronoYllQuest.ElapsedMilliseconds) \ 1000)
                If TpsBeforeStartRe = 0 Then
                    Bttn_Sol.Text = LBase.FormCop_RelanCherche_Txt
                Else
                    Bttn_Sol.Text = LBase.FormCop_Relance_Auto_Txt & TpsBeforeStartRe.ToString & LBase.Seconds_Txt
                End If
                Bttn_Sol.Refresh()
            End If
        End With
    End Sub


    ''' <summary>
    ''' Shows solution IdSolEnCours and propagates it. NewLstSol is True only when a whole list was
    ''' just restored from a backup, and it triggers the extra library and session reset below.
    ''' </summary>
    Private Sub Montrer_LstSol(ByVal NewLstSol As Boolean)
        ' ReadyForReset is a one-shot flag: it is cleared before the reset button is shown, so the
        ' button is shown only once per request.
        If BBase.KlsYll.ReadyForReset Then
            BBase.KlsYll.ReadyForReset = False
            Montrer_BttnReset()
        End If

        If BBase.KlsYll.LstSol.Count > 0 Then
            With BBase.KlsYll
                ' Imports the selected solution into KlsYll before any view is refreshed, because
                ' the refreshes read the imported state.
                .Import_Sol(.LstSol(.IdSolEnCours))
                ' The "n of total" text is 1-based. IdSolEnCours 0 with 5 solutions shows solution
                ' 1 of 5. Otherwise a generic text is shown, and LblSol_TxtEnCours records which
                ' text (2 here, 3 for an empty list) is displayed.
                If .NivDeProf >= OBase.DernKoyll And .NumDeSolRet > 0 Then
                    Bttn_Sol.Text = LBase.FormANT_SolNo_Txt & (.IdSolEnCours + 1).ToString & LBase.FormANT_Sur_Txt & .LstSol.Count.ToString
                Else
                    Bttn_Sol.Text = LBase.FormANT_LblSol_v2_Txt
                    LblSol_TxtEnCours = 2
                End If

                If BBase.MorfYll IsNot Nothing Then
                    ' For a new list, the library is restored and the session is refreshed once
                    ' with False and the lines unblocked, before the final refresh with True,
                    ' which always runs.
                    If NewLstSol Then
                        .Restit_BackLib()
                        BBase.MorfYll.Rafraichir_Session(False)
                        BloqBack_AllLin(False)
                    End If
                    BBase.MorfYll.Rafraichir_Session(True)

                End If
            End With
            ' Each other open form is refreshed only if it exists. A closed form leaves its BBase
            ' reference at Nothing.
            If BBase.MorfLLy IsNot Nothing Then BBase.MorfLLy.Rafraichir()
            If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.VAptitudes()
            If BBase.MorfDYS IsNot Nothing Then BBase.MorfDYS.Vaptitudes()
            If BBase.MorfPar IsNot Nothing Then BBase.MorfPar.Rafraichir_BilanCours(False)

        Else
            Bttn_Sol.Text = LBase.FormANT_LblSol_v3_Txt
            LblSol_TxtEnCours = 3
        End If
    End Sub

    ''' <summary>
    ''' Steps back one solution and wraps from index 0 to the last one. This needs a current backup
    ''' (IdBackEnCours &gt; -1).
    ''' </summary>
    Private Sub Bttn_SolPrec_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        With BBase.KlsYll
            If .PremKoyllBack.Count > 0 Then
                If .IdBackEnCours > -1 Then
                    ' If the zone bounds were changed since the backup, the current selection is
                    ' erased and the backup's bounds are restored, so the solution is shown on the
                    ' zone it was computed for.
                    If OBase.PremKoyll <> .PremKoyllBack(.IdBackEnCours) Or OBase.DernKoyll <> .DernKoyllBack(.IdBackEnCours) Then
                        BBase.MorfYll.Effacer_ZoneSelect(OBase.PremKoyll, OBase.DernKoyll)
                        OBase.PremKoyll = .PremKoyllBack(.IdBackEnCours)
                        OBase.DernKoyll = .DernKoyllBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours -= 1
                    If .IdSolEnCours < 0 Then
                        .IdSolEnCours = .LstSol.Count - 1
                    End If
                    Montrer_LstSol(False)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Jumps back to the first solution, after the same zone-bounds restoration as the neighbouring
    ''' buttons. Unlike them, it also requires a non-empty LstSol.
    ''' </summary>
    Private Sub Bttn_Sol_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        With BBase.KlsYll
            If .PremKoyllBack.Count > 0 Then
                If .IdBackEnCours > -1 And .LstSol.Count > 0 Then

                    If OBase.PremKoyll <> .PremKoyllBack(.IdBackEnCours) Or OBase.DernKoyll <> .DernKoyllBack(.IdBackEnCours) Then
                        BBase.MorfYll.Effacer_ZoneSelect(OBase.PremKoyll, OBase.DernKoyll)
                        OBase.PremKoyll = .PremKoyllBack(.IdBackEnCours)
                        OBase.DernKoyll = .DernKoyllBack(.IdBackEnCours)
                    End If
                    .IdSolEnCours = 0
                    Montrer_LstSol(False)
                End If
            End If
        End With
    End Sub

    Private Sub Bttn_SolSuiv_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        With BBase.KlsYll
            If .PremKoyllBack.Count > 0 Then
                If .IdBackEnCours > -1 Then

                    If OBase.PremKoyll <> .PremKoyllBack(.IdBackEnCours) Or OBase.DernKoyll <> .DernKoyllBack(.IdBackEnCours) Then
                        BBase.MorfYll.Effacer_ZoneSelect(OBase.PremKoyll, OBase.DernKoyll)
                        OBase.PremKoyll = .PremKoyllBack(.IdBackEnCours)
                        OBase.DernKoyll = .DernKoyllBack(.IdBackEnCours)
                    End If
                    ' Steps forward and wraps from the last index back to 0. For example, with 3
                    ' solutions, index 2 goes to 0.
                    .IdSolEnCours += 1
                    If .IdSolEnCours > .LstSol.Count - 1 Then
                        .IdSolEnCours = 0
                    End If
                    Montrer_LstSol(False)
                End If
            End If

        End With
    End Sub

    Private Sub Bttn_copisol_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        With BBase.KlsYll
            ' Copying the plan is refused while a KlsYll task is running. The user is asked to
            ' wait instead.
            If .TachEnCours Then
                OBase.MonDial_Ok("", LBase.FormALL_Veuillez_Attendre_la_fin_Txt, "", OBase.Ico_Finger)
            Else

                .CopiePlan()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Restores the solution list of backup IdBackEnCours. The index is checked against
    ''' BColorEndQuest, and the same index is then used for FColorEndQuest. An out-of-range index
    ''' hides the solution button and resets the copy form to its default state.
    ''' </summary>
    Private Sub RESTIT_LstSolFromBack()
        With BBase.KlsYll
            If .IdBackEnCours >= 0 And .IdBackEnCours < .BColorEndQuest.Count Then
                .RECUP_LstSolFromBack()
                ' Prev/next appear only with more than one retained solution. The block-all button
                ' takes their place otherwise.
                Bttn_SolPrec.Visible = .NumDeSolRet > 1
                Bttn_SolSuiv.Visible = .NumDeSolRet > 1
                Bttn_BloqAll.Visible = Not Bttn_SolPrec.Visible
                Bttn_Sol_AuMax(CInt(.NumDeSolRet))
                Bttn_Sol.Visible = True
                Montrer_LstSol(True)
                ' The colours are set after Montrer_LstSol, so the colours stored when that search
                ' ended win over any set during the display.
                Bttn_Sol.BackColor = .BColorEndQuest(.IdBackEnCours)
                Bttn_Sol.ForeColor = .FColorEndQuest(.IdBackEnCours)
                If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.RestituBackSol(False)
            Else
                Bttn_Sol.Visible = False
                If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.RestitMorfDéfaut()
            End If
        End With
    End Sub

    Private Sub Colorer_Bttn_EcarDeZon(ByVal iLin As Integer)
        With Bttn_EcarDeZon(iLin)
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
        End With
    End Sub

    ''' <summary>
    ''' Applies the same zone colour to every line and to the total label. Unlike the visit
    ''' deviations, DgtRen lines get no separate colour here.
    ''' </summary>
    Public Sub ColorAll_Bttn_EcarDeZon()
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            Colorer_Bttn_EcarDeZon(ILin)
        Next ILin
        With Lbl_TotEcarZon
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
        End With
    End Sub

    Private Sub Bttn_EcarDeZon_Clicked()
    End Sub

    ''' <summary>
    ''' Sets the check button and a status code passed to BullAide_BttnChe: 0 no problem, 1 a
    ''' vacancy left to fill, 5 a vacancy missing in search hours or availability not OK, 2
    ''' quota-max breach, 3 quota-min shortfall, 4 QuotaMinTrop.
    ''' </summary>
    Public Sub Colorer_Bttn_Che()
        Dim UneVacRest As Boolean = False
        Dim test As Integer
        Dim TestMaxInFlexHebMens As Boolean
        TestMaxInFlexHebMens = BBase.KlsYll.FlexInOne()
        Dim DKoyllQuestIsSup_QuotaMax As Boolean = False
        Dim DKoyllQuestIsInf_QuotaMin As Boolean = False
        Dim QuotaMinTrop As Boolean = False
        With Bttn_Che
            If OBase.My_Settings_OptyVAD Then
                ' UneVacRestApourv is queried only when FlexInOne is False and FullVAD is True. In
                ' every other case UneVacRest stays False.
                If Not TestMaxInFlexHebMens And BBase.KlsYll.FullVAD() Then UneVacRest = BBase.KlsYll.UneVacRestApourv()
                If UneVacRest Then
                    .Text = LBase.FormANT_Bttn_Che_v1_Txt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                    test = 1
                Else
                    If BBase.KlsYll.UneVacManque_HorRech() Or Not BBase.KlsYll.HorRechADispOk() Then
                        .Text = LBase.FormANT_Bttn_Che_v1_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        test = 5
                    Else
                        .Text = LBase.FormANT_Bttn_Che_v0_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTExced
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTExced
                        test = 0
                    End If
                End If
            Else
                .Text = LBase.FormANT_Bttn_Che_v0_Txt
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTExced
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTExced
                test = 0
            End If

            ' Quota checks run only when the first stage found nothing (code 0) and FlexInOne is
            ' True. Each check also needs its own setting.
            If test = 0 And TestMaxInFlexHebMens Then
                ' A negative EcartQuotaMax counts as a breach. A value of 0 or more passes.
                If My.Settings.OptyQuotaMax Then DKoyllQuestIsSup_QuotaMax = Not BBase.KlsYll.EcartQuotaMax() >= 0
                If DKoyllQuestIsSup_QuotaMax Then
                    .Text = LBase.FormANT_Bttn_Che_v1_Txt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    test = 2
                Else
                    If My.Settings.OptyQuotaMin Then
                        QuotaMinTrop = BBase.KlsYll.QuotaMinTrop()
                        ' A positive EcartQuotaMin counts as a shortfall. When both this and
                        ' QuotaMinTrop hold, code 3 is reported rather than 4.
                        DKoyllQuestIsInf_QuotaMin = Not BBase.KlsYll.EcartQuotaMin() <= 0
                    End If
                    If DKoyllQuestIsInf_QuotaMin Or QuotaMinTrop Then
                        .Text = LBase.FormANT_Bttn_Che_v1_Txt
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        If DKoyllQuestIsInf_QuotaMin Then test = 3 Else test = 4
                    End If
                End If
            End If
        End With
        BullAide_BttnChe(test)
    End Sub

    ''' <summary>
    ''' Each line's button shows the negated deviation. The total adds absolute values and skips
    ''' DgtRen lines. For example, deviations 30, -15 and 20 with the third line DgtRen show -30, 15
    ''' and -20 (as formatted by MnsEnString), and the total is 45.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt()
        Dim EcarCumul As Integer = 0
        Dim EcarTotValab As Integer
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            With BBase.KlsYll
                Bttn_EcarDeVis(ILin).Text = OBase.MnsEnString(-.EcarDe_VisOtt(ILin))
                If Not .DgtRen(ILin) Then
                    EcarCumul += System.Math.Abs(.EcarDe_VisOtt(ILin))
                End If
                ' This is reassigned on every pass, so after the loop it equals the full
                ' cumulative sum that is copied into KlsYll.
                EcarTotValab = EcarCumul
            End With
        Next ILin
        ' With zero lines nothing is written, so the previous total text stays on the label and in
        ' KlsYll.
        If OBase.LiDYllMax > 0 Then
            Lbl_EcarTot.Text = OBase.MnsEnString(EcarCumul)
            BBase.KlsYll.Lbl_EcarTot = OBase.MnsEnString(EcarTotValab)
        End If
    End Sub

    ''' <summary>
    ''' Same as Rafraichir_EcarDeVisOtt but reads the _Try deviations shown during a running search.
    ''' KlsYll receives the label's formatted text.
    ''' </summary>
    Public Sub Rafraichir_EcarDeVisOtt_Try()
        Dim EcarCumul As Integer = 0
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            With BBase.KlsYll
                Bttn_EcarDeVis(ILin).Text = OBase.MnsEnString(-.EcarDe_VisOtt_Try(ILin))
                If Not .DgtRen(ILin) Then
                    EcarCumul += System.Math.Abs(.EcarDe_VisOtt_Try(ILin))
                End If
            End With
        Next ILin
        If OBase.LiDYllMax > 0 Then
            Lbl_EcarTot.Text = OBase.MnsEnString(EcarCumul)
            BBase.KlsYll.Lbl_EcarTot = Lbl_EcarTot.Text
        End If
    End Sub

    ''' <summary>
    ''' Repaints the deviation buttons and total synchronously, without waiting for the message
    ''' loop.
    ''' </summary>
    Public Sub Sol_Refresh()
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            Bttn_EcarDeVis(ILin).Refresh()
        Next ILin
        If OBase.LiDYllMax > 0 Then Lbl_EcarTot.Refresh()
    End Sub

    Public Sub ColorAll_Bttn_EcarDeVis()
        For Ilin As Integer = 0 To OBase.LiDYllMax - 1
            Colorer_Bttn_EcarDeVis(Ilin)
        Next Ilin
        With Lbl_EcarTot
            ' Zérotage chooses between two colour pairs. The total label follows the same rule as
            ' the non-DgtRen line buttons.
            If BBase.KlsYll.Zérotage Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
            End If
        End With
    End Sub

    Public Sub Colorer_Bttn_EcarDeVis(ByVal Lin As Integer)
        With Bttn_EcarDeVis(Lin)
            ' DgtRen lines always get the Renfort colours, whatever Zérotage says. This matches
            ' their exclusion from the totals.
            If Not BBase.KlsYll.DgtRen(Lin) Then
                If BBase.KlsYll.Zérotage Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End If
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            End If
        End With
    End Sub

    ''' <summary>
    ''' Texts are rewritten before colours, so the colours apply to the current values.
    ''' </summary>
    Public Sub Montrer_EcarDeVisOtt()
        Rafraichir_EcarDeVisOtt()
        ColorAll_Bttn_EcarDeVis()
    End Sub

    ''' <summary>
    ''' Unlike the visit deviations, the zone deviations are shown without negation. The total still
    ''' sums absolute values and skips DgtRen lines.
    ''' </summary>
    Public Sub Rafraichir_EcarDeCptZon()
        Dim EcarCumul As Integer = 0
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            Bttn_EcarDeZon(ILin).Text = OBase.MnsEnString(BBase.KlsYll.EcarDeCpt_SurZon(ILin))
            If Not BBase.KlsYll.DgtRen(ILin) Then
                EcarCumul += System.Math.Abs(BBase.KlsYll.EcarDeCpt_SurZon(ILin))
            End If
        Next ILin
        If OBase.LiDYllMax > 0 Then Lbl_TotEcarZon.Text = OBase.MnsEnString(EcarCumul)
    End Sub

    ''' <summary>
    ''' The _Try counterpart of Rafraichir_EcarDeCptZon, reading EcarDeCptTry_SurZon for a running
    ''' search.
    ''' </summary>
    Public Sub Rafraichir_EcarDeCptZon_Try()
        Dim EcarCumul As Integer = 0
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            Bttn_EcarDeZon(ILin).Text = OBase.MnsEnString(BBase.KlsYll.EcarDeCptTry_SurZon(ILin))
            If Not BBase.KlsYll.DgtRen(ILin) Then
                EcarCumul += System.Math.Abs(BBase.KlsYll.EcarDeCptTry_SurZon(ILin))
            End If
        Next ILin
        If OBase.LiDYllMax > 0 Then Lbl_TotEcarZon.Text = OBase.MnsEnString(EcarCumul)
    End Sub

    Public Sub Montrer_EcarDeCptZon()
        Rafraichir_EcarDeCptZon()
        ColorAll_Bttn_EcarDeZon()
    End Sub

    ''' <summary>
    ''' Only values 1 to 4 have a text. Any other TypeCompt leaves the button text unchanged.
    ''' </summary>
    Public Sub Actu_BttnTypeCpt()
        Select Case BBase.MorfYll.TypeCompt
            Case 1 : Bttn_TypCpt.Text = LBase.FormANT_Bttn_TypCpt_v0M_Txt
            Case 2 : Bttn_TypCpt.Text = LBase.FormANT_Bttn_TypCpt_v1M_Txt
            Case 3 : Bttn_TypCpt.Text = LBase.FormANT_Bttn_TypCpt_v2M_Txt
            Case 4 : Bttn_TypCpt.Text = LBase.FormANT_Bttn_TypCpt_v5M_Txt
        End Select
    End Sub

    Private Sub Bttn_TypCpt_Clicked()
        ' Cycles TypeCompt 1→2→3→4→1. A value above 4 also restarts at 1.
        If BBase.MorfYll.TypeCompt < 4 Then
            BBase.MorfYll.TypeCompt += 1
        Else
            BBase.MorfYll.TypeCompt = 1
        End If
        ' After the change, the labels are recoloured and the counters redrawn. The _Try counters
        ' are used while a KlsYll task runs, because the committed counters are not final yet.
        Actu_BttnTypeCpt()
        BBase.MorfYll.ColorAll_LblLLc()
        BBase.MorfYll.ColorAll_LblTot()
        If BBase.KlsYll.TachEnCours Then
            BBase.MorfYll.Afficher_ComptTry()
        Else
            BBase.MorfYll.Afficher_Compteurs()
        End If
    End Sub

    Private Sub Form_ACT_Load(ByVal sender As Object, ByVal e As EventArgs)
        ' A 10000 ms interval makes TimerStop tick every 10 seconds once started.
        TimerStop.Interval = 10000
    End Sub

    Public Sub FermForm()
        ' Clearing the shared reference tells the rest of the program that this form no longer
        ' exists. It runs from FormClosed below.
        BBase.MorfYnt = Nothing
    End Sub

    Private Sub Morf_YNT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Form_YNT_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FermForm()
    End Sub

    Public Sub ColorAll_MinHeb()
        For Ilin As Integer = 0 To OBase.LiDYllMax - 1
            With Lbl_MinJour(Ilin)
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
            End With
        Next Ilin
    End Sub

    ''' <summary>
    ''' The spinner and its label share one theme colour pair, so they read as a single control.
    ''' </summary>
    Private Sub Colorer_MaxDeTouVa(ByVal Lin As Integer)
        With UpDo_MaxDeTouVa(Lin)
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
        End With
        With Lbl_MaxDeTouVa(Lin)
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
        End With
    End Sub

    Public Sub ColorAll_MaxDeTouVa()
        For Ilin As Integer = 0 To OBase.LiDYllMax - 1
            Colorer_MaxDeTouVa(Ilin)
        Next Ilin
    End Sub

    Private Sub Colorer_MaxAmplit(ByVal Lin As Integer)
        With UpDo_MaxAmplit(Lin)
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
        End With

        With Lbl_MaxAmplit(Lin)
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
        End With
    End Sub

    Public Sub Colorall_MaxAmplit()
        For Iligne As Integer = 0 To OBase.LiDYllMax - 1
            Colorer_MaxAmplit(Iligne)
        Next
    End Sub

    ''' <summary>
    ''' Finds the line that owns a MaxAmplit spinner by matching its name against
    ''' UpDo_MaxAmplit_Name, using late binding on Sender. Returns -1 when no line matches.
    ''' </summary>
    Private Function Index_UpDo_MaxAmplit(ByRef Sender As Object) As Integer
        For ILin As Integer = 0 To OBase.LiDYllMax - 1
            If UpDo_MaxAmplit_Name(ILin) = Sender.name Then
                Return (ILin)
            End If
        Next ILin
        Return (-1)
    End Function

    Private Sub UpDo_MaxAmplit_Change(ByVal sender As Object, ByVal e As EventArgs)
        ' Ignored while SaisieActive is False, so values set during Construire are not written
        ' back into the model.
        If SaisieActive Then
            Dim iligne As Integer = Index_UpDo_MaxAmplit(sender)
            If iligne > -1 Then
                With BBase.Klsdgt
                    ' IdDgt_Lin maps the display line to its entry in lstDgt, and the spinner's
                    ' decimal value is converted to an integer for Modiff_MyxAmplit.
                    .Modiff_MyxAmplit(BBase.Klsdgt.lstDgt(BBase.KlsYll.IdDgt_Lin(iligne)), CInt(UpDo_MaxAmplit(iligne).Value))
                End With
                If BBase.MorfYll IsNot Nothing Then
                    ' If the planning form is open, it then re-checks that line.
                    BBase.MorfYll.ContrôlLin_IFnoSel(iligne)
                End If
            End If
        End If
    End Sub

    Public Sub ColorAll_VacConsec()
        For Ilin As Integer = 0 To OBase.LiDYllMax - 1
            With UpDo_VacConsec(Ilin)
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYCrenCons
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYCrenCons
            End With
            With Lbl_VacConsec(Ilin)
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModYCrenCons
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModYCrenCons
            End With
        Next Ilin
    End Sub

    Public Sub Colorer_Me()
        ' With WhitBG set, a tiled background image chosen by NoBGy replaces the plain colours.
        ' Otherwise the image is cleared so that the theme's back colour shows.
        If My.Settings.WhitBG Then
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Tile
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYll
            Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYll
        End If
    End Sub

    ''' <summary>
    ''' Reapplies every themed colour in one pass. The final Me.Refresh repaints the form at once
    ''' instead of waiting for the message loop.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_Bttn_Che()
        With Bttn_Res
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYNTBttnRes
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYNTBttnRes
        End With
        With Bttn_TypCpt
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
        End With
        Colorer_Bttn_Sol()
        ColorAll_Bttn_Nom()
        ColorAll_Bttn_Pre()
        ColorAll_Bttn_EcarDeVis()
        ColorAll_MinHeb()
        Colorall_MaxAmplit()
        ColorAll_MaxDeTouVa()
        ColorAll_VacConsec()
        Colorer_Bttn_Stats()
        Colorer_Bttn_freeCell()
        Colorer_Bttn_FullCell()

        Me.Refresh()
    End Sub

End Class
