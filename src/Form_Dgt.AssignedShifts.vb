' Keeps the per-shift widgets of Form_Dgt in step with the selected item DgtId, routing every
' lookup to ClsAll or ClsYll according to ModAll. Layout depends on My.Settings.FDgtPrime: when it
' is set, control arrays are indexed directly by shift rank; otherwise a rank is mapped to its
' slot through IndexCombAcq. Entry points such as VAptitudes, Rafraichir_GroupeMAD and
' Actua_BloqLin chain the finer refresh routines in a fixed order. Several routines clear
' SaisieActive while they assign control values, so handlers gated on it, such as
' CheckActif_CheckedChanged, ignore those programmatic changes. Changes made through CheckRenfort
' and MAJ_CptObj are written back into ClsDgt.lstDgt, passed to ClsDgt.Enreg_EltDgt and then
' pushed to whichever companion forms are open.
Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' NbrAcq is the number of attribution label slots in use. It is RangDerAct + 1 under
    ''' FDgtPrime, otherwise the item's Nbr_AcqPln or Nbr_AcqCyc for the active mode. The four label
    ''' arrays are indexed up to 19, so they must hold at least 20 entries.
    ''' </summary>
    Public Sub Rafraichir_AllVAttribs()
        Dim NbrAcq As Integer
        Dim AcqI As Integer
        Dim A As Integer

        If My.Settings.FDgtPrime Then
            NbrAcq = ClsVac.RangDerAct + 1
        ElseIf ModAll Then
            NbrAcq = DgtId.Nbr_AcqPln
        Else
            NbrAcq = DgtId.Nbr_AcqCyc
        End If


        ' When planning, each shift rank from 0 to RangDerAct is redrawn by Rafraichir_VAttribs.
        ' Otherwise the used slots are hidden here, and the loop below hides the rest, so all 20
        ' slots end up hidden.
        If EstPlanif Then
            For A = 0 To ClsVac.RangDerAct
                Rafraichir_VAttribs(A)
            Next A
        Else
            For A = 0 To NbrAcq - 1
                LblVAttrib_NF(A).Visible = False
                LblVAttribInd(A).Visible = False
                LblVAttribExt(A).Visible = False
                LblVAttribFor(A).Visible = False
            Next A
        End If

        ' Slots from NbrAcq to 19 are always hidden. For example, with FDgtPrime set and
        ' RangDerAct = 7, NbrAcq is 8 and slots 8 to 19 are hidden.
        For A = NbrAcq To 19
            LblVAttrib_NF(A).Visible = False
            LblVAttribInd(A).Visible = False
            LblVAttribExt(A).Visible = False
            LblVAttribFor(A).Visible = False
        Next A


    End Sub

    ''' <summary>
    ''' Shows in the LblVAPourv slot for shift No how much remains to be covered for that shift,
    ''' using the current theme's colours. Nothing is changed when the item lacks the aptitude for
    ''' the shift in the active mode (AcqPourPln or AcqPourCyc). The remaining count comes from the
    ''' active store, keyed by the shift id from ClsVac.IdAptDansLstVac, and Colorer_MaxADispo runs
    ''' before the label is set.
    ''' </summary>
    Public Sub Montrer_RestAPourv(No As Integer)
        Dim RestAPourv As Integer, VacId As Integer, Lin_Dgt As Integer, NumScrol As Integer
        Dim AcqPrevu As Boolean
        Dim DgtLib As Boolean = False

        ' Cleared during the update and set back to True at the end, whatever SaisieActive was on
        ' entry.
        SaisieActive = False

        If ModAll Then
            AcqPrevu = DgtId.VacApt(No).AcqPourPln
        Else
            AcqPrevu = DgtId.VacApt(No).AcqPourCyc

        End If

        If AcqPrevu Then

            VacId = ClsVac.IdAptDansLstVac(No)

            If ModAll Then
                RestAPourv = ClsAll.RestAPourv(VacId)
                Lin_Dgt = ClsAll.Lin_DgtAll(DgtId)
                ' A Lin_Dgt of -1 means the item has no line in that store. DgtLib then stays
                ' False, and -1 is still passed to Colorer_MaxADispo.
                If Lin_Dgt > -1 Then DgtLib = ClsAll.DgtLib(Lin_Dgt)
            Else
                RestAPourv = ClsYll.RestAPourv(VacId)
                Lin_Dgt = ClsYll.Lin_DgtYll(DgtId)
                If Lin_Dgt > -1 Then DgtLib = ClsYll.DgtLib(Lin_Dgt)
            End If

            Colorer_MaxADispo(Lin_Dgt, DgtLib, No)

            ' Under FDgtPrime the slot equals the shift rank; otherwise IndexCombAcq maps the rank
            ' to its slot.
            If My.Settings.FDgtPrime Then NumScrol = No Else NumScrol = IndexCombAcq(No)

            With LblVAPourv(NumScrol)

                ' A negative value is an excess. Unless VacManque_HorRech flags the shift, the
                ' label shows the magnitude: RestAPourv = -3 gives "3" followed by the v1 text.
                ' When the shift is flagged, NoVADForAll chooses between the v5 and v3 texts, each
                ' with the mode's own colour pair.
                If RestAPourv < 0 Then
                    If ModAll Then
                        If ClsAll.VacManque_HorRech(No) Then
                            If ClsAll.NoVADForAll(VacId) Then
                                .Text = LBase.FormDGT_LblVAPourv_v5_Txt
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                            Else
                                .Text = LBase.FormDGT_LblVAPourv_v3_Txt
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                            End If
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormANTExced
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTExced
                            .Text = (-RestAPourv).ToString & LBase.FormDGT_LblVAPourv_v1_Txt
                        End If
                    Else
                        If ClsYll.VacManque_HorRech(No) Then
                            If ClsYll.NoVADForAll(VacId) Then
                                .Text = LBase.FormDGT_LblVAPourv_v5_Txt
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                            Else
                                .Text = LBase.FormDGT_LblVAPourv_v3_Txt
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                            End If
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTExced
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTExced
                            .Text = (-RestAPourv).ToString & LBase.FormDGT_LblVAPourv_v1_Txt
                        End If
                    End If

                Else
                    ' A positive value shows the count followed by the v2 text, so 2 gives "2" &
                    ' v2. VacManque_HorRech and NoVADForAll are not consulted in this case.
                    If RestAPourv > 0 Then
                        If ModAll Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormANTPourv
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTPourv
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTPourv
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTPourv
                        End If
                        .Text = RestAPourv.ToString & LBase.FormDGT_LblVAPourv_v2_Txt
                    Else ' RestAPourv = 0

                        ' At zero, NoVADForAll takes precedence and always gives v5. Otherwise
                        ' VacManque_HorRech selects v3 when set and v4 when not, with colours
                        ' taken from the active mode.
                        If ModAll Then
                            If ClsAll.VacManque_HorRech(No) Then
                                If ClsAll.NoVADForAll(VacId) Then
                                    .Text = LBase.FormDGT_LblVAPourv_v5_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                                Else
                                    .Text = LBase.FormDGT_LblVAPourv_v3_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                                End If
                            Else
                                If ClsAll.NoVADForAll(VacId) Then
                                    .Text = LBase.FormDGT_LblVAPourv_v5_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                                Else
                                    .Text = LBase.FormDGT_LblVAPourv_v4_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModASuffis
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModASuffis
                                End If
                            End If
                        Else
                            If ClsYll.VacManque_HorRech(No) Then
                                If ClsYll.NoVADForAll(VacId) Then
                                    .Text = LBase.FormDGT_LblVAPourv_v5_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                                Else
                                    .Text = LBase.FormDGT_LblVAPourv_v3_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                                End If
                            Else

                                If ClsYll.NoVADForAll(VacId) Then
                                    .Text = LBase.FormDGT_LblVAPourv_v5_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                                Else
                                    .Text = LBase.FormDGT_LblVAPourv_v4_Txt
                                    .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYSuffis
                                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYSuffis
                                End If
                            End If

                        End If
                    End If
                End If
            End With
        End If

        SaisieActive = True

    End Sub ' Montrer_RestAPourv(...

    ''' <summary>
    ''' Pushes the up-down values first, then their counters and the remaining labels. The totals
    ''' and the Che button on FormANT or FormYNT are refreshed last, after the per-shift values they
    ''' follow.
    ''' </summary>
    Public Sub Rafraichir_GroupeMAD()
        Rafraichir_AllUpDoV()
        Rafraichir_AllCpt_MAD()
        Montrer_AllRestAPourv()
        Rafraichir_ComptTotaux()
        Rafraichir_Bttn_Che()
    End Sub

    ''' <summary>
    ''' Sets up-down slot visibility before VAptitudes refreshes their contents.
    ''' </summary>
    Public Sub Montrer_VAptitudes()
        Montrer_AllUpDoV()
        VAptitudes()
    End Sub

    Public Sub VAptitudes()
        ' Combo boxes are refreshed only in the IndexCombAcq layout, that is when FDgtPrime is
        ' off.
        If Not My.Settings.FDgtPrime Then Rafraichir_AllComboAcq()
        Rafraichir_AllVAttribs()
        Rafraichir_VacADispo_Depend()
        ' And binds tighter than Or, so this reads (ModAll And OptaVAD) Or (Not ModAll And
        ' OptyVAD). The full group refresh runs only when the option for the active mode is on;
        ' otherwise only Rafraichir_CptAttribués runs.
        If ModAll And My_Settings_OptaVAD Or Not ModAll And My_Settings_OptyVAD Then
            Rafraichir_GroupeMAD()
        Else
            Rafraichir_CptAttribués()
        End If
    End Sub

    ''' <summary>
    ''' Runs the dependency refresh first, then visibility and the remaining labels, and ends with
    ''' Rafraichir_ParfaitEcart.
    ''' </summary>
    Public Sub Actua_BloqLin()
        Rafraichir_VacADispo_Depend()
        Montrer_AllUpDoV()
        Montrer_AllRestAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Does nothing outside planning. INIT_AllReqPourCyc of the active store runs once before the
    ''' per-shift loop, so every Montrer_RestAPourv call comes after that initialisation.
    ''' </summary>
    Public Sub Montrer_AllRestAPourv()
        Dim A As Integer
        If EstPlanif Then
            SaisieActive = False
            If ModAll Then
                ClsAll.INIT_AllReqPourCyc()
            Else
                ClsYll.INIT_AllReqPourCyc()
            End If

            For A = 0 To ClsVac.RangDerAct
                Montrer_RestAPourv(A)
            Next A
            SaisieActive = True
        End If
    End Sub

    ''' <summary>
    ''' Chooses direct slot indexing (_1) or IndexCombAcq-mapped indexing (_2) according to
    ''' FDgtPrime.
    ''' </summary>
    Public Sub Rafraichir_AllUpDoV()

        If My.Settings.FDgtPrime Then
            Rafraichir_AllUpDoV_1()
        Else
            Rafraichir_AllUpDoV_2()
        End If

    End Sub

    ''' <summary>
    ''' Copies each shift's maximum for the active mode (MaxAptParPln or MaxAptParCyc) into the
    ''' up-down at slot IndexCombAcq(A). Only shifts with the matching AcqPour flag are written; the
    ''' others keep their previous value.
    ''' </summary>
    Public Sub Rafraichir_AllUpDoV_2()
        Dim A As Integer
        If EstPlanif Then
            SaisieActive = False
            If ModAll Then
                For A = 0 To ClsVac.RangDerAct
                    If DgtId.VacApt(A).AcqPourPln Then UpDo_MAD(IndexCombAcq(A)).Value = DgtId.VacApt(A).MaxAptParPln
                Next A
            Else
                For A = 0 To ClsVac.RangDerAct
                    If DgtId.VacApt(A).AcqPourCyc Then UpDo_MAD(IndexCombAcq(A)).Value = DgtId.VacApt(A).MaxAptParCyc
                Next A
            End If
            SaisieActive = True
        End If
    End Sub

    ''' <summary>
    ''' Same as Rafraichir_AllUpDoV_2, except that the up-down index is the shift rank itself.
    ''' </summary>
    Public Sub Rafraichir_AllUpDoV_1()
        Dim A As Integer
        If EstPlanif Then
            SaisieActive = False
            If ModAll Then
                For A = 0 To ClsVac.RangDerAct
                    If DgtId.VacApt(A).AcqPourPln Then UpDo_MAD(A).Value = DgtId.VacApt(A).MaxAptParPln
                Next A
            Else
                For A = 0 To ClsVac.RangDerAct
                    If DgtId.VacApt(A).AcqPourCyc Then UpDo_MAD(A).Value = DgtId.VacApt(A).MaxAptParCyc
                Next A
            End If
            SaisieActive = True
        End If
    End Sub

    Public Sub Rafraichir_AllCpt_MAD()

        If My.Settings.FDgtPrime Then
            Rafraichir_AllCpt_MAD_1()
        Else
            Rafraichir_AllCpt_MAD_2()
        End If

    End Sub

    ''' <summary>
    ''' Skips any shift whose IndexCombAcq is -1. For the remaining shifts, the MAD counter is
    ''' refreshed before the zone counter.
    ''' </summary>
    Public Sub Rafraichir_AllCpt_MAD_2()
        Dim V As Integer
        If EstPlanif Then
            For V = 0 To ClsVac.RangDerAct
                If IndexCombAcq(V) > -1 Then
                    Rafraichir_Cpt_MAD_2(V, IndexCombAcq(V))
                    Rafraichir_Cpt_VADZon_2(V, IndexCombAcq(V))
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Refreshes every rank from 0 to RangDerAct with no slot filter, and here the zone counter
    ''' comes first.
    ''' </summary>
    Public Sub Rafraichir_AllCpt_MAD_1()
        Dim V As Integer
        If EstPlanif Then
            For V = 0 To ClsVac.RangDerAct
                Rafraichir_Cpt_VADZon_1(V)
                Rafraichir_Cpt_MAD_1(V)
            Next

        End If
    End Sub


    ''' <summary>
    ''' Copies the button's current colours, so it must run after Montrer_BttnAttribuées to pick up
    ''' the new ones. Rafraichir_BttnAttribuées keeps that order.
    ''' </summary>
    Private Sub Colorer_LblCptAttribués()
        LblCptAttribués.BackColor = BttnAttribuées.BackColor
        LblCptAttribués.ForeColor = BttnAttribuées.ForeColor
    End Sub


    ''' <summary>
    ''' Sets the text and colours of BttnAttribuées for zone ChoixZone (0 to 6) in the active mode.
    ''' Zones 1, 4 and 6 are used only when CyclePartiel is set; otherwise ChoixZone is rewritten to
    ''' 2, 5 or 0 and GoTo ZoneAct re-evaluates the Select. Those target zones never redirect, so
    ''' the jump is taken at most once per call.
    ''' </summary>
    Private Sub Montrer_BttnAttribuées()
