' Handles the per-slot input controls of a staff-member form (check boxes, combo boxes and numeric
' up-downs) and colors the availability indicators beside them. Each handler first checks
' SaisieActive, so code that sets control values itself clears that flag first and sets it back
' afterwards; otherwise the handler would write the value back into the current entry DgtId.
' ModAll chooses between two parallel sets of objects (Klsall and MorfAll, or KlsYll and MorfYll)
' and between the AcqPourPln and AcqPourCyc flags. A change is saved through Klsdgt, and then each
' open dependent form is refreshed or reopened. My.Settings.FDgtPrime decides whether slot numbers
' index the controls directly or through IndexCombAcq.
Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

#Region "ComboAcq"
    ''' <summary>
    ''' Does nothing while SaisieActive is False. If Klsall or KlsYll reports a task in progress for
    ''' the current mode, the combo is disabled and the change is not applied. Otherwise the chosen
    ''' text is turned into an id by DgtId.IdFromVakApt and passed to Change_ComboAcq, and the view
    ''' is then redrawn.
    ''' </summary>
    Private Sub ComboAcq_change(ByVal sender As Object, ByVal e As EventArgs)
        If SaisieActive Then
            Dim Index As Integer = Index_ComboAcq(sender)
            ' When Index_ComboAcq returns -1 for the sender, the change is dropped.
            If Index > -1 Then
                ' VB evaluates And before Or, so this reads (ModAll And Klsall.TachEnCours) Or
                ' (Not ModAll And KlsYll.TachEnCours). Only the task flag of the active mode
                ' counts.
                If ModAll And Klsall.TachEnCours Or Not ModAll And KlsYll.TachEnCours Then
                    ComboAcq(Index).Enabled = False
                Else
                    Change_ComboAcq(Index, DgtId.IdFromVakApt(ComboAcq(Index).Text))
                    Rafraichir_2(False)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds combo i and keeps its name in ComboAcq_Name(i). This is the same name-array scheme
    ''' that Index_UpDo_MAD uses to find a control's slot from its sender.
    ''' </summary>
    Private Sub Creer_ComboAcq(ByVal i As Integer)
        ComboAcq(i) = New System.Windows.Forms.ComboBox
        With ComboAcq(i)
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
            .Size = New System.Drawing.Size(LarCheckV, HauCheckV)
            .Name = "Combo_" & i
            ComboAcq_Name(i) = .Name
            .Text = "..."
        End With
        Me.Controls.Add(ComboAcq(i))
        ' The handler is attached last, and every later selection change then goes through
        ' ComboAcq_change.
        AddHandler ComboAcq(i).SelectedIndexChanged, AddressOf Me.ComboAcq_change
    End Sub
    ''' <summary>
    ''' Re-syncs check box No from the stored entry after a change made elsewhere. SaisieActive is
    ''' cleared first so that setting Checked does not run Change_Check and save again, and it is
    ''' restored at the end. When FDgtPrime is off, no box is set and the whole view is redrawn by
    ''' Rafraichir_2 instead.
    ''' </summary>
    Public Sub Change_FromTabDesComp(ByVal No As Integer)
        SaisieActive = False
        ' Reloads DgtId from the list entry at Klsdgt.Id_Dgt, so the box shows the value stored by
        ' the other table.
        DgtId = Klsdgt.lstDgt(Klsdgt.Id_Dgt)
        If My.Settings.FDgtPrime Then
            If ModAll Then
                CheckV(No).Checked = DgtId.VakApt(No).AcqPourPln
                ' In each mode, the matching VAD option decides between showing the aptitudes
                ' panel and redrawing the hours chart.
                If My_Settings_OptaVAD Then
                    Montrer_VAptitudes()
                Else
                    Rafraichir_ChartHrs()
                End If
            Else
                CheckV(No).Checked = DgtId.VakApt(No).AcqPourCyc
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
    ''' Works like Change_FromTabDesComp but covers every slot from 0 to Klsvac.RangDerAct. It
    ''' refreshes the chart or panel once after the loop rather than once per slot.
    ''' </summary>
    Public Sub Change_AllFromTabDesComp()
        SaisieActive = False
        DgtId = Klsdgt.lstDgt(Klsdgt.Id_Dgt)
        If My.Settings.FDgtPrime Then
            For i As Integer = 0 To Klsvac.RangDerAct
                If ModAll Then
                    CheckV(i).Checked = DgtId.VakApt(i).AcqPourPln
                Else
                    CheckV(i).Checked = DgtId.VakApt(i).AcqPourCyc
                End If
            Next
            ' Precedence groups this as (ModAll And OptaVAD) Or (Not ModAll And OptyVAD).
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
#End Region
#Region "CheckV"
    ''' <summary>
    ''' Applies the new state of check box No to the current entry and passes it on. The flag
    ''' written depends on the mode: AcqPourPln when ModAll is set, AcqPourCyc otherwise. Nothing
    ''' happens while SaisieActive is False, which is how the sync methods above set the boxes
    ''' without saving again.
    ''' </summary>
    Private Sub Change_Check(ByVal No As Integer)
        If SaisieActive Then
            If ModAll Then
                DgtId.VakApt(No).AcqPourPln = CheckV(No).Checked
            Else
                DgtId.VakApt(No).AcqPourCyc = CheckV(No).Checked
            End If

            ' Stores DgtId back at its index and saves that element. DgtId is then re-read from
            ' the list, so everything below works from the entry as stored.
            Klsdgt.lstDgt(Klsdgt.Id_Dgt) = DgtId
            Klsdgt.Enreg_EltDgt(Klsdgt.Id_Dgt)
            DgtId = Klsdgt.lstDgt(Klsdgt.Id_Dgt)
            ' A staff member with no line in the current view's grid (line -1) has no line to check or redraw.
            Dim Lin As Integer = If(ModAll, Klsall.Lin_DgtAll(DgtId), KlsYll.Lin_DgtYll(DgtId))
            ' Refresh order for the current mode: revalidate the grid line, recolor its row
            ' button, refresh the list form, and in ModAll also the stats form over columns 0 to
            ' ColMaxAll. The grid steps are skipped when Lin is -1, but the list and stats forms
            ' are refreshed either way.
            If ModAll Then
                If Lin > -1 Then Klsall.ContrôlLin(Lin, True)
                ' VB's And does not short-circuit, so both sides are evaluated. The recolor runs
                ' only when the grid form is open and the line is real.
                If MorfAll IsNot Nothing And Lin > -1 Then MorfAll.ColorLin_BttnLLc(Lin)
                If MorfLLa IsNot Nothing Then MorfLLa.Rafraichir()
                If MorfSta IsNot Nothing Then MorfSta.Rafraichir_FromALL(0, ColMaxAll)
            Else
                If Lin > -1 Then KlsYll.ContrôlLin(Lin, True)
                If MorfYll IsNot Nothing And Lin > -1 Then MorfYll.ColorLin_BttnLLc(Lin)
                If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
            End If
            If ModAll And My_Settings_OptaVAD Or Not ModAll And My_Settings_OptyVAD Then
                Montrer_VAptitudes()
            End If
            ' This applies to each dependent form that is open and has its extension flag set. If
            ' the form reports PECVacRep_Changed, it is reopened through Form_AIN; otherwise only
            ' the affected line is refreshed, and only when Lin > -1.
            If ModAll Then
                If MorfDAS IsNot Nothing And DASExtens Then
                    If MorfDAS.PECVacRep_Changed Then
                        My.Forms.Form_AIN.Ouvrir_DAS()
                    ElseIf Lin > -1 Then
                        MorfDAS.RafraichirLin_ForCheckV(Lin)
                    End If
                End If
                If MorfQAS IsNot Nothing And QASExtens Then
                    If MorfQAS.PECVacRep_Changed Then My.Forms.Form_AIN.Ouvrir_QAS()
                End If
                ' The RAS form recolors just this slot's button on the line, and only for a real
                ' line.
                If MorfRAS IsNot Nothing And RASExtens And Lin > -1 Then
                    MorfRAS.Colorer_BttnMAD(Lin, No)
                End If
            Else
                If MorfDYS IsNot Nothing And DYSExtens Then
                    If MorfDYS.PECVacRep_Changed Then
                        ' Reopening DYS also reopens QYS, so QYS is rebuilt even when its own
                        ' PECVacRep_Changed flag checked below is false.
                        My.Forms.Form_AIN.Ouvrir_DYS()
                        My.Forms.Form_AIN.Ouvrir_QYS()
                    ElseIf Lin > -1 Then
                        MorfDYS.RafraichirLin_ForCheckV(Lin)
                    End If
                End If
                If MorfQYS IsNot Nothing And QYSExtens Then
                    If MorfQYS.PECVacRep_Changed Then My.Forms.Form_AIN.Ouvrir_QYS()
                End If
                If MorfRYS IsNot Nothing And RYSExtens And Lin > -1 Then
                    MorfRYS.Colorer_BttnMAD(Lin, No)
                End If
            End If
            If MorfGnt IsNot Nothing Then
                MorfGnt.MAJ_SinceMorfDgt()
            End If
            ' The parameter form is refreshed only when its ParEnCours is 14, and then only for
            ' that value.
            If MorfPar IsNot Nothing Then
                If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
            End If
            ' Relayout comes last, after all dependent forms have been updated.
            Dimensionner()
        End If
    End Sub
    ''' <summary>
    ''' Finds the changed box by focus rather than by sender, scanning the 20 slots 0 to 19; the
    ''' first focused box wins. The change is applied only if DgtId still exists in Klsdgt's list.
    ''' As in the combo handler, the box is disabled instead while a task is running for the current
    ''' mode.
    ''' </summary>
    Private Sub CheckV_change(ByVal sender As Object, ByVal e As EventArgs)
        Dim Index As Integer
        If SaisieActive Then
            If Klsdgt.Dgt_ExisteDansLst(DgtId) Then
                For i As Integer = 0 To 19
                    If CheckV(i).Focused Then Index = i : Exit For
                Next
                If KlsAll.TachEnCours And ModAll Or KlsYll.TachEnCours And Not ModAll Then
                    CheckV(Index).Enabled = False
                Else
                    Change_Check(Index)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds check box i hidden, with the same size as the combo boxes (LarCheckV by HauCheckV).
    ''' Its CheckedChanged event goes through CheckV_change.
    ''' </summary>
    Private Sub Creer_CheckV(ByVal i As Integer)
        CheckV(i) = New System.Windows.Forms.CheckBox
        With CheckV(i)
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
            .Size = New System.Drawing.Size(LarCheckV, HauCheckV)
            .Name = "CheckV" & i
            .Text = "Vacc " & i
            .Visible = False
        End With
        Me.Controls.Add(CheckV(i))
        AddHandler CheckV(i).CheckedChanged, AddressOf Me.CheckV_change
    End Sub
#End Region
#Region "Colorer bouton Maxi accord dispo"
    ''' <summary>
    ''' Colors slot No's up-down, counter and zone label, using No directly as the control index.
    ''' There are three outcomes in each mode. If the entry is not free (DgtLibre False), all three
    ''' get the plain available colors. If it is free and HorRechADispOkOne(Lin, No) is true, they
    ''' get the available colors, with the zone label in the selected-zone color. If it is free but
    ''' that check is false, all three get the anomaly colors.
    ''' </summary>
    Private Sub Colorer_MaxADispo_1(ByVal Lin As Integer, ByVal DgtLibre As Boolean, ByVal No As Integer)
        If ModAll Then
            With UpDo_MAD(No)
                If DgtLibre Then
                    If KlsAll.HorRechADispOkOne(Lin, No) Then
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
            ' Makes the same three-way choice, using the KlsYll check and the Y-mode theme colors.
            With UpDo_MAD(No)
                If DgtLibre Then
                    If KlsYll.HorRechADispOkOne(Lin, No) Then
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
    ''' <summary>
    ''' Applies the same coloring as Colorer_MaxADispo_1, but maps slot No through IndexCombAcq to a
    ''' control position. When the slot has no position (-1), nothing is colored. For example, if
    ''' IndexCombAcq(5) is 2, slot 5's availability colors the controls at index 2.
    ''' </summary>
    Private Sub Colorer_MaxADispo_2(ByVal Lin As Integer, ByVal DgtLibre As Boolean, ByVal No As Integer)
        Dim Index As Integer = IndexCombAcq(No)
        If Index > -1 Then
            If ModAll Then
                If DgtLibre Then
                    If KlsAll.HorRechADispOkOne(Lin, No) Then
                        With UpDo_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                        End With
                        With Cpt_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                        End With
                        With Cpt_VADZon(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                        End With
                    Else
                        With UpDo_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End With
                        With Cpt_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End With
                        With Cpt_VADZon(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                        End With
                    End If
                Else
                    With UpDo_MAD(Index)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                    With Cpt_MAD(Index)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                    With Cpt_VADZon(Index)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                End If
            Else
                If DgtLibre Then
                    If KlsYll.HorRechADispOkOne(Lin, No) Then
                        With UpDo_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                        End With
                        With Cpt_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                        End With
                        With Cpt_VADZon(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                        End With
                    Else
                        With UpDo_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End With
                        With Cpt_MAD(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End With
                        With Cpt_VADZon(Index)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie
                        End With
                    End If
                Else
                    With UpDo_MAD(Index)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                    With Cpt_MAD(Index)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                    With Cpt_VADZon(Index)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo
                    End With
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' FDgtPrime selects direct slot indexing (_1) or indexing through IndexCombAcq (_2).
    ''' </summary>
    Private Sub Colorer_MaxADispo(ByVal Lin As Integer, ByVal DgtLibre As Boolean, ByVal No As Integer)
        If My.Settings.FDgtPrime Then
            Colorer_MaxADispo_1(Lin, DgtLibre, No)
        Else
            Colorer_MaxADispo_2(Lin, DgtLibre, No)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the current entry's line in the active mode's grid and whether the entry is free on
    ''' that line, then colors all 20 slots for it. When there is no line (-1), no slot is
    ''' recolored.
    ''' </summary>
    Public Sub Colorer_GroupADispo()
        Dim LibreEnCours As Boolean = False
        Dim LinEnCours As Integer
        If ModAll Then
            LinEnCours = Klsall.Lin_DgtAll(DgtId)
            If LinEnCours > -1 Then LibreEnCours = KlsAll.DgtLib(LinEnCours)
        Else
            LinEnCours = KlsYll.Lin_DgtYll(DgtId)
            If LinEnCours > -1 Then LibreEnCours = KlsYll.DgtLib(LinEnCours)
        End If
        If LinEnCours > -1 Then
            For No As Integer = 0 To 19
                Colorer_MaxADispo(LinEnCours, LibreEnCours, No)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Resets all 20 slots to the plain available colors, with the zone labels in the selected-zone
    ''' color. It does not look at the line, DgtLib or HorRechADispOkOne.
    ''' </summary>
    Public Sub Colorer_GroupADispoLight()
        If ModAll Then
            For No As Integer = 0 To 19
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
            Next
        Else
            For No As Integer = 0 To 19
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
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sets the calibrate and activate buttons from the line's VADonc state. When VAD is on, the
    ''' activate button offers deactivation, calibration is enabled unless Verrouilled, and the
    ''' colors and caption follow CyclePartiel. When it is off, the activate button offers
    ''' activation and calibration is disabled with label colors. With no line (-1), only the color
    ''' copy at the end takes place.
    ''' </summary>
    Public Sub Montrer_BttnCalerVAD()
        Dim Lin As Integer
        With BttnCalerVAD
            If ModAll Then
                Lin = Klsall.Lin_DgtAll(DgtId)
                If Lin > -1 Then
                    If Klsall.VADonc(Lin) Then
                        BttnVADActiver.Text = ComFORM_DesActiver_Txt
                        .Enabled = Not Verrouilled
                        If KlsAll.CyclePartiel Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                            BttnCalerVAD.Text = MorfDGT_CalerVAD_CyclePartiel_Txt
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                            BttnCalerVAD.Text = MorfDGT_CalerVAD_Sem_Txt
                        End If
                    Else
                        BttnVADActiver.Text = ComFORM_Activer_Txt
                        .Enabled = False
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    End If
                End If
            Else
                Lin = KlsYll.Lin_DgtYll(DgtId)
                If Lin > -1 Then
                    If KlsYll.VADonc(Lin) Then
                        BttnVADActiver.Text = ComFORM_DesActiver_Txt
                        .Enabled = Not Verrouilled
                        If KlsYll.CyclePartiel Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                            BttnCalerVAD.Text = MorfDGT_CalerVAD_CyclePartiel_Txt
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                            BttnCalerVAD.Text = MorfDGT_CalerVAD_Sem_Txt
                        End If
                    Else
                        BttnVADActiver.Text = ComFORM_Activer_Txt
                        .Enabled = False
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac
                    End If
                End If
            End If
            ' Copying after the branches gives the activate button the calibrate button's colors
            ' in every case.
            BttnVADActiver.BackColor = .BackColor
            BttnVADActiver.ForeColor = .ForeColor
        End With
    End Sub
    ''' <summary>
    ''' Colors the cycle label from the entry's reinforcement flag for the current mode (ARenfort or
    ''' YRenfort). The zone label is colored from the mode alone.
    ''' </summary>
    Public Sub Colorer_LblMADCycle()
        With Lbl_MADCycle
            If ModAll Then
                If DgtId.ARenfort Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End If
            Else
                If DgtId.YRenfort Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End If
            End If
        End With
        With Lbl_VADDisZon
            If ModAll Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
            End If
        End With
    End Sub
    ''' <summary>
    ''' Applies the same reinforcement-based coloring as the cycle label to Lbl_ParfEcar_X.
    ''' </summary>
    Public Sub Colorer_LBlParfEcart_X()
        With Lbl_ParfEcar_X
            If ModAll Then
                If DgtId.ARenfort Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End If
            Else
                If DgtId.YRenfort Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the button update, then the light reset of all slots, then the label colorings. Because
    ''' Colorer_GroupADispoLight makes no availability check, the slots show the plain available
    ''' colors afterwards, whatever the line's state.
    ''' </summary>
    Private Sub Colorer_GroupMaxAccord()
        Montrer_BttnCalerVAD()
        Colorer_GroupADispoLight()
        Colorer_LblMADCycle()
        Colorer_LBlParfEcart_X()
        Colorer_LBlParfEcart()
    End Sub

    ''' <summary>
    ''' Uses the same guards as the check-box handler: SaisieActive, the entry still in the list,
    ''' and no task running for the mode. Here the slot comes from the sender's name instead of
    ''' focus, and an unknown sender (-1) is ignored.
    ''' </summary>
    Private Sub UpDoMAD_Change(ByVal sender As Object, ByVal e As EventArgs)
        Dim Index As Integer
        If SaisieActive Then
            If Klsdgt.Dgt_ExisteDansLst(DgtId) Then
                Index = Index_UpDo_MAD(sender)
                If Index > -1 Then
                    If KlsAll.TachEnCours And ModAll Or KlsYll.TachEnCours And Not ModAll Then
                        UpDo_MAD(Index).Enabled = False
                    Else
                        Change_UpDoMAD(Index)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Compares Sender.Name, resolved late-bound because Sender is typed Object, with the names
    ''' saved by Creer_UpDo_MAD. Only slots 0 to Klsvac.RangDerAct are searched. It returns the
    ''' first match, or -1 when none matches.
    ''' </summary>
    Private Function Index_UpDo_MAD(ByRef Sender As Object) As Integer
        For i As Integer = 0 To Klsvac.RangDerAct
            If UpDo_MAD_Name(i) = Sender.Name Then Return i
        Next i
        Return -1
    End Function
    ''' <summary>
    ''' Builds up-down i and records its name in UpDo_MAD_Name(i) so that Index_UpDo_MAD can find
    ''' it. NumericUpDown's Minimum defaults to 0, so with Maximum 99 its values run from 0 to 99.
    ''' </summary>
    Private Sub Creer_UpDo_MAD(ByVal i As Integer)
        UpDo_MAD(i) = New System.Windows.Forms.NumericUpDown
        With UpDo_MAD(i)
            .AutoSize = False
            .Size = New System.Drawing.Size(LarUpDoV, HauCheckV)
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
            .TextAlign = HorizontalAlignment.Center
            .Name = "UpDoV" & i
            UpDo_MAD_Name(i) = .Name
            .Maximum = 99
        End With
        Me.Controls.Add(UpDo_MAD(i))
        AddHandler UpDo_MAD(i).ValueChanged, AddressOf Me.UpDoMAD_Change
    End Sub

#End Region
#Region "Double clic droit --> SMS"
    ''' <summary>
    ''' Only stores "DispoParf" in ControlNameSelected, marking this label as the pressed control
    ''' for code that reads that field.
    ''' </summary>
    Private Sub LblMaxADispo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "DispoParf"
    End Sub
#End Region

End Class
