' Keeps this day form in step with the selected record DgtId. It stores the reinforcement flag and
' pushes the change to the open companion forms, shows or hides the per-shift counters and labels,
' colours the day, minimum, maximum and reinforcement labels from the current theme, and rebuilds
' the hours chart. Every routine branches on OBase.ModAll, choosing the All-side data (KlsAll,
' CompOttAll, AcqPourPln, the Opta settings) or the Yll-side data. Routines that load values into
' controls hold SaisieActive False while they do so, and the reinforcement handler returns early
' while it is False. Several public entry points pass to a _1 or _2 variant depending on
' My.Settings.FDgtPrime.
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

#Region "Déclarations - Form_Load - Sub diverses"

#End Region

    ''' <summary>
    ''' Runs when the reinforcement box changes. It writes the box state into DgtId's All or Yll
    ''' flag, puts DgtId back in lstDgt at Id_Dgt and saves that slot. It then finds the record's
    ''' row in the active collection and refreshes the open companion forms for that row, and last
    ''' recolours this form.
    ''' </summary>
    Private Sub CheckActif_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CheckRenfort.CheckedChanged
        ' SaisieActive is False while the form sets control values itself, so those changes are
        ' not stored.
        If Not SaisieActive Then Exit Sub

        ' Nothing is stored or refreshed when DgtId is not found in the list.
        If Not BBase.Klsdgt.Dgt_ExisteDansLst(DgtId) Then Exit Sub

        If OBase.ModAll Then
            DgtId.ARenfort = CheckRenfort.Checked
        Else
            DgtId.YRenfort = CheckRenfort.Checked
        End If

        ' Enreg_EltDgt receives only the index, so the list slot is updated with the new flag
        ' before the save.
        BBase.Klsdgt.lstDgt(BBase.Klsdgt.Id_Dgt) = DgtId
        BBase.Klsdgt.Enreg_EltDgt(BBase.Klsdgt.Id_Dgt)

        Dim idxDgt As Integer
        If OBase.ModAll Then

            ' A row below zero means no companion form is touched and only this form is recoloured
            ' at the end.
            idxDgt = BBase.KlsAll.Lin_DgtAll(DgtId)

            If idxDgt > -1 Then
                ' The collection's copy of the flag is changed before any companion form is
                ' refreshed for that row.
                BBase.KlsAll.DgtRen(idxDgt) = DgtId.ARenfort

                ' The Ant and Att forms are refreshed only inside this MorfAll check, while
                ' MorfDAS and MorfRAS below are handled whether or not MorfAll is open.
                If BBase.MorfAll IsNot Nothing Then
                    BBase.MorfAll.Afficher_Compteurs()
                    BBase.MorfAll.ColorLin_LblLLc(idxDgt)

                    If BBase.MorfAnt IsNot Nothing Then
                        BBase.MorfAnt.Colorer_Bttn_Nom(idxDgt)
                        BBase.MorfAnt.Rafraichir_EcarDeVisOtt()
                        BBase.MorfAnt.Colorer_Bttn_EcarDeVis(idxDgt)
                        BBase.MorfAnt.BullAide_BttnEcarDeVis()
                    End If

                    If BBase.MorfAtt IsNot Nothing Then
                        BBase.MorfAtt.Colorer_CptVis(idxDgt)
                        BBase.MorfAtt.Colorer_CptAtt(idxDgt)
                    End If
                End If

                If BBase.MorfDAS IsNot Nothing Then
                    BBase.MorfDAS.ColorAll_LBlParfEcart_X()
                    BBase.MorfDAS.Rafraichir_ParfaitEcart()
                    BBase.MorfDAS.Colorer_Bttn_Nom(idxDgt)
                End If

                If BBase.MorfRAS IsNot Nothing Then BBase.MorfRAS.Colorer_Bttn_Nom(idxDgt)
            End If

        Else
            ' Same sequence for the Yll side, using KlsYll, the YRenfort flag and the Ynt, Ytt,
            ' DYS and RYS forms.
            idxDgt = BBase.KlsYll.Lin_DgtYll(DgtId)
            If idxDgt > -1 Then
                BBase.KlsYll.DgtRen(idxDgt) = DgtId.YRenfort

                If BBase.MorfYll IsNot Nothing Then
                    BBase.MorfYll.Afficher_Compteurs()
                    BBase.MorfYll.ColorLin_LblLLc(idxDgt)


                    If BBase.MorfYnt IsNot Nothing Then
                        BBase.MorfYnt.Colorer_Bttn_Nom(idxDgt)
                        BBase.MorfYnt.Rafraichir_EcarDeVisOtt()
                        BBase.MorfYnt.Colorer_Bttn_EcarDeVis(idxDgt)
                        BBase.MorfYnt.BullAide_BttnEcarDeVis()
                    End If

                    If BBase.MorfYtt IsNot Nothing Then
                        BBase.MorfYtt.Colorer_CptVis(idxDgt)
                        BBase.MorfYtt.Colorer_CptAtt(idxDgt)
                    End If
                End If

                If BBase.MorfDYS IsNot Nothing Then
                    BBase.MorfDYS.ColorAll_LBlParfEcart_X()
                    BBase.MorfDYS.Rafraichir_ParfaitEcart()
                    BBase.MorfDYS.Colorer_Bttn_Nom(idxDgt)
                End If

                If BBase.MorfRYS IsNot Nothing Then BBase.MorfRYS.Colorer_Bttn_Nom(idxDgt)

            End If
        End If

        ' This form's own colours and perfect-gap display are refreshed in every case, including
        ' when no row was found.
        Colorer_Renfort()
        Rafraichir_ParfaitEcart()

    End Sub

    ''' <summary>
    ''' Converts the chosen counter to minutes; for example 2 h 15 gives 2 * 60 + 15 = 135. Moddal
    ''' selects the All counter when True, independently of OBase.ModAll.
    ''' </summary>
    Public Function CptOttDgtId_EnMns(Moddal As Boolean) As Integer
        ' Renvoie le compteur d'OTT sélectionné pour la simulation en nombre de minutes
        If Moddal Then
            Return DgtId.CompOttAll.hr * 60 + DgtId.CompOttAll.mn
        Else
            Return DgtId.CompOttYll.hr * 60 + DgtId.CompOttYll.mn
        End If
    End Function

    ''' <summary>
    ''' Reloads DgtId from the current list slot and shows the active side's counter in the hour and
    ''' minute spinners, with SaisieActive held False meanwhile.
    ''' </summary>
    Private Sub Rafraichir_CptOtt()

        SaisieActive = False
        DgtId = BBase.Klsdgt.lstDgt(BBase.Klsdgt.Id_Dgt)

        If OBase.ModAll Then
            UpDoOttHr.Value = DgtId.CompOttAll.hr
            UpDoOttMn.Value = DgtId.CompOttAll.mn
        Else
            UpDoOttHr.Value = DgtId.CompOttYll.hr
            UpDoOttMn.Value = DgtId.CompOttYll.mn
        End If

        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Variant _1 walks every shift up to RangDerAct and tests each one, while _2 uses the count of
    ''' acquired shifts from Nbr_AcqPln or Nbr_AcqCyc.
    ''' </summary>
    Public Sub Montrer_AllUpDoV()
        If My.Settings.FDgtPrime Then
            Montrer_AllUpDoV_1()
        Else
            Montrer_AllUpDoV_2()
        End If
    End Sub

    Public Sub Montrer_AllUpDoV_1()
        ' ici on parcourt tous les Updown pour les montrer 
        ' ou non s'il y a une LCde d'acq...

        SaisieActive = False

        ' Both flags default to True, so when the record has no row in the collection, visibility
        ' depends only on the setting and each shift's own state.
        Dim lcDgt As Boolean = True
        Dim jonctVAD As Boolean = True
        Dim idxDgt As Integer

        If OBase.ModAll Then

            idxDgt = BBase.KlsAll.Lin_DgtAll(DgtId)
            If idxDgt >= 0 Then
                lcDgt = BBase.KlsAll.DgtLib(idxDgt)
                jonctVAD = BBase.KlsAll.VADonc(idxDgt)
            End If

        Else

            idxDgt = BBase.KlsYll.Lin_DgtYll(DgtId)
            If idxDgt >= 0 Then
                lcDgt = BBase.KlsYll.DgtLib(idxDgt)
                jonctVAD = BBase.KlsYll.VADonc(idxDgt)
            End If
        End If

        Montrer_BttnCalerVAD()

        Dim Visib As Boolean = False
        Dim NoopVis As Boolean = False
        Dim Jonct As Boolean

        ' Visib starts False and is reassigned only when the setting and both record flags hold.
        ' NoopVis becomes True as soon as any row is shown, and the shared header labels below
        ' follow it.
        If OBase.ModAll Then
            Jonct = BBase.KlsAll.FlexInOne
            For i = 0 To BBase.Klsvac.RangDerAct
                If My_Settings_OptaVAD And lcDgt And jonctVAD _
                    Then Visib = DgtId.VakApt(i).AcqPourPln And EstPlanif _
                        And CheckV(i).Visible
                UpDo_MAD(i).Visible = Visib
                Cpt_MAD(i).Visible = Visib
                Cpt_VADZon(i).Visible = Visib
                ' The provision label stays hidden whenever FlexInOne is set, even on rows whose
                ' counters are shown.
                LblVAPourv(i).Visible = Visib And Not Jonct
                If Not NoopVis Then NoopVis = Visib
            Next
        Else
            Jonct = BBase.KlsYll.FlexInOne
            For i = 0 To BBase.Klsvac.RangDerAct
                If My_Settings_OptyVAD And lcDgt And jonctVAD _
                    Then Visib = DgtId.VakApt(i).AcqPourCyc And EstPlanif _
                        And CheckV(i).Visible
                UpDo_MAD(i).Visible = Visib
                Cpt_MAD(i).Visible = Visib
                Cpt_VADZon(i).Visible = Visib
                LblVAPourv(i).Visible = Visib And Not Jonct
                If Not NoopVis Then NoopVis = Visib
            Next
        End If

        ' Rows after the last active shift, up to the fixed 20 rows (0 to 19), are hidden; with
        ' RangDerAct = 4, rows 5 to 19 are hidden.
        For i = BBase.Klsvac.RangDerAct + 1 To 19
            UpDo_MAD(i).Visible = False
            Cpt_MAD(i).Visible = False
            Cpt_VADZon(i).Visible = False
            LblVAPourv(i).Visible = False
        Next
        Lbl_MADCycle.Visible = NoopVis
        Lbl_VADDisZon.Visible = NoopVis
        ' The import-from-model button is offered only on the All side.
        Bttn_ImporDuModèle.Visible = NoopVis And OBase.ModAll
        Lbl_ParfEcar_X.Visible = NoopVis

        SaisieActive = True
    End Sub

    Public Sub Montrer_AllUpDoV_2()
        ' These default to True, so a record without a row in the collection counts as free and
        ' VAD-enabled.
        Dim EstDgtLib As Boolean = True
        Dim EstDgtVAD As Boolean = True
        Dim NbrVak As Integer ' peut contenir les planifiés ou les cyclés
        Dim lcACqDgt As Boolean

        SaisieActive = False

        Dim idxDgt As Integer
        If OBase.ModAll Then
            idxDgt = BBase.KlsAll.Lin_DgtAll(DgtId)
            If idxDgt >= 0 Then
                EstDgtLib = BBase.KlsAll.DgtLib(idxDgt)
                EstDgtVAD = BBase.KlsAll.VADonc(idxDgt)
            End If
        Else
            idxDgt = BBase.KlsYll.Lin_DgtYll(DgtId)
            If idxDgt >= 0 Then
                EstDgtLib = BBase.KlsYll.DgtLib(idxDgt)
                EstDgtVAD = BBase.KlsYll.VADonc(idxDgt)
            End If
        End If

        Montrer_BttnCalerVAD()
        If OBase.ModAll Then
            NbrVak = DgtId.Nbr_AcqPln
        Else
            NbrVak = DgtId.Nbr_AcqCyc
        End If
        ' Counters need VAD enabled for the record, planning mode on and at least one acquired
        ' shift. For example, NbrVak = 0 makes lcACqDgt False and hides every counter.
        lcACqDgt = EstDgtVAD And EstPlanif And NbrVak > 0

        Dim Visib As Boolean
        Dim Jonct As Boolean

        If OBase.ModAll Then
            Visib = lcACqDgt And EstDgtLib And My_Settings_OptaVAD
            Jonct = BBase.KlsAll.FlexInOne
        Else
            Visib = lcACqDgt And EstDgtLib And My_Settings_OptyVAD
            Jonct = BBase.KlsYll.FlexInOne
        End If

        If OBase.ModAll Then
            Visib = lcACqDgt And EstDgtLib And My_Settings_OptaVAD
        Else
            Visib = lcACqDgt And EstDgtLib And My_Settings_OptyVAD
        End If

        ' Rows 0 to NbrVak - 1 follow the acquired shifts, and row NbrVak shows only its combo
        ' with its counters hidden. Row NbrVak only exists when NbrVak is at most 19.
        For i = 0 To NbrVak - 1
            ' Combo visibility follows planning mode and whether any shift is active, not Visib.
            ComboAcq(i).Visible = EstPlanif And BBase.Klsvac.RangDerAct > -1
            UpDo_MAD(i).Visible = Visib
            Cpt_MAD(i).Visible = Visib
            Cpt_VADZon(i).Visible = Visib
            LblVAPourv(i).Visible = Visib And Not Jonct
        Next

        If NbrVak <= 19 Then
            ComboAcq(NbrVak).Visible = EstPlanif And BBase.Klsvac.RangDerAct > -1
            UpDo_MAD(NbrVak).Visible = False
            Cpt_MAD(NbrVak).Visible = False
            Cpt_VADZon(NbrVak).Visible = False
            LblVAPourv(NbrVak).Visible = False
        End If
        ' For NbrVak = 3, rows 0 to 2 follow Visib, row 3 shows only its combo, and this loop
        ' hides rows 4 to 19. For NbrVak of 19 or more, the loop does not run.
        For i = NbrVak + 1 To 19
            ComboAcq(i).Visible = False
            UpDo_MAD(i).Visible = False
            Cpt_MAD(i).Visible = False
            Cpt_VADZon(i).Visible = False
            LblVAPourv(i).Visible = False
        Next
        ' Header labels follow the same Visib as the rows, whereas variant _1 makes them depend on
        ' whether any row was shown.
        Lbl_MADCycle.Visible = Visib
        Lbl_VADDisZon.Visible = Visib
        Bttn_ImporDuModèle.Visible = Visib And OBase.ModAll
        Lbl_ParfEcar_X.Visible = Visib

        SaisieActive = True
    End Sub

    ''' <summary>
    ''' The maximum label takes the All or Yll theme pair, with no option test.
    ''' </summary>
    Public Sub Colorer_LblMaxHeb()
        With Me.LblMaxDay
            If OBase.ModAll Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
            End If
        End With
    End Sub

    ''' <summary>
    ''' The minimum-required controls are enabled only while the active side's OptaMinARéal or
    ''' OptyMinARéal setting is on.
    ''' </summary>
    Public Sub Enable_MinRequis()
        If OBase.ModAll Then
            BttnDeficit.Enabled = My_Settings_OptaMinARéal
            BttnEtendMin.Enabled = My_Settings_OptaMinARéal
            LblMinDay.Enabled = My_Settings_OptaMinARéal
            ComboDayMin.Enabled = My_Settings_OptaMinARéal
        Else
            BttnDeficit.Enabled = My_Settings_OptyMinARéal
            BttnEtendMin.Enabled = My_Settings_OptyMinARéal
            LblMinDay.Enabled = My_Settings_OptyMinARéal
            ComboDayMin.Enabled = My_Settings_OptyMinARéal
        End If
    End Sub

    ''' <summary>
    ''' With the minimum option off, the label copies the day panel's colours instead of the theme
    ''' pair, then the matching controls are enabled or disabled.
    ''' </summary>
    Public Sub Colorer_LblMinHeb()

        If OBase.ModAll Then
            If My_Settings_OptaMinARéal Then
                LblMinDay.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
                LblMinDay.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
            Else
                LblMinDay.BackColor = PanelJour.BackColor
                LblMinDay.ForeColor = PanelJour.ForeColor
            End If
        Else
            If My_Settings_OptyMinARéal Then
                LblMinDay.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
                LblMinDay.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
            Else
                LblMinDay.BackColor = PanelJour.BackColor
                LblMinDay.ForeColor = PanelJour.ForeColor
            End If
        End If

        Enable_MinRequis()

    End Sub

    Public Sub Colorer_PanelJour()
        ' Colore le panel JOURNAL selon que le jour de la semaine
        ' est pair ou impair
        ' On prend le soin de distinguer le ModAll du ModYll
        With Me.PanelJour
            If OBase.ModAll Then
                ' The week combo index is offset by one into TabBlc. If that entry is out of
                ' range, the panel keeps its earlier colours. DayOfWeek as an integer counts
                ' Sunday as 0, so Sunday, Tuesday, Thursday and Saturday take the OTT colours and
                ' the other days the plain ones.
                If (ComboWeekOtt.SelectedIndex + 1) < BBase.KlsBlq.TabBlc.Count Then
                    If CInt(BBase.KlsBlq.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek) Mod 2 = 0 Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
                    End If
                End If
            Else
                If ComboWeekOtt.SelectedIndex + 1 < BBase.KlsByk.TabBlc.Count Then
                    If CInt(BBase.KlsByk.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek) Mod 2 = 0 Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
                    End If
                End If
            End If
        End With

        ' Called after the panel is coloured, because the minimum label may copy the panel's
        ' colours.
        Colorer_LblMaxHeb()
        Colorer_LblMinHeb()

        BttnDeficit.ForeColor = Color.Black
        BttnSurPlus.ForeColor = Color.Black

    End Sub

    ''' <summary>
    ''' While reinforcement is set, the visit panel is disabled and the box takes the reinforcement
    ''' colours, which are the same on both sides. Otherwise the box takes the side's name-button
    ''' colours.
    ''' </summary>
    Public Sub Colorer_Renfort()
        If OBase.ModAll Then
            PanelVisOtt.Enabled = Not DgtId.ARenfort
            If DgtId.ARenfort Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        Else
            PanelVisOtt.Enabled = Not DgtId.YRenfort
            If DgtId.YRenfort Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If
        End If
        ' Forces an immediate repaint of the box before the dependent labels are recoloured.
        CheckRenfort.Refresh()

        Colorer_LblMADCycle()
        Colorer_LBlParfEcart_X() ' Pour le ¨ParfaitEcart
        Colorer_LBlParfEcart() ' Pour le ¨ParfaitEcart

    End Sub


    ''' <summary>
    ''' The calibration button and its activation button share one visibility rule: the side's
    ''' setting is on, the record is free (True when it has no row), planning mode is on and at
    ''' least one shift is active.
    ''' </summary>
    Public Sub Rafraichir_VacADispo_Depend()
        ' Visibilité des label CptAttribués et VacADispo 
        ' dépendamment du statut de l'agent
        ' après une baisses des ChangeActif, ChangeForce, 
        ' ChangeDerogatoire et ChangeObtention
        Dim LcDgt As Boolean = True

        Dim idxDgt As Integer
        If OBase.ModAll Then
            idxDgt = BBase.KlsAll.Lin_DgtAll(DgtId)
            If idxDgt >= 0 Then
                LcDgt = BBase.KlsAll.DgtLib(idxDgt)
            End If

            BttnCalerVAD.Visible = My_Settings_OptaVAD And LcDgt And EstPlanif And BBase.Klsvac.RangDerAct > -1
        Else
            idxDgt = BBase.KlsYll.Lin_DgtYll(DgtId)
            If idxDgt >= 0 Then
                LcDgt = BBase.KlsYll.DgtLib(idxDgt)
            End If

            BttnCalerVAD.Visible = My_Settings_OptyVAD And LcDgt And EstPlanif And BBase.Klsvac.RangDerAct > -1
        End If

        BttnVADActiver.Visible = BttnCalerVAD.Visible

    End Sub

    ''' <summary>
    ''' All 20 labels are coloured by position, label i taking ColorPoints(i).
    ''' </summary>
    Public Sub Colorer_LblVAttrib_NF_1()
        For i = 0 To 19
            With Me.LblVAttrib_NF(i)
                .BackColor = OBase.ColorPoints(i)
                .ForeColor = Color.Black
            End With
        Next
    End Sub

    ''' <summary>
    ''' Only labels mapped from a shift through IndexCombAcq are coloured, and entries below zero
    ''' are skipped. The colour comes from the shift index, not the label index; for example,
    ''' IndexCombAcq(2) = 0 gives label 0 the colour ColorPoints(2).
    ''' </summary>
    Private Sub Colorer_LblVAttrib_NF_2()
        For i = 0 To BBase.Klsvac.RangDerAct
            If IndexCombAcq(i) > -1 Then
                With Me.LblVAttrib_NF(IndexCombAcq(i))
                    .BackColor = OBase.ColorPoints(i)
                    .ForeColor = Color.Black
                End With
            End If
        Next
    End Sub

    Public Sub Colorer_LblVAttrib_NF()
        If My.Settings.FDgtPrime Then
            Colorer_LblVAttrib_NF_1()
        Else
            Colorer_LblVAttrib_NF_2()
        End If
    End Sub

    ''' <summary>
    ''' This routine and the two after it each paint all 20 labels of their array with one theme
    ''' colour pair, the same on both sides.
    ''' </summary>
    Public Sub Colorer_LblVAttribInd()
        For i = 0 To 19
            With Me.LblVAttribInd(i)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            End With
        Next
    End Sub

    Public Sub Colorer_LblVAttribExt()
        For i = 0 To 19
            With Me.LblVAttribExt(i)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
            End With
        Next
    End Sub

    Public Sub Colorer_LblVAttribFor()
        For i = 0 To 19
            With Me.LblVAttribFor(i)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
            End With
        Next
    End Sub

    Public Sub Rafraichir_ChartHrs()

        If My.Settings.FDgtPrime Then
            Rafraichir_ChartHrs_1()
        Else
            Rafraichir_ChartHrs_2()
        End If
    End Sub

    ''' <summary>
    ''' Fills three series with one point per shift. Series 0 is a transparent one-hour block,
    ''' series 1 is the shift's duration in its colour, and series 2 is the NCren-based remainder in
    ''' white. Each value is a TimeSpan added to a default DateTime, so it is a time counted from
    ''' midnight.
    ''' </summary>
    Public Sub Rafraichir_ChartHrs_1()

        Dim DayVide As New DateTime

        Dim Dur As TimeSpan
        Dim Decal As TimeSpan
        Dim idx As Integer

        Dim DifDur As OBase.Stc_Mhr

        Dim AcqPlan As Boolean
        Dim PasAcquis As Boolean

        Dim vakVId As BBase.Stk_Vak

        ' The chart is built only when the side's VAD option is off and Klsvac.ExistAcquis reports
        ' an acquired shift for DgtId; otherwise it is hidden.
        PasAcquis = False ' Pas acquis...

        If OBase.ModAll Then
            If My_Settings_OptaVAD = False Then
                If Klsvac.ExistAcquis(DgtId) Then PasAcquis = True
            End If
        Else
            If My_Settings_OptyVAD = False Then
                If Klsvac.ExistAcquis(DgtId) Then PasAcquis = True
            End If
        End If


        If PasAcquis Then

            Decal = TimeSpan.Zero

            Try

                ' A palette failure only shows a message, and the chart is still filled.
                Chart1.PaletteCustomColors = OBase.CoulTâches

            Catch ex As Exception
                MessageBox.Show("Anomalie avec ChartHrs_1:PaletteCustomColors.")
            End Try

            Chart1.Visible = True

            ' Traitement de la couleur des différentes pièces
            Chart1.Series(0).Points.Clear()
            ' Points are added in reverse shift order, so point i belongs to shift RangDerAct - i;
            ' with RangDerAct = 3, point 0 is shift 3 and point 3 is shift 0. Each colour is set
            ' through index i right after adding, which needs the series to have been cleared.
            For i As Integer = 0 To BBase.Klsvac.RangDerAct
                idx = BBase.Klsvac.RangDerAct - i
                vakVId = BBase.Klsvac.RefVac(DgtId.VakApt(idx).NomApt)
                ' Acquired shifts get a one-hour base and the others get zero (Decal), and all
                ' these points are transparent.
                Dur = New TimeSpan(0, 1, 0, 0)
                If OBase.ModAll Then
                    AcqPlan = DgtId.VakApt(idx).AcqPourPln
                Else
                    AcqPlan = DgtId.VakApt(idx).AcqPourCyc
                End If
                If AcqPlan Then
                    Chart1.Series(0).Points.AddXY(DgtId.VakApt(idx).NomApt, DayVide.Add(Dur))
                Else
                    Chart1.Series(0).Points.AddXY(DgtId.VakApt(idx).NomApt, DayVide.Add(Decal))
                End If
                Chart1.Series(0).Points(i).Color = Color.Transparent

                vakVId = Nothing
            Next

            ' Traitement de la couleur des différentes pièces
            Chart1.Series(1).Points.Clear()
            For i As Integer = 0 To BBase.Klsvac.RangDerAct
                idx = BBase.Klsvac.RangDerAct - i
                vakVId = BBase.Klsvac.RefVac(DgtId.VakApt(idx).NomApt)
                ' Non-acquired shifts still get a zero-length transparent point, so point i refers
                ' to the same shift in all three series.
                Dur = New TimeSpan(0, vakVId.Duree.hr, vakVId.Duree.mn, 0)
                If OBase.ModAll Then
                    AcqPlan = DgtId.VakApt(idx).AcqPourPln
                Else
                    AcqPlan = DgtId.VakApt(idx).AcqPourCyc
                End If
                If AcqPlan Then
                    Chart1.Series(1).Points.AddXY(DgtId.VakApt(idx).NomApt, DayVide.Add(Dur))
                    Chart1.Series(1).Points(i).Color = OBase.ColorPoints(idx)
                    Chart1.Series(1).Points(i).ToolTip = OBase.MhrEnString(vakVId.Duree)
                Else
                    Chart1.Series(1).Points.AddXY(DgtId.VakApt(idx).NomApt, DayVide.Add(Decal))
                    Chart1.Series(1).Points(i).Color = Color.Transparent
                End If
                vakVId = Nothing
            Next

            ' Traitement de la couleur des Décalages entre chaque poste
            Chart1.Series(2).Points.Clear()
            For i As Integer = 0 To BBase.Klsvac.RangDerAct
                idx = BBase.Klsvac.RangDerAct - i
                Dim vId As BBase.Stk_Vak = BBase.Klsvac.RefVac(DgtId.VakApt(idx).NomApt)
                ' The input is NCren * 60 minutes, for example 480 when NCren = 8. MnsEnMhr
                ' converts it, Soustract combines it with the shift duration, and the result's
                ' hours and minutes size the white block.
                DifDur = OBase.Soustract(OBase.MnsEnMhr(vId.NCren * 60), vId.Duree)
                Dur = New TimeSpan(0, DifDur.hr, DifDur.mn, 0)
                If OBase.ModAll Then
                    AcqPlan = DgtId.VakApt(idx).AcqPourPln
                Else
                    AcqPlan = DgtId.VakApt(idx).AcqPourCyc
                End If
                If AcqPlan Then

                    Chart1.Series(2).Points.AddXY(DgtId.VakApt(idx).NomApt, DayVide.Add(Dur))
                    Chart1.Series(2).Points(i).Color = Color.White
                    ' The tooltip shows the raw NCren value.
                    Chart1.Series(2).Points(i).ToolTip = vId.NCren.ToString

                Else

                    Chart1.Series(2).Points.AddXY(DgtId.VakApt(idx).NomApt, DayVide.Add(Decal))
                    Chart1.Series(2).Points(i).Color = Color.Transparent

                End If

                vId = Nothing

            Next

            ' Axis ranges are recomputed once, after all three series are rebuilt.
            Chart1.ChartAreas(0).RecalculateAxesScale()

            ' Only with at least one active shift is the chart moved over the calibration button
            ' and stretched to the right edge of the day panel and down past LblCptAttribués. The
            ' offsets are scaled by CoeffPersAff.
            If BBase.Klsvac.RangDerAct > -1 Then
                Chart1.Location = New Drawing.Point(BttnCalerVAD.Location.X - 4, CInt(BttnCalerVAD.Location.Y - Math.Round(8 * OBase.CoeffPersAff)))
                Chart1.Size = New Drawing.Size(PanelJour.Location.X + PanelJour.Size.Width - BttnCalerVAD.Location.X + 10, CInt((LblCptAttribués.Location.Y + LblCptAttribués.Size.Height) - BttnCalerVAD.Location.Y + Math.Round(18 * OBase.CoeffPersAff)))
            End If
        Else

            Chart1.Visible = False

        End If

    End Sub

End Class