ZoneAct:
        With BttnAttribuées
            If ModAll Then
                Select Case ChoixZone
                    Case 0
                        If ClsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v2_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                        Else
                            ' Only the ClsAll branch chooses between v1 and v0 using CycleMensuel;
                            ' the ClsYll branch always uses v0 for this zone.
                            If CycleMensuel Then .Text = LBase.FormDGT_BttnAttribués_v1_Txt Else .Text = LBase.FormDGT_BttnAttribués_v0_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        End If
                    Case 1
                        If ClsAll.CyclePartiel Then
                            If CycleMensuel Then .Text = LBase.FormDGT_BttnAttribués_v1_Txt Else .Text = LBase.FormDGT_BttnAttribués_v0_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        Else
                            ' Without a partial cycle, zone 1 is skipped, so a click from zone 0
                            ' lands on zone 2.
                            ChoixZone = 2
                            GoTo ZoneAct
                        End If

                    Case 2
                        .Text = LBase.FormDGT_BttnAttribués_v3_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                    Case 3
                        If ClsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        End If
                    Case 4
                        If ClsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        Else
                            ChoixZone = 5
                            GoTo ZoneAct
                        End If
                    Case 5
                        If ClsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        End If
                    Case 6
                        If ClsAll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        Else
                            ChoixZone = 0
                            GoTo ZoneAct
                        End If
                End Select
            Else
                Select Case ChoixZone
                    Case 0
                        If ClsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v2_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v0_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        End If
                    Case 1
                        If ClsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v0_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        Else
                            ChoixZone = 2
                            GoTo ZoneAct
                        End If

                    Case 2
                        .Text = LBase.FormDGT_BttnAttribués_v3_Txt
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                    Case 3
                        If ClsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        End If
                    Case 4
                        If ClsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v4_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        Else
                            ChoixZone = 5
                            GoTo ZoneAct
                        End If
                    Case 5
                        If ClsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                        Else
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        End If
                    Case 6
                        If ClsYll.CyclePartiel Then
                            .Text = LBase.FormDGT_BttnAttribués_v5_Txt
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                        Else
                            ChoixZone = 0
                            GoTo ZoneAct
                        End If
                End Select


            End If
        End With

    End Sub

    Public Sub Rafraichir_BttnAttribuées()
        Montrer_BttnAttribuées()
        Colorer_LblCptAttribués()
    End Sub

    ''' <summary>
    ''' Advances ChoixZone cyclically from 0 to 6. Without CyclePartiel, Montrer_BttnAttribuées
    ''' skips 1, 4 and 6, so successive clicks from 0 show 0, 2, 3, 5 and back to 0. For example,
    ''' from 3 the increment gives 4, which is rewritten to 5.
    ''' </summary>
    Private Sub BttnAttribuées_Click(sender As Object, e As EventArgs) Handles BttnAttribuées.Click
        ChoixZone += 1
        If ChoixZone > 6 Then ChoixZone = 0
        Montrer_BttnAttribuées()
        Rafraichir_AllVAttribs()
        Rafraichir_CptAttribués()
    End Sub

    ''' <summary>
    ''' Calls the companion form of the active mode only if that form is open, that is, not Nothing.
    ''' </summary>
    Public Sub Rafraichir_Bttn_Che()
        If ModAll Then
            If FormANT IsNot Nothing Then FormANT.Colorer_Bttn_Che()
        Else
            If FormYNT IsNot Nothing Then FormYNT.Colorer_Bttn_Che()
        End If
    End Sub

    ''' <summary>
    ''' Acts only on user changes (SaisieActive) and only when DgtId is in ClsDgt's list. The
    ''' checked state goes into ARenfort or YRenfort for the active mode. DgtId is then stored back
    ''' at ClsDgt.Id_Dgt and passed to Enreg_EltDgt before any form is refreshed.
    ''' </summary>
    Private Sub CheckActif_CheckedChanged(sender As Object, e As EventArgs) Handles CheckRenfort.CheckedChanged
        Dim LinDgt_AllyllPbl As Integer

        If SaisieActive Then
            If ClsDgt.Dgt_ExisteDansLst(DgtId) Then
                If ModAll Then DgtId.ARenfort = CheckRenfort.Checked Else DgtId.YRenfort = CheckRenfort.Checked

                ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
                ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)
                If ModAll Then
                    LinDgt_AllyllPbl = ClsAll.Lin_DgtAll(DgtId)
                    ' A value of -1 means the item has no line in ClsAll. The DgtRen mirror and
                    ' the per-line refreshes are then skipped, but Colorer_Renfort and
                    ' Rafraichir_ParfaitEcart still run.
                    If LinDgt_AllyllPbl > -1 Then

                        ClsAll.DgtRen(LinDgt_AllyllPbl) = DgtId.ARenfort
                        ' Each companion form is refreshed only if open. FormANT and FormATT are
                        ' reached only when FormAll is open, while FormDAS and FormRAS are checked
                        ' on their own.
                        If FormAll IsNot Nothing Then
                            FormAll.Afficher_Compteurs()
                            FormAll.ColorLin_LblLLc(LinDgt_AllyllPbl)
                            If FormANT IsNot Nothing Then
                                FormANT.Colorer_Bttn_Nom(LinDgt_AllyllPbl)
                                FormANT.Rafraichir_EcarDeVisOtt()
                                FormANT.Colorer_Bttn_EcarDeVis(LinDgt_AllyllPbl)
                                FormANT.BullAide_BttnEcarDeVis()
                            End If
                            If FormATT IsNot Nothing Then
                                FormATT.Colorer_CptVis(LinDgt_AllyllPbl)
                                FormATT.Colorer_CptAtt(LinDgt_AllyllPbl)
                            End If
                        End If
                        If FormDAS IsNot Nothing Then
                            FormDAS.ColorAll_LblParfEcart_X()
                            FormDAS.Rafraichir_ParfaitEcart()
                            FormDAS.Colorer_Bttn_Nom(LinDgt_AllyllPbl)
                        End If

                        If FormRAS IsNot Nothing Then FormRAS.Colorer_Bttn_Nom(LinDgt_AllyllPbl)
                    End If

                Else

                    ' Same steps as the ClsAll branch, using ClsYll, YRenfort and the Y companion
                    ' forms.
                    LinDgt_AllyllPbl = ClsYll.Lin_DgtYll(DgtId)
                    If LinDgt_AllyllPbl > -1 Then
                        ClsYll.DgtRen(LinDgt_AllyllPbl) = DgtId.YRenfort

                        If FormYll IsNot Nothing Then
                            FormYll.Afficher_Compteurs()
                            FormYll.ColorLin_LblLLc(LinDgt_AllyllPbl)
                            If FormYNT IsNot Nothing Then
                                FormYNT.Colorer_Bttn_Nom(LinDgt_AllyllPbl)
                                FormYNT.Rafraichir_EcarDeVisOtt()
                                FormYNT.Colorer_Bttn_EcarDeVis(LinDgt_AllyllPbl)
                                FormYNT.BullAide_BttnEcarDeVis()
                            End If
                            If FormYTT IsNot Nothing Then
                                FormYTT.Colorer_CptVis(LinDgt_AllyllPbl)
                                FormYTT.Colorer_CptAtt(LinDgt_AllyllPbl)
                            End If
                        End If
                        If FormDYS IsNot Nothing Then
                            FormDYS.ColorAll_LblParfEcart_X()
                            FormDYS.Rafraichir_ParfaitEcart()
                            FormDYS.Colorer_Bttn_Nom(LinDgt_AllyllPbl)
                        End If

                        If FormRYS IsNot Nothing Then FormRYS.Colorer_Bttn_Nom(LinDgt_AllyllPbl)
                    End If

                End If

                Colorer_Renfort()
                Rafraichir_ParfaitEcart()
            End If
        End If


    End Sub


    ''' <summary>
    ''' Recomputes the targets of both modes, CompOttAll and CompOttYll, from ObjectifOtt with the
    ''' same Valeur, not only the active one. Both are stored back at ClsDgt.Id_Dgt and passed to
    ''' Enreg_EltDgt before the display changes.
    ''' </summary>
    Public Sub MAJ_CptObj(ByVal Valeur As Integer)
        Dim LinDgt_AllyllPbl As Integer

        DgtId.CompOttAll.InitParMns(ObjectifOtt(True, Valeur))
        DgtId.CompOttYll.InitParMns(ObjectifOtt(False, Valeur))
        ClsDgt.lstDgt(ClsDgt.Id_Dgt) = DgtId
        ClsDgt.Enreg_EltDgt(ClsDgt.Id_Dgt)

        ' The up-down assignments below are programmatic, so SaisieActive is cleared around them.
        SaisieActive = False
        If ModAll Then
            UpDoOttHr.Value = DgtId.CompOttAll.Hr : UpDoOttMn.Value = DgtId.CompOttAll.Mn
        Else
            UpDoOttHr.Value = DgtId.CompOttYll.Hr : UpDoOttMn.Value = DgtId.CompOttYll.Mn
        End If

        SaisieActive = True

        If ModAll Then
            LinDgt_AllyllPbl = ClsAll.Lin_DgtAll(DgtId)
            ' The active store and its companion forms are updated only when the item has a line
            ' there, that is when the line is greater than -1.
            If LinDgt_AllyllPbl > -1 Then
                ClsAll.CptVisOtt_EstCompOtt(ClsAll.Lin_DgtAll(DgtId))
                If FormATT IsNot Nothing Then FormATT.AllShow()
                If FormANT IsNot Nothing Then FormANT.AllRefresh()
            End If
        Else
            LinDgt_AllyllPbl = ClsYll.Lin_DgtYll(DgtId)
            If LinDgt_AllyllPbl > -1 Then
                ClsYll.CptVisOtt_EstCompOtt(ClsYll.Lin_DgtYll(DgtId))
                If FormYTT IsNot Nothing Then FormYTT.AllShow()
                If FormYNT IsNot Nothing Then FormYNT.AllRefresh()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Returns the chosen mode's target in minutes; for example, Hr = 2 and Mn = 15 give 135.
    ''' Moddal selects the mode explicitly instead of reading ModAll.
    ''' </summary>
    Public Function CptOttDgtId_EnMns(Moddal As Boolean) As Integer
        If Moddal Then
            Return DgtId.CompOttAll.Hr * 60 + DgtId.CompOttAll.Mn
        Else
            Return DgtId.CompOttYll.Hr * 60 + DgtId.CompOttYll.Mn
        End If
    End Function

    ''' <summary>
    ''' Reloads DgtId from ClsDgt.lstDgt at Id_Dgt, replacing the working copy, then shows the
    ''' active mode's hours and minutes without triggering SaisieActive-gated handling.
    ''' </summary>
    Private Sub Rafraichir_CptOtt()

        SaisieActive = False
        DgtId = ClsDgt.lstDgt(ClsDgt.Id_Dgt)
        If ModAll Then
            UpDoOttHr.Value = DgtId.CompOttAll.Hr : UpDoOttMn.Value = DgtId.CompOttAll.Mn

        Else
            UpDoOttHr.Value = DgtId.CompOttYll.Hr : UpDoOttMn.Value = DgtId.CompOttYll.Mn
        End If

        SaisieActive = True

    End Sub

    Public Sub Montrer_AllUpDoV()
        If My.Settings.FDgtPrime Then
            Montrer_AllUpDoV_1()
        Else
            Montrer_AllUpDoV_2()
        End If

    End Sub

    ''' <summary>
    ''' Decides, by shift rank, whether each up-down, counter and remaining label is visible. If the
    ''' item has no line in the active store, DgtLib and EstVADDgt keep their default True.
    ''' Visibility then depends only on the mode's option, the aptitude, the planning state and
    ''' CheckV(A).
    ''' </summary>
    Public Sub Montrer_AllUpDoV_1()

        Dim A As Integer
        Dim EstVis As Boolean, VisPossible As Boolean

        Dim NumDgt As Integer
        Dim DgtLib As Boolean = True
        Dim EstVADDgt As Boolean, FlexOne As Boolean

        SaisieActive = False

        EstVADDgt = True


        If ModAll Then
            NumDgt = ClsAll.Lin_DgtAll(DgtId)
            If NumDgt > -1 Then
                DgtLib = ClsAll.DgtLib(NumDgt)
                EstVADDgt = ClsAll.VADonc(NumDgt)
            End If
        Else
            NumDgt = ClsYll.Lin_DgtYll(DgtId)
            If NumDgt > -1 Then
                DgtLib = ClsYll.DgtLib(NumDgt)
                EstVADDgt = ClsYll.VADonc(NumDgt)
            End If
        End If

        Montrer_BttnCalerVAD()


        EstVis = False : VisPossible = False

        If ModAll Then
            FlexOne = ClsAll.FlexInOne
            For A = 0 To ClsVac.RangDerAct
                ' A slot is shown only when the mode's option is on, the item is DgtLib and
                ' VADonc, the shift has the aptitude, planning is active and its CheckV is
                ' visible. LblVAPourv is also hidden whenever FlexInOne is set.
                If My_Settings_OptaVAD And DgtLib And EstVADDgt Then EstVis = DgtId.VacApt(A).AcqPourPln And EstPlanif And CheckV(A).Visible
                UpDo_MAD(A).Visible = EstVis
                Cpt_MAD(A).Visible = EstVis
                Cpt_VADZon(A).Visible = EstVis
                LblVAPourv(A).Visible = EstVis And Not FlexOne
                ' VisPossible becomes True once any slot is shown. It then controls the header
                ' labels and buttons below.
                If Not VisPossible Then VisPossible = EstVis
            Next A
        Else
            FlexOne = ClsYll.FlexInOne
            For A = 0 To ClsVac.RangDerAct
                If My_Settings_OptyVAD And DgtLib And EstVADDgt Then EstVis = DgtId.VacApt(A).AcqPourCyc And EstPlanif And CheckV(A).Visible
                UpDo_MAD(A).Visible = EstVis
                Cpt_MAD(A).Visible = EstVis
                Cpt_VADZon(A).Visible = EstVis
                LblVAPourv(A).Visible = EstVis And Not FlexOne

                If Not VisPossible Then VisPossible = EstVis
            Next A
        End If
        ' Ranks beyond RangDerAct, up to 19, are always hidden.
        For A = (ClsVac.RangDerAct + 1) To 19
            UpDo_MAD(A).Visible = False
            Cpt_MAD(A).Visible = False
            Cpt_VADZon(A).Visible = False
            LblVAPourv(A).Visible = False
        Next A
        Lbl_MADCycle.Visible = VisPossible
        Lbl_VADDisZon.Visible = VisPossible
        ' The import button is shown only in the ClsAll mode.
        Bttn_ImporDuModèle.Visible = VisPossible And ModAll
        Lbl_ParfEcar_X.Visible = VisPossible
        SaisieActive = True

    End Sub

End Class
