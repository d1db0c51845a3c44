' Manages the form's tooltips and the per-skill controls: check boxes, combo boxes and up-down
' counters indexed 0 to 19. BullAide_init rebuilds the ToolTip from settings, then calls
' BullAide_Report and BullAide_Attrib to set the tips that depend on the current mode. A user edit
' on a CheckV or UpDo_MAD is written into DgtId, copied back into ClsDgt.lstDgt at ClsDgt.Id_Dgt,
' saved with Enreg_EltDgt, and then shown again in counters and in any open dependent forms.
' Methods that load values into controls set the shared SaisieActive flag to False while they
' work, so the change handlers ignore those updates. ModAll picks between the ClsAll side and the
' ClsYll side everywhere. My.Settings.FDgtPrime picks between the check-box layout and the combo
' layout.
Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form


#Region "Info Bulles"
    ''' <summary>
    ''' Does nothing when BullAide is Nothing, which is the case when tooltips are off. The texts
    ''' depend on the active model's LastFlexInOne. When My_Settings_AfficherReport is set,
    ''' Form_AIN_HRNoReport_Txt is added after a blank line. In the flex case, both ParfEcar labels
    ''' share the flex text and never get that suffix.
    ''' </summary>
    Public Sub BullAide_Report()
        If BullAide IsNot Nothing Then
            With BullAide
                ' The If operator evaluates only the chosen operand, so only the active model's
                ' LastFlexInOne is read.
                If If(ModAll, ClsAll.LastFlexInOne, ClsYll.LastFlexInOne) Then
                    .SetToolTip(Lbl_ParfEcar_X, FormDGT_Lbl_ParfEcarFlex_Txt)
                    .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarFlex_Txt)
                    If My_Settings_AfficherReport Then
                        ' The monthly text is used only in ModAll mode. In the other mode the
                        ' cycle text is shown even when CycleMensuel is True.
                        If ModAll And CycleMensuel Then
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADMens_Txt & ControlChars.NewLine & ControlChars.NewLine & Form_AIN_HRNoReport_Txt)
                        Else
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADCycle_Txt & ControlChars.NewLine & ControlChars.NewLine & Form_AIN_HRNoReport_Txt)
                        End If
                    Else
                        If ModAll And CycleMensuel Then
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADMens_Txt)
                        Else
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADCycle_Txt)
                        End If
                    End If
                Else
                    If My_Settings_AfficherReport Then
                        .SetToolTip(Lbl_ParfEcar_X, FormDGT_Lbl_ParfEcarX_Txt & ControlChars.NewLine & ControlChars.NewLine & Form_AIN_HRNoReport_Txt)
                        If ModAll And CycleMensuel Then
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADMens_Txt & ControlChars.NewLine & ControlChars.NewLine & Form_AIN_HRNoReport_Txt)
                        Else
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADCycle_Txt & ControlChars.NewLine & ControlChars.NewLine & Form_AIN_HRNoReport_Txt)
                        End If
                    Else
                        .SetToolTip(Lbl_ParfEcar_X, FormDGT_Lbl_ParfEcarX_Txt)
                        If ModAll And CycleMensuel Then
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADMens_Txt)
                        Else
                            .SetToolTip(Lbl_MADCycle, FormDGT_Lbl_MADCycle_Txt)
                        End If
                    End If

                    ' Lbl_ParfEcart gets the report suffix only when the setting is on and the
                    ' active model's HReportExist is also True. For example, with the setting on
                    ' and HReportExist False, only FormDGT_Lbl_ParfEcarT_Txt is shown.
                    If My_Settings_AfficherReport Then
                        If ModAll Then
                            If ClsAll.HReportExist Then
                                .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt & ControlChars.NewLine & ControlChars.NewLine & Form_AIN_HRNoReport_Txt)
                            Else
                                .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt)
                            End If
                        Else
                            If ClsYll.HReportExist Then
                                .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt & ControlChars.NewLine & ControlChars.NewLine & Form_AIN_HRNoReport_Txt)
                            Else
                                .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt)
                            End If
                        End If
                    Else
                        .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt)
                    End If
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' The old ToolTip is disposed and the field is cleared before the setting is checked. Turning
    ''' InfoBulles off therefore leaves BullAide as Nothing, which BullAide_Report tests before
    ''' doing anything. Delays are in milliseconds: a tip appears after 2000 ms of hovering, stays
    ''' for 4000 ms, and takes 500 ms to reappear when moving between controls.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True

                .SetToolTip(Lbl_VADDisZon, FormDGT_Lbl_VADDisZon_Txt)

                .SetToolTip(BttnDgtPréc, FormDGT_Selection_Unique_Txt)
                .SetToolTip(BttnDgtSuiv, FormDGT_Selection_Unique_Txt)

                .SetToolTip(BttnObjectif, FormPAR_CalculObj_Txt)
                .SetToolTip(PanelVisOtt, FormDGT_Objectif_Txt)
                .SetToolTip(BttnSurPlus, FormDGT_Surplus_txt)
                .SetToolTip(BttnDeficit, FormDGT_Deficit_txt)

                .SetToolTip(PanelDepend, BullAid_PanelDepend_txt)
                .SetToolTip(LblDepend, BullAid_PanelDepend_txt)
                .SetToolTip(BttnAjoutDepend, BullAid_PanelDepend_txt)
                .SetToolTip(CheckRenfort, BullAid_Statut_Renfort_txt)
                .SetToolTip(BttnEdiTeam, BullAid_BttnEdiTeam_txt)

                ' The extension tips are fixed from CycleMensuel at this point. If CycleMensuel
                ' changes later, they are updated only by another call to BullAide_init.
                If CycleMensuel Then
                    .SetToolTip(BttnEtendMin, FormDGT_Extension_au_mois_Txt)
                    .SetToolTip(BttnEtendMax, FormDGT_Extension_au_mois_Txt)
                Else
                    .SetToolTip(BttnEtendMin, FormDGT_Extension_au_cycle_Txt)
                    .SetToolTip(BttnEtendMax, FormDGT_Extension_au_cycle_Txt)
                End If

                .SetToolTip(LblCptAnnexes, FormSTAT_Total3_Txt)

                .SetToolTip(BttnVADActiver, Annule_AttribSurCyc_Txt)
                .SetToolTip(BttnCalerVAD, CaleLimit_Txt)

                .SetToolTip(Bttn_ImporDuModèle, ImporDuModèle_Txt)

                .SetToolTip(BttnRajoutTot, FormDGT_Planif_Totale_Txt)
                .SetToolTip(BttnRetraitTot, FormDGT_Déplanif_Totale_Txt)

                .SetToolTip(BttnAjoutDgt, FormDGT_BttnAjoutDgt_AidTxt)
                .SetToolTip(BttnSupprDgt, FormDGT_BttnSupprDgt_AidTxt)

                .SetToolTip(BttnPlanifPart, FormDGT_BttnPlanifPart_AidTxt)

                .SetToolTip(LblMinHeb, FormDGT_LblHeb_AidTxt)
                .SetToolTip(LblMaxHeb, FormDGT_LblHeb_AidTxt)

                .SetToolTip(BttnAttribuées, FormDGT_BttnAttribuées_AidTxt)
            End With
            ' The mode-dependent tips are set here, inside the branch, because they need the
            ' ToolTip just created. BullAide_Report can also be called on its own later to update
            ' them when the mode changes.
            BullAide_Report()
            BullAide_Attrib()
        End If
    End Sub
#End Region

#Region "Gestion de l'interface / Données pré-existantes sur la journée considérée"
    ''' <summary>
    ''' No is the position of the up-down control. ColVac is the matching VacApt index: equal to No
    ''' in the FDgtPrime layout, otherwise mapped through IndexVacApt. For example, No = 3 with
    ''' FDgtPrime gives ColVac = 3. The new value becomes MaxAptParPln in ModAll mode and
    ''' MaxAptParCyc otherwise, and the active model's INIT_AllReqPourCyc runs before the record is
    ''' stored.
    ''' </summary>
    Private Sub Change_UpDoMAD(No As Integer)
        Dim ColVac As Integer
        If My.Settings.FDgtPrime Then
            ColVac = No
        Else
            ColVac = IndexVacApt(No)
        End If
        If ModAll Then
            DgtId.VacApt(ColVac).MaxAptParPln = UpDo_MAD(No).Value 'User action'
            ClsAll.INIT_AllReqPourCyc()
        Else
            DgtId.VacApt(ColVac).MaxAptParCyc = UpDo_MAD(No).Value 'User action'
            ClsYll.INIT_AllReqPourCyc()
        End If
        ' Copies the edited DgtId back into the list slot before Enreg_EltDgt is called for that
        ' same index.
        ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
        ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)
        ' The _1 refresh routines take only the VacApt index. The _2 routines also take the
        ' control position No, because in the combo layout the two can differ.
        If My.Settings.FDgtPrime Then
            Rafraichir_Cpt_VADZon_1(ColVac)
            Rafraichir_Cpt_MAD_1(ColVac)
        Else
            Rafraichir_Cpt_VADZon_2(ColVac, No)
            Rafraichir_Cpt_MAD_2(ColVac, No)
        End If
        Montrer_RestAPourv(ColVac)
        Rafraichir_ComptTotaux()
        Rafraichir_Bttn_Che()
        ' Only the detail form of the active mode is refreshed, and only when it is open. It is
        ' given the grid line that the active model returns for DgtId.
        If ModAll Then
            If FormDAS IsNot Nothing Then
                FormDAS.Rafraichir_LinMAD(ClsAll.Lin_DgtAll(DgtId))
                FormDAS.Rafraichir_VAttrib(ColVac, ClsAll.Lin_DgtAll(DgtId))
                FormDAS.Rafraichir_AllLblAPourv()
                FormDAS.Rafraichir_ParfaitEcart()
            End If
        Else
            If FormDYS IsNot Nothing Then
                FormDYS.Rafraichir_LinMAD(ClsYll.Lin_DgtYll(DgtId))
                FormDYS.Rafraichir_VAttrib(ColVac, ClsYll.Lin_DgtYll(DgtId))
                FormDYS.Rafraichir_AllLblAPourv()
                FormDYS.Rafraichir_ParfaitEcart()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Paints the header label and all twenty controls of the active layout with the theme colours
    ''' of the current mode. The controls of the other layout are left untouched.
    ''' </summary>
    Private Sub Colorer_GroupVac()
        If ModAll Then
            With Lbl_Compétences
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End With
            If My.Settings.FDgtPrime Then
                For i = 0 To 19
                    With CheckV(i)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    End With
                Next
            Else
                For i = 0 To 19
                    With ComboAcq(i)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    End With
                Next
            End If
        Else
            With Lbl_Compétences
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
            End With
            If My.Settings.FDgtPrime Then
                For i = 0 To 19
                    With CheckV(i)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                    End With
                Next
            Else
                For i = 0 To 19
                    With ComboAcq(i)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                    End With
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Matches the sender's Name against the names cached in ComboAcq_Name when each combo was
    ''' created. Returns -1 when no name matches, and the caller then ignores the event.
    ''' </summary>
    Private Function Index_ComboAcq(ByRef Sender As Object) As Integer
        For i = 0 To 19
            If ComboAcq_Name(i) = Sender.name Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Ignored while SaisieActive is False. While the active model's TachEnCours is True, the combo
    ''' is disabled and the selection is not applied. Otherwise the displayed text is turned into an
    ''' id with DgtId.IdFromVacApt, passed to Change_ComboAcq, and the combo layout is redrawn.
    ''' </summary>
    Private Sub ComboAcq_change(sender As Object, e As EventArgs)
        If SaisieActive Then
            Dim No As Integer = Index_ComboAcq(sender)
            If No > -1 Then
                If (ModAll And ClsAll.TachEnCours) Or (Not ModAll And ClsYll.TachEnCours) Then
                    ComboAcq(No).Enabled = False
                Else
                    Change_ComboAcq(No, DgtId.IdFromVacApt(ComboAcq(No).Text))
                    Rafraichir_2(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The combo takes the same size as a CheckV so the two layouts line up. Its name, for example
    ''' "Combo_7" for i = 7, is stored in ComboAcq_Name(i), which Index_ComboAcq uses to find it
    ''' again.
    ''' </summary>
    Private Sub Creer_ComboAcq(i As Integer)
        ComboAcq(i) = New ComboBox()
        With ComboAcq(i)
            .Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Regular)
            .Size = New Size(LarCheckV, HauCheckV)
            .Name = "Combo_" & i
            ComboAcq_Name(i) = .Name
            .Text = "..."
        End With
        Me.Controls.Add(ComboAcq(i))
        AddHandler ComboAcq(i).SelectedIndexChanged, AddressOf ComboAcq_change
    End Sub

    ''' <summary>
    ''' Reloads DgtId from the list so the control shows the stored value. SaisieActive stays False
    ''' during this, so setting Checked does not run Change_Check and save again. In the combo
    ''' layout, No is not used and the whole layout is redrawn.
    ''' </summary>
    Public Sub Change_FromTabDesComp(No As Integer)
        SaisieActive = False
        DgtId = ClsDgt.lstDgt(ClsDgt.Id_Dgt)
        If My.Settings.FDgtPrime Then
            If ModAll Then
                CheckV(No).Checked = DgtId.VacApt(No).AcqPourPln
                If My_Settings_OptaVAD Then
                    Montrer_VAptitudes()
                Else
                    Rafraichir_ChartHrs()
                End If
            Else
                CheckV(No).Checked = DgtId.VacApt(No).AcqPourCyc
                If My_Settings_OptyVAD Then
                    Montrer_VAptitudes()
                Else
                    Rafraichir_ChartHrs()
                End If
            End If
        Else
            Rafraichir_2(False)
        End If
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Same reload as Change_FromTabDesComp, but for every index from 0 to ClsVac.RangDerAct. If
    ''' RangDerAct is below 0, the loop body never runs.
    ''' </summary>
    Public Sub Change_AllFromTabDesComp()
        SaisieActive = False
        DgtId = ClsDgt.lstDgt(ClsDgt.Id_Dgt)
        If My.Settings.FDgtPrime Then
            For i = 0 To ClsVac.RangDerAct
                If ModAll Then
                    CheckV(i).Checked = DgtId.VacApt(i).AcqPourPln
                Else
                    CheckV(i).Checked = DgtId.VacApt(i).AcqPourCyc
                End If
            Next i
            ' And binds tighter than Or, so this reads as (ModAll And OptaVAD) Or (Not ModAll And
            ' OptyVAD).
            If ModAll And My_Settings_OptaVAD Or Not ModAll And My_Settings_OptyVAD Then
                Montrer_VAptitudes()
            Else
                Rafraichir_ChartHrs()
            End If
        Else
            Rafraichir_2(False)
        End If
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Stores the box state as AcqPourPln in ModAll mode and as AcqPourCyc otherwise, then saves
    ''' it. After that the grid line is checked and the open forms of the active mode are redrawn.
    ''' </summary>
    Private Sub Change_Check(No As Integer)
        If SaisieActive Then
            If ModAll Then
                DgtId.VacApt(No).AcqPourPln = CheckV(No).Checked 'User action'
            Else
                DgtId.VacApt(No).AcqPourCyc = CheckV(No).Checked 'User action'
            End If
            ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
            ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)
            ' DgtId is reloaded from the list after the save, so every later step works from the
            ' stored record.
            DgtId = ClsDgt.lstDgt(ClsDgt.Id_Dgt)
            ' A staff member with no line in the current view's grid (line -1) has no line to check or redraw.
            Dim Lin As Integer = If(ModAll, ClsAll.Lin_DgtAll(DgtId), ClsYll.Lin_DgtYll(DgtId))
            If ModAll Then
                If Lin > -1 Then ClsAll.ContrôlLin(Lin, True)
                If FormAll IsNot Nothing And Lin > -1 Then FormAll.ColorLin_BttnLLc(Lin)
                If FormANT IsNot Nothing Then FormANT.Colorer_Bttn_Che()
                If FormLLa IsNot Nothing Then FormLLa.Rafraichir()
                ' The statistics form is refreshed only on the ModAll side, for columns 0 to
                ' ColMaxAll.
                If FormSta IsNot Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
            Else
                If Lin > -1 Then ClsYll.ContrôlLin(Lin, True)
                If FormYll IsNot Nothing And Lin > -1 Then FormYll.ColorLin_BttnLLc(Lin)
                If FormYNT IsNot Nothing Then FormYNT.Colorer_Bttn_Che()
                If FormLLy IsNot Nothing Then FormLLy.Rafraichir()
            End If
            If ModAll And My_Settings_OptaVAD Or Not ModAll And My_Settings_OptyVAD Then Montrer_VAptitudes()

            ' When a detail form reports PECVacRep_Changed, Form_AIN reopens that form instead of
            ' redrawing a single line.
            If ModAll Then
                If FormDAS IsNot Nothing And DASExtens Then
                    If FormDAS.PECVacRep_Changed Then
                        Form_AIN.Ouvrir_DAS()
                    ElseIf Lin > -1 Then
                        FormDAS.RafraichirLin_ForCheckV(Lin)
                    End If
                End If
                ' The nested single-line If makes Ouvrir_QAS run only when FormQAS exists,
                ' QASExtens is True and PECVacRep_Changed is True.
                If FormQAS IsNot Nothing And QASExtens Then If FormQAS.PECVacRep_Changed Then Form_AIN.Ouvrir_QAS()
                If FormRAS IsNot Nothing And RASExtens And Lin > -1 Then FormRAS.Colorer_BttnMAD(Lin, No)
            Else
                If FormDYS IsNot Nothing And DYSExtens Then
                    If FormDYS.PECVacRep_Changed Then
                        Form_AIN.Ouvrir_DYS()
                    ElseIf Lin > -1 Then
                        FormDYS.RafraichirLin_ForCheckV(Lin)
                    End If
                End If
                If FormQYS IsNot Nothing And QYSExtens Then If FormQYS.PECVacRep_Changed Then Form_AIN.Ouvrir_QYS()
                If FormRYS IsNot Nothing And RYSExtens And Lin > -1 Then FormRYS.Colorer_BttnMAD(Lin, No)
            End If

            If FormGnt IsNot Nothing Then FormGnt.MAJ_SinceFormDgt()
            ' The nested If makes sure FormPar is not Nothing before ParEnCours is read. The form
            ' is refreshed only when it is showing page 14.
            If FormPar IsNot Nothing Then If FormPar.ParEnCours = 14 Then FormPar.Rafraichir(14)
            ' The layout is resized last, after every model and form update above has finished.
            Dimensionner()
        End If
    End Sub
    ''' <summary>
    ''' The box is identified by which CheckV has focus. If no box has focus, No keeps its default
    ''' of 0. Nothing happens unless DgtId is still found in ClsDgt's list. While the active model's
    ''' TachEnCours is True, the box is disabled instead of being applied.
    ''' </summary>
    Private Sub CheckV_change(sender As Object, e As EventArgs)
        If SaisieActive Then
            If ClsDgt.Dgt_ExisteDansLst(DgtId) Then
                Dim No As Integer
                For i = 0 To 19
                    If CheckV(i).Focused Then
                        No = i
                        Exit For
                    End If
                Next
                If (ClsAll.TachEnCours And ModAll) Or (ClsYll.TachEnCours And Not ModAll) Then
                    CheckV(No).Enabled = False
                Else
                    Change_Check(No)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The box is created hidden and shown later by the layout code. Its name, for example
    ''' "CheckV4" for i = 4, follows the index. CheckedChanged is wired to CheckV_change.
    ''' </summary>
    Private Sub Creer_CheckV(i As Integer)
        CheckV(i) = New CheckBox
        With CheckV(i)
            .Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Regular)
            .Size = New Size(LarCheckV, HauCheckV)
            .Name = "CheckV" & i
            .Text = "Vacc " & i
            .Visible = False
        End With
        Me.Controls.Add(CheckV(i))
        AddHandler CheckV(i).CheckedChanged, AddressOf CheckV_change
    End Sub
    ''' <summary>
    ''' Colours the up-down, the counter and the zone counter of one skill No with the theme of the
    ''' current mode. When DgtLibre is False, all three get the VacADispo colours. When DgtLibre is
    ''' True, the active model's HorRechADispOkOne(Lin, No) decides: if it returns True, the first
    ''' two get the VacADispo colours and the zone counter gets the zone-selected colours; if it
    ''' returns False, all three get the anomaly colours.
    ''' </summary>
    Private Sub Colorer_MaxADispo_1(Lin As Integer, DgtLibre As Boolean, No As Integer)
        If ModAll Then
            With UpDo_MAD(No)
                If DgtLibre Then
                    If ClsAll.HorRechADispOkOne(Lin, No) Then
                        With UpDo_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                        End With
                        With Cpt_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                        End With
                        With Cpt_VADZon(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                        End With
                    Else
                        With UpDo_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End With
                        With Cpt_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End With
                        With Cpt_VADZon(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End With
                    End If
                Else
                    With UpDo_MAD(No)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                    With Cpt_MAD(No)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                    With Cpt_VADZon(No)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                End If
            End With
        Else
            With UpDo_MAD(No)
                If DgtLibre Then
                    If ClsYll.HorRechADispOkOne(Lin, No) Then
                        With UpDo_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                        End With
                        With Cpt_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                        End With
                        With Cpt_VADZon(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                        End With
                    Else
                        With UpDo_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End With
                        With Cpt_MAD(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End With
                        With Cpt_VADZon(No)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End With
                    End If
                Else
                    With UpDo_MAD(No)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                    With Cpt_MAD(No)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                    With Cpt_VADZon(No)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                End If
            End With
        End If
    End Sub
#End Region

End Class
