' Keeps the person sheet in step with the shared planning data: moving between entries of
' KLSdgt.lstDgt, editing names, deleting a person, adding or removing a person from every block,
' editing hours and minutes, and copying a daily minimum to all blocks. ModAll picks one of two
' parallel sets of objects (KlsAll, KlsBlq, MorfAtt, MorfAnt, or KlsYll, KlsByk, MorfYtt,
' MorfYnt), and almost every handler branches on it. SaisieActive gates the handlers, so text or
' values written by code are not treated as user input. The current person is held in two places,
' KLSdgt.Id_Dgt and DgtId, and both must be updated together, with DgtId.IdLst set to the same
' index. After a structural change, handlers set the ReMiser flags, rebuild the session through
' Form_AIN, close MorfSta, refresh the open MorfPar page and finish with Rafraichir.
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

    Public Sub Rafraichir_2(ByVal RefreshTitle As Boolean)
        ' The delete button needs more than one entry and edit mode, which matches the count check
        ' in BttnSupprDgt_Click.
        Dim BlnSuppr As Boolean = KLSdgt.lstDgt.Count > 1 And My.Settings.ModEdiTeam
        Dim Nbr As Integer

        ' Turned off so that the control updates below are not handled as user input; this method
        ' never sets it back to True, and it is cleared again after the helper calls further down.
        SaisieActive = False

        If ModAll Then
            EstPlanif = KlsAll.Dgt_EstPlanifié(DgtId)
            ' Previous and next buttons are shown only when LiDAllMax is above zero; the other set
            ' uses LiDYllMax the same way.
            BttnDgtPréc.Visible = LiDAllMax > 0
            BttnDgtSuiv.Visible = LiDAllMax > 0
        Else
            EstPlanif = KlsYll.Dgt_EstPlanifié(DgtId)
            BttnDgtPréc.Visible = LiDYllMax > 0
            BttnDgtSuiv.Visible = LiDYllMax > 0
        End If

        BttnExtensV.Visible = EstPlanif

        ' The panel grows to the bottom of PanelVisOtt, plus one pixel, when the person is
        ' planned, and otherwise stops at the bottom of BttnExtensH. Example: TxtPrenomDgt at Y=10
        ' and PanelVisOtt at Y=200 with height 50 give a height of 241.
        If EstPlanif Then
            PanelJour.Size = New Size(PanelJour.Size.Width, PanelVisOtt.Location.Y + PanelVisOtt.Size.Height - TxtPrenomDgt.Location.Y + 1)
        Else
            PanelJour.Size = New Size(PanelJour.Size.Width, BttnExtensH.Location.Y + BttnExtensH.Size.Height - TxtPrenomDgt.Location.Y + 0)
        End If

        If ModAll Then
            Nbr = DgtId.Nbr_AcqPln
        Else
            Nbr = DgtId.Nbr_AcqCyc
        End If

        ' The button is assigned only when its state changes.
        If BttnSupprDgt.Visible <> BlnSuppr Then
            BttnSupprDgt.Visible = BlnSuppr
        End If

        Accés_Fectif()

        ' The form is locked while either set has a task running, unless it is already locked.
        If (KlsAll.TachEnCours = True Or KlsYll.TachEnCours = True) And Verrouilled = False Then
            Verrouillage(True)
        End If

        If RefreshTitle = True Then
            Rafraichir_NomDgt()
        End If

        Montrer_PanelDepend()

        ' Dependencies are checked and their combo reloaded only in ModAll, for a planned person,
        ' with dependency management turned on.
        If ModAll = True And EstPlanif = True And My.Settings.GestionDepend = True Then
            DgtId.ValiDep()
            Rafraichir_ComboDep()
        End If

        Rafraichir_AllComboAcq()

        SaisieActive = False

        Ajuster_GroupBas_2()
        Colorer_LblVAttrib_NF_2()

        SaisieActive = False

        CheckRenfort.Visible = EstPlanif

        If ModAll Then
            CheckRenfort.Checked = DgtId.ARenfort
        Else
            CheckRenfort.Checked = DgtId.YRenfort
        End If

        ' Everything in this block needs RangDerAct to be -1 or above and the VAD option for the
        ' active set. MaxDesCorr is a one-shot flag that is cleared before the import button is
        ' refreshed.
        If Klsvac.RangDerAct > -1 Then
            If (ModAll And My_Settings_OptaVAD) Or (Not ModAll And My_Settings_OptyVAD) Then
                If MaxDesCorr Then
                    MaxDesCorr = False
                    Rafraichir_BttnImporDuModèle()
                End If

                Rafraichir_AllUpDoV()
                Rafraichir_AllCpt_MAD()

                ' The remaining-to-fill display runs only while the active set has no task
                ' running.
                If (ModAll And KlsAll.TachEnCours = False) Or (Not ModAll And KlsYll.TachEnCours = False) Then
                    Montrer_AllRestAPourv()
                End If
            End If
        End If

        Rafraichir_ComptTotaux()

        If EstPlanif = True Then
            Colorer_Renfort()
            Rafraichir_CptOtt()
        End If

        Rafraichir_GroupPlanif()

        ' Counts the blocks 1 to BlcParSes that contain the person, where Contient returns -1 when
        ' the person is absent. Remove-all needs at least one such block, and add-all needs fewer
        ' of them than weeks in ComboWeekOtt. Example: 4 weeks with the person in 3 shows both
        ' buttons.
        Dim Comptus As Integer = 0

        If ModAll Then
            With KlsBlq
                For L = 1 To .BlcParSes
                    If .TabBlc(L).Contient(DgtId) > -1 Then Comptus += 1
                Next
            End With
        Else
            With KlsByk
                For L = 1 To .BlcParSes
                    If .TabBlc(L).Contient(DgtId) > -1 Then Comptus += 1
                Next
            End With
        End If
        BttnRetraitTot.Visible = Comptus > 0 And My.Settings.ModEdiTeam
        BttnRajoutTot.Visible = Comptus < ComboWeekOtt.Items.Count And My.Settings.ModEdiTeam

        If (My_Settings_OptaVAD And ModAll) Or (My_Settings_OptyVAD And Not ModAll) Then
            Colorer_GroupADispo()
        End If

        Me.Visible = True

        PanelVisOtt.Visible = EstPlanif

        BttnRedim.Visible = EstPlanif
        ' Skill and assignment labels need a planned person and RangDerAct of -1 or above.
        Lbl_Compétences.Visible = EstPlanif And Klsvac.RangDerAct > -1

        BttnAttribuées.Visible = EstPlanif And Klsvac.RangDerAct > -1
        LblCptAttribués.Visible = EstPlanif And Klsvac.RangDerAct > -1

        If Klsvac.RangDerAct < 0 Then
            Lbl_ParfEcart.Visible = False

            BttnVADActiver.Visible = False
            BttnCalerVAD.Visible = False
        Else
            Rafraichir_VacADispo_Depend()
        End If

        Montrer_AllUpDoV()
        Rafraichir_AllVAttribs()

        Dimensionner()

        ' The stats form is refreshed in ModAll and closed in the other mode.
        If MorfSta IsNot Nothing Then
            If ModAll = True Then
                MorfSta.Rafraichir()
            Else
                MorfSta.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only for user selections. The first name is copied from the same index of lstDgt, so
    ''' combo items and list entries are expected to share their order.
    ''' </summary>
    Private Sub ComboNomDgt_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboNomDgt.SelectedIndexChanged
        If SaisieActive = True Then
            If ComboNomDgt.SelectedIndex > -1 Then
                ' Turned off so that setting TxtPrenomDgt does not run its own TextChanged
                ' handler.
                SaisieActive = False

                TxtPrenomDgt.Text = KLSdgt.lstDgt(ComboNomDgt.SelectedIndex).PrenomDgt

                SaisieActive = True
            End If

            ' The lookup uses both names, and it also runs when no item is selected, using the
            ' typed text. Id_Dgt, DgtId and IdLst are updated together before the refresh.
            Dim IDD As Integer = KLSdgt.Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)
            If IDD > -1 Then
                KLSdgt.Id_Dgt = IDD
                DgtId = KLSdgt.lstDgt(IDD)
                DgtId.IdLst = IDD

                Rafraichir(False)
            End If
        End If
    End Sub

    Private Sub ComboNomText_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles ComboNomDgt.TextChanged
        If SaisieActive = True Then
            ' Leading and trailing spaces are trimmed, and the text is cut to 20 characters. It is
            ' written back only when it was too long, with the handler disabled, and the caret is
            ' placed at position 20.
            Dim Temp As String = ComboNomDgt.Text.Trim(" ")

            If Temp.Length > 20 Then
                Temp = Temp.Substring(0, 20)
                SaisieActive = False
                ComboNomDgt.Text = Temp
                SaisieActive = True
                ComboNomDgt.Select(20, 1)
            End If

            ' A surname match alone fills in the first name; the bounds check keeps the index
            ' inside lstDgt.
            Dim RangD As Integer = KLSdgt.Index_OnlyNom(ComboNomDgt.Text)
            If RangD > -1 And RangD < KLSdgt.lstDgt.Count Then
                SaisieActive = False
                TxtPrenomDgt.Text = KLSdgt.lstDgt(RangD).PrenomDgt
                SaisieActive = True
            End If

            ' The delete button follows whether the typed surname exists, with the same count and
            ' edit-mode rules as Rafraichir_2.
            Dim MontrerSuppr As Boolean = RangD > -1 And KLSdgt.lstDgt.Count > 1 And My.Settings.ModEdiTeam
            If MontrerSuppr <> BttnSupprDgt.Visible Then
                BttnSupprDgt.Visible = MontrerSuppr
            End If
        End If
    End Sub

    Private Sub TxtPrenomDgt_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPrenomDgt.TextChanged
        If SaisieActive = True Then
            Dim Temp As String = TxtPrenomDgt.Text.Trim(" ")

            If Temp.Length > 20 Then
                Temp = Temp.Substring(0, 20)
                SaisieActive = False
                TxtPrenomDgt.Text = Temp
                SaisieActive = True
                TxtPrenomDgt.Select(20, 1)
            End If

            ' The match needs both surname and first name here, unlike the surname-only lookup in
            ' the combo handler.
            Dim RangD As Integer = KLSdgt.Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)
            Dim MontrerSuppr As Boolean = RangD > -1 And KLSdgt.lstDgt.Count > 1 And My.Settings.ModEdiTeam
            If MontrerSuppr <> BttnSupprDgt.Visible Then
                BttnSupprDgt.Visible = MontrerSuppr
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets ReMiser on the set that is not active, but only when the current person is planned
    ''' there.
    ''' </summary>
    Private Sub Collatéraliser()
        If ModAll Then
            If KlsYll.Dgt_EstPlanifié(DgtId) Then
                KlsYll.ReMiser = True
            End If
        Else
            If KlsAll.Dgt_EstPlanifié(DgtId) Then
                KlsAll.ReMiser = True
            End If
        End If
    End Sub

    Private Sub BttnSupprDgt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BttnSupprDgt.Click
        With KlsDgt
            If .lstDgt.Count > 1 Then
                If .Id_Dgt > -1 And .Id_Dgt < .lstDgt.Count Then
                    ' Deletion acts on Id_Dgt, not on the typed text, and runs only after
                    ' confirmation.
                    If MonDial_OkCancel("", COMForm_SuppressDe_Txt & " " & .lstDgt(.Id_Dgt).PrenomDgt & " " & .lstDgt(.Id_Dgt).NomDgt & ".", Veuillez_confirmer_Txt, Ico_ExclamaRouge) = True Then
                        KlsAll.Retirer_Corr(.lstDgt(.Id_Dgt).NomDgt, .lstDgt(.Id_Dgt).PrenomDgt)

                        Collatéraliser()

                        ' Both planned states are read before RemoveAt, because after removal the
                        ' entry can no longer be checked.
                        Dim EstPlanifAll As Boolean = KlsAll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))
                        Dim EstPlanifYll As Boolean = KlsYll.Dgt_EstPlanifié(.lstDgt(.Id_Dgt))

                        AttentePopUp(MISE_A_JOUR_DES_DONNEES_Txt, Veuillez_patienter_Txt, "", Ico_Engrenage, 3)

                        ' The person leaves the blocks of both sets before leaving the list, and
                        ' the list is saved right after removal.
                        KlsBlq.Remercier(.lstDgt(.Id_Dgt))
                        KlsByk.Remercier(.lstDgt(.Id_Dgt))

                        .lstDgt.RemoveAt(.Id_Dgt)
                        .Enreg_FiDgt()

                        ' Keeps the index inside the shortened list. Example: Count 5 with Id_Dgt
                        ' 4 becomes Count 4, so Id_Dgt moves to 3.
                        If .Id_Dgt = .lstDgt.Count Then
                            .Id_Dgt = .lstDgt.Count - 1
                        End If

                        DgtId = .lstDgt(.Id_Dgt)
                        DgtId.IdLst = KLSdgt.Id_Dgt

                        KlsBlq.InitTabBlc(KlsBlq.IdOttEnCours)
                        KlsByk.InitTabBlc(KlsByk.IdOttEnCours)

                        .Supprim_CorrInexistant()

                        ' Only the active set rebuilds its session. The inactive set, or a set
                        ' where the person was not planned, gets Init_IdDgt_Lin instead.
                        If EstPlanifAll = True Then
                            NewSession = True
                            KlsAll.ReMiser = True
                            If ModAll = True Then
                                KlsAll.AllDependMustbeCalled = True
                                KlsAll.ZonDependMustbeCalled = True
                                Form_AIN.SESSION_Planning_MORF()
                                PosiMorfPlus()
                            End If
                        End If

                        If EstPlanifAll = False Or ModAll = False Then KlsAll.Init_IdDgt_Lin()

                        If EstPlanifYll = True Then
                            NewSession = True
                            KlsYll.ReMiser = True
                            If ModAll = False Then
                                Form_AIN.SESSION_Modèle_MORF()
                                PosiMorfPlus()
                            End If
                        End If

                        If EstPlanifYll = False Or ModAll = True Then KlsYll.Init_IdDgt_Lin()

                        If MorfPar IsNot Nothing Then
                            If MorfPar.ParEnCours = 11 Then MorfPar.Rafraichir(11)
                            If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
                            If MorfPar.ParEnCours = 15 Then MorfPar.Rafraichir(15)
                            If MorfPar.ParEnCours = 25 Then MorfPar.Rafraichir(25)
                        End If

                        If MorfSta IsNot Nothing Then MorfSta.Close()

                        Rafraichir_ComboNomDgt()
                        Rafraichir(True)
                    End If
                End If
            Else
                ' The last remaining person cannot be deleted.
                MonDial_Ok(Action_Cancelled_Txt,
                           Mess_LeDernierRestant_Txt, "", Ico_Interdiction)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The reference is cleared so that later IsNot Nothing checks skip the closed form.
    ''' </summary>
    Public Sub FermForm()
        If MorfSta IsNot Nothing Then
            MorfSta.Close()
            MorfSta = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Clearing MorfDgt lets a later call create a fresh sheet.
    ''' </summary>
    Private Sub Form_Dgt_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        FermForm()

        MorfDgt = Nothing
    End Sub

    Private Sub ComboSem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim Moi As New Stc_Mhr

        If SaisieActive = True Then
        End If
    End Sub

    ''' <summary>
    ''' Steps back with wraparound, skipping people not planned in the active set. The loop stops
    ''' when it is back at the starting index. Example: Count 4, start at 0, only index 2 planned:
    ''' it tries 3, then stops on 2. If no one else is planned, it returns to the start.
    ''' </summary>
    Private Sub Bttn_Prec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BttnDgtPréc.Click
        With KlsDgt
            If .lstDgt.Count > 1 Then

                Dim IdDep As Integer = .Id_Dgt
                .Id_Dgt -= 1
                If .Id_Dgt = -1 Then .Id_Dgt = .lstDgt.Count - 1

                If ModAll = True Then
                    While KlsAll.Dgt_EstPlanifié(KLSdgt.lstDgt(.Id_Dgt)) = False And .Id_Dgt <> IdDep
                        .Id_Dgt -= 1
                        If .Id_Dgt = -1 Then .Id_Dgt = .lstDgt.Count - 1
                    End While
                Else
                    While KlsYll.Dgt_EstPlanifié(KLSdgt.lstDgt(.Id_Dgt)) = False And .Id_Dgt <> IdDep
                        .Id_Dgt -= 1
                        If .Id_Dgt = -1 Then .Id_Dgt = .lstDgt.Count - 1
                    End While
                End If

                Montrer_Fiche(.Id_Dgt)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirrors Bttn_Prec_Click in the forward direction, wrapping from Count back to 0.
    ''' </summary>
    Private Sub BttnSuiv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BttnDgtSuiv.Click
        With KlsDgt
            If .lstDgt.Count > 1 Then

                Dim IdDep As Integer = .Id_Dgt
                .Id_Dgt += 1
                If .Id_Dgt = .lstDgt.Count Then .Id_Dgt = 0

                If ModAll = True Then
                    While KlsAll.Dgt_EstPlanifié(KLSdgt.lstDgt(.Id_Dgt)) = False And .Id_Dgt <> IdDep
                        .Id_Dgt += 1
                        If .Id_Dgt = .lstDgt.Count Then .Id_Dgt = 0
                    End While
                Else
                    While KlsYll.Dgt_EstPlanifié(KLSdgt.lstDgt(.Id_Dgt)) = False And .Id_Dgt <> IdDep
                        .Id_Dgt += 1
                        If .Id_Dgt = .lstDgt.Count Then .Id_Dgt = 0
                    End While
                End If

                Montrer_Fiche(.Id_Dgt)
            End If
        End With
    End Sub

    Private Sub BttnIntegrer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BttnRajoutTot.Click
        Dim BlnCap, IsPlanif As Boolean

        ' IsPlanif is whether the person is already in the blocks. BlnCap allows up to 20 planned
        ' people, the same 5 * 4 shown in the refusal message.
        If ModAll Then
            IsPlanif = KlsBlq.Est_DgtPlanif(DgtId)
            BlnCap = LiDAllMax < 20
        Else
            IsPlanif = KlsByk.Est_DgtPlanif(DgtId)
            BlnCap = LiDYllMax < 20
        End If

        ' Only shows the refusal; the check at the next If is what actually blocks adding.
        If Not IsPlanif Then
            If Not BlnCap Then
                MonDial_Ok(Planification_Refusée_Txt,
                           FormDGT_Max_Planif_Txt & " : " & "[ " & 5 * 4 & " ]", "", Ico_Interdiction)
            End If
        End If

        If KLSdgt.Dgt_ExisteDansLst(DgtId) = True Then
            ' Adding goes ahead when the person is already planned or there is room. Only the
            ' active set rebuilds its session, and the other set reinitialises its line indexes.
            If IsPlanif = True Or BlnCap = True Then
                RecalFormDgt = True

                If ModAll = True Then
                    KlsBlq.Integrer(DgtId)
                    KlsAll.AllDependMustbeCalled = True
                    KlsAll.ZonDependMustbeCalled = True

                    KlsAll.ReMiser = True
                    KlsBlq.InitPourZon(NomSessEnCours)
                    Form_AIN.SESSION_Planning_MORF()
                    KlsYll.Init_IdDgt_Lin()
                Else
                    KlsByk.Integrer(DgtId)
                    KlsYll.ReMiser = True

                    Form_AIN.SESSION_Modèle_MORF()
                    KlsAll.Init_IdDgt_Lin()
                End If

                If MorfPar IsNot Nothing Then
                    If MorfPar.ParEnCours = 11 Then MorfPar.Rafraichir(11)
                    If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
                    If MorfPar.ParEnCours = 25 Then MorfPar.Rafraichir(25)
                End If

                If MorfSta IsNot Nothing Then MorfSta.Close()

                Rafraichir(True)

                PosiMorfPlus()
            End If
        End If
    End Sub

    Private Sub BttnRetraitTot_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BttnRetraitTot.Click
        ' The person is resolved from the typed names, and the selection fields are resynchronised
        ' before confirmation.
        Dim Id As Integer = KlsDgt.Index_LstDgt(ComboNomDgt.Text, TxtPrenomDgt.Text)

        If Id > -1 Then
            KlsDgt.Id_Dgt = Id
            DgtId = KlsDgt.lstDgt(Id)
            DgtId.IdLst = Id

            If MonDial_OkCancel("", COMForm_RetraiTotDe_Txt & " " & TxtPrenomDgt.Text & " " & ComboNomDgt.Text & ".", Veuillez_confirmer_Txt, Ico_ExclamOrange) = True Then
                RecalFormDgt = True

                If ModAll = True Then
                    KlsBlq.Remercier(DgtId)
                    KlsAll.AllDependMustbeCalled = True
                    KlsAll.ZonDependMustbeCalled = True

                    KlsAll.ReMiser = True
                    KlsBlq.InitPourZon(NomSessEnCours)
                    ' EstPlanif is the value left by the last Rafraichir_2, so the session is
                    ' rebuilt only if the person was shown as planned.
                    If EstPlanif = True Then
                        Form_AIN.SESSION_Planning_MORF()
                    End If
                    KlsYll.Init_IdDgt_Lin()
                Else
                    ' In the other mode, the person's correspondences in KlsAll are also removed,
                    ' and both sets reinitialise their line indexes.
                    KlsAll.Retirer_Corr(DgtId.NomDgt, DgtId.PrenomDgt)

                    KlsByk.Remercier(DgtId)
                    KlsYll.ReMiser = True
                    If EstPlanif = True Then
                        Form_AIN.SESSION_Modèle_MORF()
                    End If
                    KlsYll.Init_IdDgt_Lin()
                    KlsAll.Init_IdDgt_Lin()
                End If

                PosiMorfPlus()
                If MorfSta IsNot Nothing Then MorfSta.Close()
                Rafraichir(True)

                If MorfPar IsNot Nothing Then
                    If MorfPar.ParEnCours = 11 Then MorfPar.Rafraichir(11)
                    If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
                    If MorfPar.ParEnCours = 25 Then MorfPar.Rafraichir(25)
                End If

            End If
        Else
            MonDial_Ok("", TxtPrenomDgt.Text & " " & ComboNomDgt.Text & Est_introuvable_Txt,
                       "", Ico_ExclamaRouge)
        End If
    End Sub

    Private Sub UpDoOttHr_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDoOttHr.ValueChanged
        If SaisieActive = True Then
            If KLSdgt.Dgt_ExisteDansLst(DgtId) = True Then
                If ModAll Then
                    ' The value is written into the active set's record only.
                    DgtId.CompOttAll.hr = UpDoOttHr.Value
                Else
                    DgtId.CompOttYll.hr = UpDoOttHr.Value
                End If

                ' DgtId is stored back at Id_Dgt, and that element is saved, so the list and the
                ' file both hold the new value.
                KLSdgt.lstDgt(KLSdgt.Id_Dgt) = DgtId
                KLSdgt.Enreg_EltDgt(KLSdgt.Id_Dgt)

                Dim Rang As Integer
                If ModAll Then
                    ' Counts and open views are refreshed only when the person has a line in the
                    ' active set (Rang above -1).
                    Rang = KlsAll.Lin_DgtAll(DgtId)
                    If Rang > -1 Then
                        KlsAll.CptVisOtt_EstCompOtt(KlsAll.Lin_DgtAll(DgtId))
                        If MorfAtt IsNot Nothing Then
                            MorfAtt.AllShow()
                        End If
                        If MorfAnt IsNot Nothing Then
                            MorfAnt.AllRefresh()
                        End If
                    End If
                Else
                    Rang = KlsYll.Lin_DgtYll(DgtId)
                    If Rang > -1 Then
                        KlsYll.CptVisOtt_EstCompOtt(KlsYll.Lin_DgtYll(DgtId))
                        If MorfYtt IsNot Nothing Then
                            MorfYtt.AllShow()
                        End If
                        If MorfYnt IsNot Nothing Then
                            MorfYnt.AllRefresh()
                        End If
                    End If
                End If

                Rafraichir_ParfEcar_X()
                Rafraichir_ParfaitEcart()
            End If

            ' Focus moves to Lbl_Compétences after each user edit, even when the person is not in
            ' the list.
            Lbl_Compétences.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as UpDoOttHr_ValueChanged, for the minutes part.
    ''' </summary>
    Private Sub UpDoOttMn_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles UpDoOttMn.ValueChanged
        If SaisieActive = True Then
            If KLSdgt.Dgt_ExisteDansLst(DgtId) = True Then
                If ModAll Then
                    DgtId.CompOttAll.mn = UpDoOttMn.Value
                Else
                    DgtId.CompOttYll.mn = UpDoOttMn.Value
                End If

                KLSdgt.lstDgt(KLSdgt.Id_Dgt) = DgtId
                KLSdgt.Enreg_EltDgt(KLSdgt.Id_Dgt)

                Dim Rang As Integer
                If ModAll Then
                    Rang = KlsAll.Lin_DgtAll(DgtId)
                    If Rang > -1 Then
                        KlsAll.CptVisOtt_EstCompOtt(KlsAll.Lin_DgtAll(DgtId))
                        If MorfAtt IsNot Nothing Then
                            MorfAtt.AllShow()
                        End If
                        If MorfAnt IsNot Nothing Then
                            MorfAnt.AllRefresh()
                        End If
                    End If
                Else
                    Rang = KlsYll.Lin_DgtYll(DgtId)
                    If Rang > -1 Then
                        KlsYll.CptVisOtt_EstCompOtt(KlsYll.Lin_DgtYll(DgtId))
                        If MorfYtt IsNot Nothing Then
                            MorfYtt.AllShow()
                        End If
                        If MorfYnt IsNot Nothing Then
                            MorfYnt.AllRefresh()
                        End If
                    End If
                End If

                Rafraichir_ParfEcar_X()
                Rafraichir_ParfaitEcart()
            End If

            Lbl_Compétences.Focus()
        End If
    End Sub

    Private Sub BttnGenerMin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BttnEtendMin.Click
        If KLSdgt.Dgt_ExisteDansLst(DgtId) = True Then
            ' Blocks are numbered from 1, so the selected week index is shifted by one. The
            ' minimum of that week is then copied to every block that contains the person.
            Dim Julio As Integer = ComboWeekOtt.SelectedIndex + 1
            Dim Dgt As Integer
            Dim MinDefaut As Integer
            Dim Nbr_Blc As Integer

            If ModAll Then
                With KlsBlq
                    ' A missing block file ends the program through PROGRAMMEXIT.
                    If My.Computer.FileSystem.FileExists(.Nom_FiBlc) = False Then
                        Form_AIN.PROGRAMMEXIT()
                    End If
                    Dgt = .TabBlc(Julio).Contient(DgtId)
                    ' Exits before the file is opened when the person is not in the selected week.
                    If Dgt = -1 Then Exit Sub
                    MinDefaut = .TabBlc(Julio).MinMnsJournalier(Dgt)
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StkBlc)
                    ' The number of records is the file length divided by the fixed record size.
                    Nbr_Blc = FileLen(.Nom_FiBlc) / .Taille_StkBlc
                    For L = 1 To .BlcParSes
                        Dgt = .TabBlc(L).Contient(DgtId)
                        If Dgt > -1 Then
                            .TabBlc(L).MinMnsJournalier(Dgt) = MinDefaut
                            ' The maximum is raised when it would fall below the new minimum.
                            ' Example: minimum 420 over maximum 360 makes the maximum 420.
                            If MinDefaut > .TabBlc(L).MaxMnsJournalier(Dgt) Then
                                .TabBlc(L).MaxMnsJournalier(Dgt) = MinDefaut
                            End If
                            For Y = 1 To Nbr_Blc
                                ' Each record is searched by block name. Record Y starts at byte
                                ' 1+(Y-1)*Taille_StkBlc, so with a size of 512, Y=3 starts at
                                ' 1025.
                                FileGet(.No_FiBlc, BlokCour, 1 + (Y - 1) * .Taille_StkBlc)
                                If BlokCour.NomBlc.Trim(" ") = .TabBlc(L).NomBlc Then
                                    FilePut(.No_FiBlc, .TabBlc(L), 1 + (Y - 1) * .Taille_StkBlc)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    FileClose(.No_FiBlc)
                End With

                If MorfLLa IsNot Nothing Then
                    MorfLLa.Rafraichir_MaxMinJour()
                End If
            Else
                With KlsByk
                    If My.Computer.FileSystem.FileExists(.Nom_FiBlc) = False Then
                        Form_AIN.PROGRAMMEXIT()
                    End If
                    Dgt = .TabBlc(Julio).Contient(DgtId)
                    If Dgt = -1 Then Exit Sub
                    MinDefaut = .TabBlc(Julio).MinMnsJournalier(Dgt)
                    FileOpen(.No_FiBlc, .Nom_FiBlc, OpenMode.Binary, , , .Taille_StkBlc)
                    For L = 1 To .BlcParSes
                        Dgt = .TabBlc(L).Contient(DgtId)
                        If Dgt > -1 Then
                            .TabBlc(L).MinMnsJournalier(Dgt) = MinDefaut
                            If MinDefaut > .TabBlc(L).MaxMnsJournalier(Dgt) Then
                                .TabBlc(L).MaxMnsJournalier(Dgt) = MinDefaut
                            End If
                            ' Here block L is written straight to record L, so the file order must
                            ' match the TabBlc order.
                            FilePut(.No_FiBlc, .TabBlc(L), 1 + (L - 1) * .Taille_StkBlc)
                        End If
                    Next
                    FileClose(.No_FiBlc)
                End With

                If MorfLLy IsNot Nothing Then
                    MorfLLy.Rafraichir_MaxMinJour()
                End If
            End If
        End If
    End Sub

    Private Sub ComboWeekOt_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboWeekOtt.SelectedIndexChanged
        If SaisieActive = True Then
            ' Only acts when the text matches a listed week. MorfPar page 25 gets the 1-based week
            ' number.
            If ComboWeekOtt.Items.Contains(ComboWeekOtt.Text) Then
                Rafraichir_GroupPlanif()
                If MorfPar IsNot Nothing Then
                    If MorfPar.ParEnCours = 25 Then
                        MorfPar.Rafraichir_GroupMaxMin(ComboWeekOtt.SelectedIndex + 1)
                    End If
                End If
            End If
        End If
    End Sub
End Class
