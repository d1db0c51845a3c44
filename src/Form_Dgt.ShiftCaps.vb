' Builds and colours a block of controls created at run time: per-slot arrays of NumericUpDown and
' Label controls, a few summary labels, and the two combo boxes, and refreshes other open forms
' after a data update. Nearly every method branches on ModAll, reading state from ClsAll or ClsYll
' and taking the matching background/foreground pair from QlsClr.ThèmEnCours. The Creer_ methods
' must run before the Colorer_ methods, which index straight into UpDo_MAD, Cpt_MAD and
' Cpt_VADZon. SaisieActive is shared state: the combo refreshes set it False while repopulating,
' and UpDoMAD_Change does nothing while it is False.
Imports WindowsApplication.OBase

Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form

#Region "VAR_COM"


#End Region


#Region "GROUPE_ColorAllALL"

    ''' <summary>
    ''' Colours one slot's three controls (up-down, counter label, zone label) for entry No,
    ''' reaching the controls through IndexCombAcq(No) rather than No itself. For example, if
    ''' IndexCombAcq(3) = 7, entry 3 recolours UpDo_MAD(7), Cpt_MAD(7) and Cpt_VADZon(7). The Y
    ''' branch mirrors the A branch with ClsYll and the Y colour pairs.
    ''' </summary>
    Private Sub Colorer_MaxADispo_2(ByVal Lin As Integer, ByVal DgtLibre As Boolean, ByVal No As Integer)

        'MODIF_311112_SPE
        If (IndexCombAcq(No) > -1) Then

            If ModAll Then

                If DgtLibre Then

                    ' Only a free entry is checked against the row: true gives the "available"
                    ' pair, false paints all three controls with the anomaly pair so the whole
                    ' slot stands out.
                    If ClsAll.HorRechADispOkOne(Lin, No) Then

                        With UpDo_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo

                        End With

                        With Cpt_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo

                        End With

                        ' The zone label takes the zone-selection pair here, not the available
                        ' pair used for the other two controls.
                        With Cpt_VADZon(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel

                        End With

                    Else

                        With UpDo_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                        End With

                        With Cpt_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                        End With

                        With Cpt_VADZon(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie

                        End With

                    End If

                Else

                    ' When DgtLibre is False no check is made, and all three controls, the zone
                    ' label included, get the available pair.
                    With UpDo_MAD(IndexCombAcq(No))

                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo

                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo

                    End With

                    With Cpt_MAD(IndexCombAcq(No))

                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo

                    End With

                    With Cpt_VADZon(IndexCombAcq(No))

                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo

                    End With

                End If

            Else

                If DgtLibre Then

                    ' Same check as the A branch, but against ClsYll with the Y colour pairs.
                    If ClsYll.HorRechADispOkOne(Lin, No) Then

                        With UpDo_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo

                        End With

                        With Cpt_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo

                        End With

                        With Cpt_VADZon(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel

                        End With
                    Else

                        With UpDo_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie

                        End With

                        With Cpt_MAD(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie

                        End With

                        With Cpt_VADZon(IndexCombAcq(No))

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYAnomalie
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYAnomalie

                        End With

                    End If

                Else

                    With UpDo_MAD(IndexCombAcq(No))

                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo

                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo

                    End With

                    With Cpt_MAD(IndexCombAcq(No))

                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo

                    End With

                    With Cpt_VADZon(IndexCombAcq(No))

                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo

                    End With

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Chooses the colouring routine from My.Settings.FDgtPrime on every call, so a changed setting
    ''' takes effect at the next recolour; both routines get the same arguments.
    ''' </summary>
    Private Sub Colorer_MaxADispo(ByVal Lin As Integer, ByVal DgtLibre As Boolean, ByVal No As Integer)

        'MODIF_311112_SPE
        If My.Settings.FDgtPrime Then Colorer_MaxADispo_1(Lin, DgtLibre, No) Else Colorer_MaxADispo_2(Lin, DgtLibre, No)

    End Sub

    ''' <summary>
    ''' Finds the row of DgtId in the data set of the active mode, reads its free flag, and
    ''' recolours entries 0 to 19 one by one. DgtLibre stays False unless the row is found.
    ''' </summary>
    Sub Colorer_GroupADispo()

        Dim DgtLibre As Boolean = False

        Dim Lin As Integer

        If ModAll Then
            Lin = ClsAll.Lin_DgtAll(DgtId)
            If Lin > -1 Then DgtLibre = ClsAll.DgtLib(Lin)
        Else
            Lin = ClsYll.Lin_DgtYll(DgtId)
            If Lin > -1 Then DgtLibre = ClsYll.DgtLib(Lin)
        End If

        ' A row of -1 means DgtId is not in the active data set; in that case no slot is
        ' recoloured.
        If Lin > -1 Then

            Dim CptCre As Integer = 0

            ' A fixed 20 entries, so IndexCombAcq must hold indices 0 to 19.
            While CptCre <= 19

                Colorer_MaxADispo(Lin, DgtLibre, CptCre)

                CptCre += 1

            End While

        End If

    End Sub

#End Region


#Region "GROUPE_ColorAllPrimordial"

    'MODIF_311112_SPE
    Sub Colorer_GroupADispoLight()

        ' Colours slots 0 to 19 directly by index, with no IndexCombAcq mapping and no per-row
        ' check. Each slot gets the same colours as the available case of the full routine.
        If ModAll Then

            Dim CptCre As Integer = 0

            While CptCre <= 19

                With UpDo_MAD(CptCre)

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo

                End With

                With Cpt_MAD(CptCre)

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo

                End With

                With Cpt_VADZon(CptCre)

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel

                End With

                CptCre += 1

            End While

        Else

            Dim CptCre As Integer = 0

            While CptCre <= 19

                With UpDo_MAD(CptCre)

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo

                End With

                With Cpt_MAD(CptCre)

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYVacADispo

                End With

                With Cpt_VADZon(CptCre)

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel

                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel

                End With

                CptCre += 1

            End While

        End If

    End Sub

#End Region


#Region "GROUPE_PERSO"

    ''' <summary>
    ''' Sets the enabled state, text and colours of BttnCalerVAD from the active mode's row for
    ''' DgtId, and sets the text of BttnVADActiver. BttnVADActiver then copies the calibrate
    ''' button's colours.
    ''' </summary>
    Sub Montrer_BttnCalerVAD()

        With Me.BttnCalerVAD

            Dim No As Integer

            If ModAll Then

                No = ClsAll.Lin_DgtAll(DgtId)

                If No > -1 Then

                    ' When VADonc is set for the row, the activation button offers deactivation
                    ' and calibration is allowed only while the form is not locked (Verrouilled).
                    If ClsAll.VADonc(No) Then

                        'MODIF_311112_SPE
                        BttnVADActiver.Text = ComFORM_DesActiver_Txt
                        .Enabled = Not Verrouilled

                        ' CyclePartiel is read on the class, not per row, so the partial-cycle
                        ' colour and text apply to whichever row is shown.
                        If ClsAll.CyclePartiel Then

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel

                            BttnCalerVAD.Text = FormDGT_CalerVAD_CyclePartiel_Txt

                        Else

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll

                            ' Only the A branch tells monthly from cycle text; the Y branch always
                            ' uses the cycle text.
                            If CycleMensuel Then

                                BttnCalerVAD.Text = FormDGT_CalerVAD_Mois_Txt

                            Else

                                BttnCalerVAD.Text = FormDGT_CalerVAD_Cycle_Txt

                            End If

                        End If

                    Else

                        'MODIF_311112_SPE
                        BttnVADActiver.Text = ComFORM_Activer_Txt
                        ' With VADonc off, calibration is disabled whatever the lock state.
                        .Enabled = False

                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac

                    End If

                End If

            Else

                No = ClsYll.Lin_DgtYll(DgtId)

                If No > -1 Then

                    If ClsYll.VADonc(No) Then

                        'MODIF_311112_SPE
                        BttnVADActiver.Text = ComFORM_DesActiver_Txt
                        .Enabled = Not Verrouilled

                        If ClsYll.CyclePartiel Then

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel

                            BttnCalerVAD.Text = FormDGT_CalerVAD_CyclePartiel_Txt

                        Else

                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                            BttnCalerVAD.Text = FormDGT_CalerVAD_Cycle_Txt

                        End If

                    Else

                        'MODIF_311112_SPE
                        BttnVADActiver.Text = ComFORM_Activer_Txt
                        .Enabled = False
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYLblVac
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYLblVac

                    End If

                End If

            End If

            ' Runs even when the row lookup gave -1; the activation button then copies whatever
            ' colours the calibrate button already had.
            BttnVADActiver.BackColor = .BackColor
            BttnVADActiver.ForeColor = .ForeColor

        End With

    End Sub

    ''' <summary>
    ''' Chooses the cycle label's colours from the active mode's reinforcement flag on DgtId, and
    ''' always gives the zone total label the zone-selection pair, the same pair Cpt_VADZon gets in
    ''' the available case.
    ''' </summary>
    Sub Colorer_LblMADCycle()

        With Me.Lbl_MADCycle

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

        With Me.Lbl_VADDisZon

            'C_310821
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
    ''' Same reinforcement rule as Colorer_LblMADCycle, applied to Lbl_ParfEcar_X.
    ''' </summary>
    Sub Colorer_LblParfEcart_X()

        With Me.Lbl_ParfEcar_X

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
    ''' Refreshes the whole group with the light slot colouring, so every slot gets the available
    ''' colours with no per-row check. Each call sets different controls, so the order of the calls
    ''' does not change the result.
    ''' </summary>
    Private Sub Colorer_GroupMaxAccord()

        Call Montrer_BttnCalerVAD()

        Call Colorer_GroupADispoLight()

        Call Colorer_LblMADCycle()

        Call Colorer_LblParfEcart_X()

        Call Colorer_LblParfEcart()

    End Sub

#End Region


#Region "CHANGE_UpDO_GROUPE"

    ''' <summary>
    ''' ValueChanged handler attached to every up-down by Creer_UpDo_MAD. Changes are ignored while
    ''' SaisieActive is False or while DgtId is not in the list.
    ''' </summary>
    Private Sub UpDoMAD_Change(ByVal sender As Object, ByVal e As System.EventArgs)

        If SaisieActive Then

            If ClsDgt.Dgt_ExisteDansLst(DgtId) Then

                Dim Index As Integer = Index_UpDo_MAD(sender)

                If Index > -1 Then

                    ' While a task is running for the active mode (ClsAll with ModAll, ClsYll
                    ' otherwise), the changed up-down is disabled instead of the change being
                    ' processed. For example, ModAll True with ClsAll.TachEnCours True disables
                    ' UpDo_MAD(Index).
                    If (ClsAll.TachEnCours And ModAll) Or (ClsYll.TachEnCours And Not ModAll) Then Me.UpDo_MAD(Index).Enabled = False Else Change_UpDoMAD(Index)

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Maps a sender back to its slot by comparing its Name with the names stored by
    ''' Creer_UpDo_MAD, in a linear search over 0 to ClsVac.RangDerAct. A sender named "UpDoV5"
    ''' gives 5 if RangDerAct is at least 5, and -1 otherwise. Sender.name is resolved by late
    ''' binding on Object.
    ''' </summary>
    Private Function Index_UpDo_MAD(ByRef Sender As Object) As Integer

        For Index As Integer = 0 To ClsVac.RangDerAct

            If UpDo_MAD_Name(Index) = Sender.name Then Return Index

        Next

        Return -1

    End Function

#End Region


#Region "CREER_CONTROLES_GROUPE"

    ''' <summary>
    ''' Creates up-down i with range 0 to 99 (Minimum keeps the NumericUpDown default of 0), adds it
    ''' to the form, and wires it to UpDoMAD_Change.
    ''' </summary>
    Private Sub Creer_UpDo_MAD(ByVal i As Integer)

        UpDo_MAD(i) = New NumericUpDown

        With Me.UpDo_MAD(i)

            .AutoSize = False
            .Size = New System.Drawing.Size(LarUpDoV, HauCheckV)
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)

            .TextAlign = HorizontalAlignment.Center

            .Name = "UpDoV" & CStr(i)
            ' Index_UpDo_MAD depends on this stored name; a control missing from UpDo_MAD_Name
            ' cannot be mapped back to its slot.
            UpDo_MAD_Name(i) = .Name

            .Maximum = 99

        End With

        Me.Controls.Add(Me.UpDo_MAD(i))

        ' The handler is attached only after setup is done, so the property changes above never
        ' reach UpDoMAD_Change.
        AddHandler UpDo_MAD(i).ValueChanged, AddressOf Me.UpDoMAD_Change

    End Sub

    Private Sub LblMaxADispo_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Records which control was pressed by storing a fixed key in the shared
        ' ControlNameSelected.
        ControlNameSelected = "DispoParf"

    End Sub

    ''' <summary>
    ''' Creates both the counter label and the zone label for slot i, so Cpt_MAD and Cpt_VADZon are
    ''' always filled together. Unlike the up-down, no size is set here, and the text is a
    ''' placeholder.
    ''' </summary>
    Private Sub Creer_Cpt_MAD(ByVal i As Integer)

        Me.Cpt_MAD(i) = New Label

        With Me.Cpt_MAD(i)

            .AutoSize = False
            .Name = "Cpt_MAD" & CStr(i)
            .Font = New Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Vacc " & CStr(i)

        End With

        Me.Controls.Add(Me.Cpt_MAD(i))


        Me.Cpt_VADZon(i) = New Label

        With Me.Cpt_VADZon(i)

            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)

            .Name = "Cpt_VADZon" & CStr(i)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Vacc " & CStr(i)

        End With

        Me.Controls.Add(Me.Cpt_VADZon(i))

    End Sub

    Private Sub Creer_LblVAPourv(ByVal i As Integer)

        Me.LblVAPourv(i) = New Label

        With Me.LblVAPourv(i)

            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)
            .Name = "LblVAPourv" & CStr(i)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "SolR " & CStr(i)

            ' The yellow foreground is fixed rather than taken from the theme, so it does not
            ' follow a theme change.
            .ForeColor = Color.Yellow

        End With

        Me.Controls.Add(Me.LblVAPourv(i))

    End Sub

    Private Sub Creer_LblCptAttribués()

        Me.LblCptAttribués = New Label

        With Me.LblCptAttribués

            .AutoSize = False

            .Font = New Font("tahoma", 9.0!, System.Drawing.FontStyle.Regular)

            .Name = "LblAff"

            .TextAlign = ContentAlignment.MiddleCenter

            .Text = ""

            .FlatStyle = FlatStyle.Flat

        End With

        Me.Controls.Add(Me.LblCptAttribués)

    End Sub

    ''' <summary>
    ''' Its colours come from the theme only once, at creation; no method here colours it again.
    ''' </summary>
    Private Sub Creer_LblCptAnnexes()

        Me.LblCptAnnexes = New Label

        With Me.LblCptAnnexes

            .AutoSize = False
            .Font = New Font("tahoma", 9.0!, System.Drawing.FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "LblAnn"
            .FlatStyle = FlatStyle.Flat
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulLLcAnnexePos
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulLLcAnnexe

        End With

        Me.Controls.Add(Me.LblCptAnnexes)

    End Sub

    ''' <summary>
    ''' Creates the cycle label and the zone total label; Colorer_LblMADCycle later sets colours on
    ''' both.
    ''' </summary>
    Private Sub Creer_Lbl_MADCycle()

        Me.Lbl_MADCycle = New Label

        With Me.Lbl_MADCycle

            .AutoSize = False

            .Font = New Font("tahoma", 9.0!, System.Drawing.FontStyle.Regular)

            .Name = "TotMAD"
            .FlatStyle = Windows.Forms.FlatStyle.Flat

            .TextAlign = ContentAlignment.MiddleCenter

        End With

        Me.Controls.Add(Me.Lbl_MADCycle)

        Me.Lbl_VADDisZon = New Label

        With Me.Lbl_VADDisZon

            .Font = New Font("tahoma", 9.0!, System.Drawing.FontStyle.Regular)
            .AutoSize = False
            .Name = "TotVADZon"
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter

        End With

        Me.Controls.Add(Me.Lbl_VADDisZon)

    End Sub

    ''' <summary>
    ''' Colours are set later by Colorer_LblParfEcart_X.
    ''' </summary>
    Private Sub Creer_Lbl_ParfEcar_X()

        Me.Lbl_ParfEcar_X = New Label

        With Me.Lbl_ParfEcar_X

            .Font = New Font("tahoma", 9.0!, System.Drawing.FontStyle.Regular)
            .AutoSize = False
            .Name = "Parf_x"
            .TextAlign = ContentAlignment.MiddleCenter

        End With

        Me.Controls.Add(Me.Lbl_ParfEcar_X)

    End Sub

    ''' <summary>
    ''' Colours are set later by Colorer_LblParfEcart.
    ''' </summary>
    Private Sub Creer_Lbl_ParfEcart()

        Me.Lbl_ParfEcart = New Label

        With Me.Lbl_ParfEcart

            .Font = New Font("tahoma", 9.0!, System.Drawing.FontStyle.Regular)
            .AutoSize = False
            .Name = "Parf"
            .TextAlign = ContentAlignment.MiddleCenter

        End With

        Me.Controls.Add(Me.Lbl_ParfEcart)

    End Sub

    ''' <summary>
    ''' Creates four labels for slot i, all LarVAttrib by HauCheckV. The indispo, external and
    ''' forced labels take fixed theme colours at creation. The external and forced labels show the
    ''' index i as their text, while the other two start empty.
    ''' </summary>
    Private Sub Creer_GroupeVAttribs(ByVal i As Integer)

        Me.LblVAttrib_NF(i) = New Label

        With Me.LblVAttrib_NF(i)

            .AutoSize = False

            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)

            .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)

            .Name = "VAttrib" & CStr(i)

            .TextAlign = ContentAlignment.MiddleCenter

            .Text = ""

        End With

        Me.Controls.Add(Me.LblVAttrib_NF(i))


        Me.LblVAttribInd(i) = New Label

        With Me.LblVAttribInd(i)

            .AutoSize = False

            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)

            .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)

            .Name = "VAttribind" & CStr(i)

            .TextAlign = ContentAlignment.MiddleCenter

            .Text = ""

            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo

        End With

        Me.Controls.Add(Me.LblVAttribInd(i))


        Me.LblVAttribExt(i) = New Label

        With Me.LblVAttribExt(i)

            .AutoSize = False

            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)

            .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)

            .Name = "VAttribext" & CStr(i)

            .TextAlign = ContentAlignment.MiddleCenter

            .Text = CStr(i)

            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne

        End With

        Me.Controls.Add(Me.LblVAttribExt(i))


        Me.LblVAttribFor(i) = New Label

        With Me.LblVAttribFor(i)

            .AutoSize = False

            .Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular)

            .Size = New System.Drawing.Size(LarVAttrib, HauCheckV)

            .Name = "VAttriFor" & CStr(i)

            .TextAlign = ContentAlignment.MiddleCenter

            .Text = CStr(i)

            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced

        End With

        Me.Controls.Add(Me.LblVAttribFor(i))

    End Sub

    ''' <summary>
    ''' Uses the active class's Zérotage flag to choose between the deviation pair and the standard
    ''' counter pair.
    ''' </summary>
    Sub Colorer_LblParfEcart()

        With Me.Lbl_ParfEcart

            If ModAll Then

                If ClsAll.Zérotage Then

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis

                Else

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt

                End If

            Else

                If ClsYll.Zérotage Then

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis

                Else

                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt

                End If

            End If

        End With

    End Sub

#End Region


#Region "COMMANDES_COMBOS"

    ''' <summary>
    ''' Lists every name in ClsDgt.lstDgt and leaves no selection shown. SaisieActive is set back to
    ''' True at the end even if it was False before the call.
    ''' </summary>
    Sub Rafraichir_ComboNomDgt()

        SaisieActive = False

        Me.ComboNomDgt.Items.Clear()

        For Each UnStc As Stc_Dgt In ClsDgt.lstDgt

            Me.ComboNomDgt.Items.Add(UnStc.NomDgt)

        Next

        Me.ComboNomDgt.Text = ""

        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Rebuilds the dependency combo from the five Depend slots of DgtId, listing only the active
    ''' ones, then sets the add and remove buttons and a summary text.
    ''' </summary>
    Private Sub Rafraichir_ComboDep()

        SaisieActive = False
        Me.ComboDep.Items.Clear()

        For Index As Integer = 0 To 4

            With Me.DgtId.Depend(Index)

                If .Active Then Me.ComboDep.Items.Add(.NomAff.Trim(" "c))

            End With

        Next

        ' The add button hides once four dependencies are active; the remove button shows as soon
        ' as there is one.
        Me.BttnAjoutDepend.Visible = Me.ComboDep.Items.Count < 4

        Me.BttnSupprDepend.Visible = Me.ComboDep.Items.Count > 0

        ' The summary text depends on the count: two or more use the plural suffix (2 active gives
        ' " 2" plus FormDGT_ComboDep_v2_Txt), exactly one uses the singular suffix, and none shows
        ' FormDGT_ComboDep_v3_Txt.
        If Me.ComboDep.Items.Count > 1 Then

            Me.ComboDep.Text = " " & Me.ComboDep.Items.Count.ToString & FormDGT_ComboDep_v2_Txt

        Else

            If Me.ComboDep.Items.Count > 0 Then

                Me.ComboDep.Text = " " & Me.ComboDep.Items.Count.ToString & FormDGT_ComboDep_v1_Txt

            Else

                Me.ComboDep.Text = FormDGT_ComboDep_v3_Txt

            End If

        End If

        SaisieActive = True

    End Sub

#End Region


#Region "Refres_PourAchevé_Pncp"

    ''' <summary>
    ''' Runs only in ModAll mode and does nothing otherwise. It shows a wait popup, recomputes the
    ''' data with ClsAll.MisEnAll, then refreshes this form and every other open form, skipping any
    ''' that is Nothing.
    ''' </summary>
    Private Sub Rafraichir_Session()

        If ModAll Then

            Call AttentePopUp(MISE_A_JOUR_DES_DONNEES_Txt, Veuillez_patienter_Txt, "", Ico_Engrenage, 3)

            ' Recomputes before any refresh, so every form below reads the updated data.
            Call ClsAll.MisEnAll()

            If FormAll IsNot Nothing Then FormAll.Ecrire_AllBttnPrs(PremKoall, DernKoall)

            If FormAll IsNot Nothing Then FormAll.AllRefresh(0, ColMaxAll, False)


            ' FormANT calls InnaccesSol before AllRefresh, so the refresh runs after that step.
            If FormANT IsNot Nothing Then

                Call FormANT.InnaccesSol()
                Call FormANT.AllRefresh()

            End If


            If FormATT IsNot Nothing Then FormATT.AllRefresh()

            If FormLLa IsNot Nothing Then FormLLa.Rafraichir()

            Call Rafraichir(False)

            If FormDAS IsNot Nothing Then

                'MODIF_311112_SPE
                Call FormDAS.Vaptitudes()

                Call FormDAS.DessinAll_BttnBloqLin()

                Call FormDAS.ColorAll_BttnPre()

            End If

            If FormSta IsNot Nothing Then Call FormSta.Rafraichir_FromALL(0, ColMaxAll)

            If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)

        End If

    End Sub

#End Region

End Class
