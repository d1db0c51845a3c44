' Drives the look of Form_Dgt in its two modes, chosen by ModAll. It colours controls from the
' theme in QlsClr.ThèmEnCours, shows or hides the twenty slots of acquisition controls, enables
' the minimum controls from the mode's settings, and draws Chart1 over ranks 0 to
' ClsVac.RangDerAct of DgtId.VacApt. Colorer_PanelHebdo must colour the panel before the label
' colouring it calls, because Colorer_LblMinHeb copies the panel's colours. Dimensionner picks the
' form size from ExtensHOk, ExtensVOk and EstPlanif and ends by redrawing the chart through
' Rafraichir_ChartHrs. That method picks one of two chart builders from My.Settings.FDgtPrime, as
' Colorer_LblVAttrib_NF does for label colours.
Imports System.Windows

Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the visibility of the twenty acquisition slots and their related labels from the mode,
    ''' the settings and DgtId's acquisition count. B_Pos needs every one of these: DgS, croissant,
    ''' EstPlanif, at least one acquisition, and the mode's VAD option. DgS and croissant stay True
    ''' when the row lookup returns a negative index. With nbr_acq = 0, B_Pos is False whatever the
    ''' rest.
    ''' </summary>
    Public Sub Montrer_AllUpDoV_2()
        Dim croissant As Boolean = True
        Dim nbr_acq As Integer
        Dim B_Pos, B_PosFlex As Boolean
        Dim B_Pos1 As Boolean
        Dim DgS As Boolean
        Dim ndgt As Integer

        ' Held False for the whole update and restored only at the last line, so any code that
        ' checks SaisieActive while visibilities change sees it off.
        SaisieActive = False

        DgS = True

        If ModAll Then
            ndgt = ClsAll.Lin_DgtAll(DgtId)
            If ndgt >= 0 Then
                croissant = ClsAll.DgtLib(ndgt)
                DgS = ClsAll.VADonc(ndgt)
            End If
        Else
            'CasYll
            ndgt = ClsYll.Lin_DgtYll(DgtId)
            If ndgt >= 0 Then
                croissant = ClsYll.DgtLib(ndgt)
                DgS = ClsYll.VADonc(ndgt)
            End If
        End If
        Montrer_BttnCalerVAD()

        If ModAll Then
            ' The count comes from a different DgtId field in each mode: Nbr_AcqPln in ModAll,
            ' Nbr_AcqCyc otherwise.
            nbr_acq = DgtId.Nbr_AcqPln
        Else
            nbr_acq = DgtId.Nbr_AcqCyc
        End If

        B_Pos1 = (DgS And EstPlanif And nbr_acq > 0)
        If ModAll Then
            B_Pos = B_Pos1 And croissant And My_Settings_OptaVAD
            ' B_PosFlex only hides LblVAPourv in the filled slots; the other four controls of a
            ' slot follow B_Pos alone.
            B_PosFlex = ClsAll.FlexInOne()
        Else
            B_Pos = B_Pos1 And croissant And My_Settings_OptyVAD
            B_PosFlex = ClsYll.FlexInOne()
        End If

        ' Slots 0 to nbr_acq - 1 get the full set of controls, slot nbr_acq shows only its combo,
        ' and the rest up to 19 are hidden. Example: nbr_acq = 3 shows slots 0–2, the combo of
        ' slot 3, and hides 4–19. Slot nbr_acq only exists when nbr_acq is at most 19. With
        ' nbr_acq = 0, only slot 0's combo can show.
        For i As Integer = 0 To nbr_acq - 1
            ' Combos depend on planning and on at least one active rank, not on B_Pos, so they can
            ' show while the counters are hidden.
            ComboAcq(i).Visible = (EstPlanif And ClsVac.RangDerAct > -1)
            UpDo_MAD(i).Visible = B_Pos
            Cpt_MAD(i).Visible = B_Pos
            Cpt_VADZon(i).Visible = B_Pos
            LblVAPourv(i).Visible = (B_Pos And Not B_PosFlex)
        Next
        If nbr_acq <= 19 Then
            ComboAcq(nbr_acq).Visible = EstPlanif And ClsVac.RangDerAct > -1
            UpDo_MAD(nbr_acq).Visible = False
            Cpt_MAD(nbr_acq).Visible = False
            Cpt_VADZon(nbr_acq).Visible = False
            LblVAPourv(nbr_acq).Visible = False
        End If
        ' When nbr_acq is 19 or more, this loop runs zero times.
        For i As Integer = nbr_acq + 1 To 19
            ComboAcq(i).Visible = False
            UpDo_MAD(i).Visible = False
            Cpt_MAD(i).Visible = False
            Cpt_VADZon(i).Visible = False
            LblVAPourv(i).Visible = False
        Next

        B_Pos = (B_Pos)
        Lbl_MADCycle.Visible = B_Pos
        Lbl_VADDisZon.Visible = B_Pos

        ' The import button shows only in ModAll, even when B_Pos holds.
        Bttn_ImporDuModèle.Visible = B_Pos And ModAll
        Lbl_ParfEcar_X.Visible = B_Pos

        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Gives LblMaxHeb the theme's max/min colour pair for the current mode. Colorer_LblMinHeb
    ''' reuses the same pair when the minimum option is on.
    ''' </summary>
    Public Sub Colorer_LblMaxHeb()
        Dim top As Label = Me.LblMaxHeb
        If ModAll Then
            top.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
            top.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
        Else
            'CasYll
            top.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
            top.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb

        End If
        top = Nothing
    End Sub

    ''' <summary>
    ''' Enables or disables the four minimum controls together from the mode's MinARéal setting, so
    ''' they never differ from one another.
    ''' </summary>
    Public Sub Enable_MinRequis()
        If ModAll Then
            Me.BttnDeficit.Enabled = My_Settings_OptaMinARéal
            Me.BttnEtendMin.Enabled = My_Settings_OptaMinARéal
            Me.LblMinHeb.Enabled = My_Settings_OptaMinARéal
            ComboHebMin.Enabled = My_Settings_OptaMinARéal
        Else
            'CasYll
            Me.BttnDeficit.Enabled = My_Settings_OptyMinARéal
            Me.BttnEtendMin.Enabled = My_Settings_OptyMinARéal
            Me.LblMinHeb.Enabled = My_Settings_OptyMinARéal
            ComboHebMin.Enabled = My_Settings_OptyMinARéal
        End If
    End Sub

    ''' <summary>
    ''' With the mode's minimum option off, LblMinHeb copies PanelHebdo's colours, so the panel must
    ''' already be coloured; Colorer_PanelHebdo does that before calling here. Enable_MinRequis then
    ''' resyncs the enabled state, so colour and enablement follow the same setting.
    ''' </summary>
    Public Sub Colorer_LblMinHeb()
        If ModAll Then
            If My_Settings_OptaMinARéal Then
                Me.LblMinHeb.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
                Me.LblMinHeb.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
            Else
                Me.LblMinHeb.BackColor = PanelHebdo.BackColor
                Me.LblMinHeb.ForeColor = PanelHebdo.ForeColor
            End If
        Else
            'CasYll
            If My_Settings_OptyMinARéal Then
                Me.LblMinHeb.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
                Me.LblMinHeb.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
            Else
                Me.LblMinHeb.BackColor = PanelHebdo.BackColor
                Me.LblMinHeb.ForeColor = PanelHebdo.ForeColor
            End If
        End If

        Enable_MinRequis()

    End Sub

    ''' <summary>
    ''' Colours the weekly panel for the mode, then colours both limit labels in the order
    ''' Colorer_LblMinHeb needs. It sets the text of the two buttons to black whatever the theme.
    ''' </summary>
    Public Sub Colorer_PanelHebdo()
        Dim top As Panel = Me.PanelHebdo
        If ModAll Then
            top.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
            top.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT

        Else
            'CasYll
            top.BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
            top.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT

        End If
        top = Nothing

        Colorer_LblMaxHeb()
        Colorer_LblMinHeb()

        Me.BttnDeficit.ForeColor = System.Drawing.Color.Black
        Me.BttnSurPlus.ForeColor = System.Drawing.Color.Black
    End Sub

    ''' <summary>
    ''' When DgtId has the mode's Renfort flag set, PanelVisOtt is disabled and the checkbox gets
    ''' the Renfort pair, which both modes share. Otherwise each mode has its own name-button pair.
    ''' Refresh repaints the checkbox at once, before the dependent labels are recoloured.
    ''' </summary>
    Public Sub Colorer_Renfort()
        If ModAll Then
            PanelVisOtt.Enabled = Not DgtId.ARenfort
            If DgtId.ARenfort Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        Else
            'CasYll
            PanelVisOtt.Enabled = Not DgtId.YRenfort

            If DgtId.YRenfort Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If
        End If
        CheckRenfort.Refresh()

        Colorer_LblMADCycle()
        Colorer_LblParfEcart_X()

        Colorer_LblParfEcart()
    End Sub

    ''' <summary>
    ''' Shows BttnCalerVAD only when the mode's VAD option, croissant, planning and an active rank
    ''' all hold; croissant stays True if the digit row is not found. BttnVADActiver always ends
    ''' with the same visibility.
    ''' </summary>
    Public Sub Rafraichir_VacADispo_Depend()
        Dim indx As Integer
        Dim croissant As Boolean = True

        If ModAll Then
            indx = ClsAll.Lin_DgtAll(DgtId)
            If indx >= 0 Then
                croissant = ClsAll.DgtLib(indx)
            End If
            BttnCalerVAD.Visible = My_Settings_OptaVAD And croissant And EstPlanif And ClsVac.RangDerAct > -1
        Else
            'CasYll
            indx = ClsYll.Lin_DgtYll(DgtId)
            If indx >= 0 Then
                croissant = ClsYll.DgtLib(indx)
            End If
            BttnCalerVAD.Visible = My_Settings_OptyVAD And croissant And EstPlanif And ClsVac.RangDerAct > -1
        End If

        BttnVADActiver.Visible = BttnCalerVAD.Visible
    End Sub

    ''' <summary>
    ''' Colours all twenty labels by slot position: label i takes ColorPoints(i). Loop Until cptr
    ''' &gt; 19 runs the body for cptr 0 to 19.
    ''' </summary>
    Private Sub Colorer_LblVAttrib_NF_1()

        Dim cptr As Integer = 0
        Do
            Dim top As Label
            top = Me.LblVAttrib_NF(cptr)

            top.BackColor = ColorPoints(cptr)
            top.ForeColor = Drawing.Color.Black

            top = Nothing

            cptr = cptr + 1
        Loop Until cptr > 19
    End Sub

    ''' <summary>
    ''' Colours only labels mapped from active ranks: rank r colours label IndexCombAcq(r) with
    ''' ColorPoints(r), and ranks mapped to -1 are skipped. With IndexCombAcq = {3, -1} and
    ''' RangDerAct = 1, only label 3 is coloured, with ColorPoints(0). Labels not reached keep their
    ''' previous colours, and RangDerAct = -1 colours nothing.
    ''' </summary>
    Private Sub Colorer_LblVAttrib_NF_2()

        Dim Rang As Integer
        Dim top As Label

        For Rang = 0 To ClsVac.RangDerAct
            If IndexCombAcq(Rang) > -1 Then
                top = Me.LblVAttrib_NF(IndexCombAcq(Rang))

                top.BackColor = ColorPoints(Rang)
                top.ForeColor = Drawing.Color.Black

                top = Nothing
            End If
        Next Rang
    End Sub

    'Colorer_LblVAttrib_NF
    Public Sub Colorer_LblVAttrib_NF()
        If My.Settings.FDgtPrime Then
            Colorer_LblVAttrib_NF_1()
        Else
            Colorer_LblVAttrib_NF_2()
        End If
    End Sub

    ''' <summary>
    ''' Gives each of the twenty LblVAttribInd labels, slots 0 to 19, the theme's Indispo pair; the
    ''' mode does not change it.
    ''' </summary>
    Public Sub Colorer_LblVAttribInd()
        Dim cptr As Integer = 0
        Do
            Dim top As Label
            top = Me.LblVAttribInd(cptr)

            top.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
            top.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo

            top = Nothing

            cptr = cptr + 1
        Loop Until cptr > 19
    End Sub

    ''' <summary>
    ''' Same twenty-slot pass as Colorer_LblVAttribInd, applied to LblVAttribExt with the Externe
    ''' pair.
    ''' </summary>
    Public Sub Colorer_LblVAttribExt()
        Dim cptr As Integer = 0
        Do
            Dim top As Label
            top = Me.LblVAttribExt(cptr)

            top.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
            top.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne

            top = Nothing


            cptr = cptr + 1
        Loop Until cptr > 19
    End Sub

    ''' <summary>
    ''' Same twenty-slot pass, applied to LblVAttribFor with the Forced pair.
    ''' </summary>
    Public Sub Colorer_LblVAttribFor()
        Dim cptr As Integer = 0
        Do
            Dim top As Label
            top = Me.LblVAttribFor(cptr)

            top.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            top.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced

            top = Nothing

            cptr = cptr + 1
        Loop Until cptr > 19
    End Sub

    ''' <summary>
    ''' FDgtPrime picks the builder: _1 adds a point for every active rank, while _2 adds points
    ''' only for ranks acquired in the current mode.
    ''' </summary>
    Public Sub Rafraichir_ChartHrs()
        If My.Settings.FDgtPrime Then
            Rafraichir_ChartHrs_1()
        Else
            Rafraichir_ChartHrs_2()
        End If
    End Sub


    Public Sub Rafraichir_ChartHrs_1()
        Dim Ref As New DateTime
        Dim t, t1 As TimeSpan
        Dim Irgv As Integer
        Dim I As Integer
        Dim mhr As New Stc_Mhr
        Dim achPlan As Boolean

        Dim StcVac As Stc_Vac
        Dim bRenfort As Boolean = False


        If ModAll Then
            ' The chart is drawn only when the mode's VAD option is off and ClsVac.ExistAcquis
            ' reports an acquisition for DgtId. Otherwise the chart is hidden in the final Else.
            If Not My_Settings_OptaVAD AndAlso ClsVac.ExistAcquis(DgtId) Then bRenfort = True
        Else
            'CasYll
            If Not My_Settings_OptyVAD AndAlso ClsVac.ExistAcquis(DgtId) Then bRenfort = True
        End If

        If bRenfort Then
            ' t1 is the zero span given to ranks that are not acquired, so their bars have no
            ' length.
            t1 = New TimeSpan(0, 0, 0, 0)
            ' If setting the palette fails, a message is shown and the series are still rebuilt.
            Try
                Chart1.PaletteCustomColors = CoulTâches
            Catch excpt As Exception
                MessageBox.Show("Anomalie avec ChartHrs_1:PaletteCustomColors.")
            End Try
            Chart1.Visible = True
            Chart1.Series(0).Points.Clear()
            For I = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - I
                StcVac = ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)
                ' Ref is the default DateTime at midnight, so Ref.Add(t) is a value whose time of
                ' day equals t. For example, a Debut(1) of 8 h 30 gives 08:30.
                t = New TimeSpan(0, StcVac.Debut(1).hr, StcVac.Debut(1).mn, 0)
                If ModAll Then
                    achPlan = DgtId.VacApt(Irgv).AcqPourPln
                Else
                    'CasYll
                    achPlan = DgtId.VacApt(Irgv).AcqPourCyc
                End If
                If achPlan Then
                    Chart1.Series(0).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                Else
                    Chart1.Series(0).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t1))
                End If
                Chart1.Series(0).Points.Item(I).Color = Color.Transparent
                StcVac = Nothing
            Next I

            Chart1.Series(1).Points.Clear()
            For I = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - I

                Dim dV As Stc_Vac = ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)
                t = New TimeSpan(0, dV.Duree(1).hr, dV.Duree(1).mn, 0)
                If ModAll Then
                    achPlan = DgtId.VacApt(Irgv).AcqPourPln
                Else
                    'CasYll
                    achPlan = DgtId.VacApt(Irgv).AcqPourCyc
                End If
                If achPlan Then
                    Chart1.Series(1).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                    ' The colour is indexed by rank Irgv while the point is indexed by I, so a
                    ' rank keeps its colour whatever the drawing order.
                    Chart1.Series(1).Points(I).Color = ColorPoints(Irgv)
                    Chart1.Series(1).Points(I).ToolTip = MhrEnString(dV.Debut(1)) + ControlChars.NewLine + dV.FinEnString24(1)
                Else
                    Chart1.Series(1).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t1))
                    Chart1.Series(1).Points.Item(I).Color = Color.Transparent
                End If
                dV = Nothing
            Next I

            Chart1.Series(2).Points.Clear()
            For I = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - I

                Dim dV As Stc_Vac = ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)
                ' For a two-span entry, the gap is Soustract applied to Debut(2) and to Somme of
                ' Debut(1) and Duree(1). A single-span entry gets a zero gap.
                If dV.BiPlage Then  'BiPlage = False Pas de rupture (=Pause).

                    mhr = Somme(dV.Debut(1), dV.Duree(1))
                    mhr = Soustract(dV.Debut(2), mhr)

                Else
                    mhr.init(0, 0)
                End If

                t = New TimeSpan(0, mhr.hr, mhr.mn, 0)
                If ModAll Then
                    achPlan = DgtId.VacApt(Irgv).AcqPourPln
                Else
                    'CasYll
                    achPlan = DgtId.VacApt(Irgv).AcqPourCyc
                End If
                If achPlan Then
                    Chart1.Series(2).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                Else
                    Chart1.Series(2).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t1))
                End If
                Chart1.Series(2).Points.Item(I).Color = Color.Transparent
                dV = Nothing
            Next I

            Chart1.Series(3).Points.Clear()
            For I = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - I

                Dim dV As Stc_Vac = ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)

                If dV.BiPlage Then  'BiPlage = False Pas de rupture (=Pause).
                    ' Single-span entries get zero here too, so series 3 adds nothing to their
                    ' bar.
                    mhr.init(dV.Duree(2).hr, dV.Duree(2).mn)
                Else
                    mhr.init(0, 0)
                End If
                t = New TimeSpan(0, mhr.hr, mhr.mn, 0)
                If ModAll Then
                    achPlan = DgtId.VacApt(Irgv).AcqPourPln
                Else
                    'CasYll
                    achPlan = DgtId.VacApt(Irgv).AcqPourCyc
                End If
                If achPlan Then
                    Chart1.Series(3).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                    Chart1.Series(3).Points.Item(I).Color = ColorPoints(Irgv)
                    Chart1.Series(3).Points(I).ToolTip = MhrEnString(dV.Debut(2)) + ControlChars.NewLine + dV.FinEnString24(2)
                Else
                    Chart1.Series(3).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t1))
                    Chart1.Series(3).Points(I).Color = Color.Transparent
                End If
                dV = Nothing
            Next I

            ' set chart area scale
            Chart1.ChartAreas(0).RecalculateAxesScale()

            ' The chart is placed only when a rank is active. It starts 4 pixels left of
            ' BttnCalerVAD and 8*CoeffPersAff above it, and reaches 10 pixels past PanelHebdo's
            ' right edge. With CoeffPersAff = 1.5 the top is 12 above the button and the height
            ' adds Math.Round(27) = 27, so the chart ends 15 pixels below LblCptAttribués.
            If ClsVac.RangDerAct > -1 Then
                Chart1.Location = New System.Drawing.Point(BttnCalerVAD.Location.X - 4, BttnCalerVAD.Location.Y - CInt(8 * CoeffPersAff))
                Chart1.Size = New System.Drawing.Size((PanelHebdo.Location.X + PanelHebdo.Size.Width) - BttnCalerVAD.Location.X + 10,
                                                  CInt((LblCptAttribués.Location.Y + LblCptAttribués.Size.Height) - BttnCalerVAD.Location.Y + Math.Round(18 * CoeffPersAff)))
            End If
        Else
            Chart1.Visible = False
        End If
    End Sub

    Public Sub Rafraichir_ChartHrs_2()
        Dim Ref As New DateTime
        Dim t, t1 As TimeSpan
        Dim Irgv As Integer
        Dim Rg As Integer
        Dim I As Integer
        Dim mhr As New Stc_Mhr
        Dim achPlan As Boolean

        Dim bRenfort As Boolean = False

        If ModAll Then
            If Not My_Settings_OptaVAD AndAlso ClsVac.ExistAcquis(DgtId) Then bRenfort = True
        Else
            'CasYll
            If Not My_Settings_OptyVAD AndAlso ClsVac.ExistAcquis(DgtId) Then bRenfort = True
        End If

        If bRenfort Then
            t1 = New TimeSpan(0, 0, 0, 0)
            Try
                Chart1.PaletteCustomColors = CoulTâches
            Catch excpt As Exception
                MessageBox.Show("Anomalie avec ChartHrs_2:PaletteCustomColors.")
            End Try
            Chart1.Visible = True

            Chart1.Series(0).Points.Clear()
            I = 0
            For Rg = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - Rg
                ' The With block reads the Stc_Vac that RefVac returns for the rank's NomApt, and
                ' its members are used through the leading dots.
                With ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)
                    t = New TimeSpan(0, .Debut(1).hr, .Debut(1).mn, 0)
                    If ModAll Then
                        achPlan = DgtId.VacApt(Irgv).AcqPourPln
                    Else
                        'CasYll
                        achPlan = DgtId.VacApt(Irgv).AcqPourCyc

                    End If
                    If achPlan Then
                        Chart1.Series(0).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                        Chart1.Series(0).Points.Item(I).Color = Color.Transparent
                        I = I + 1
                    End If
                End With
            Next Rg

            Chart1.Series(1).Points.Clear()
            I = 0
            For Rg = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - Rg
                With ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)
                    t = New TimeSpan(0, .Duree(1).hr, .Duree(1).mn, 0)
                    If ModAll Then
                        achPlan = DgtId.VacApt(Irgv).AcqPourPln
                    Else
                        'CasYll
                        achPlan = DgtId.VacApt(Irgv).AcqPourCyc

                    End If
                    If achPlan Then
                        Chart1.Series(1).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                        ' The colour still comes from rank Irgv rather than from I, so a rank gets
                        ' the same colour in both builders.
                        Chart1.Series(1).Points.Item(I).Color = ColorPoints(Irgv)
                        Chart1.Series(1).Points(I).ToolTip = MhrEnString(.Debut(1)) + ControlChars.NewLine + .FinEnString24(1)
                        I = I + 1
                    End If

                End With
            Next Rg

            Chart1.Series(2).Points.Clear()
            I = 0
            For Rg = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - Rg
                With ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)
                    If .BiPlage Then  'BiPlage = False Pas de rupture (=Pause).

                        mhr = Somme(.Debut(1), .Duree(1))
                        mhr = Soustract(.Debut(2), mhr)

                    Else
                        mhr.init(0, 0)
                    End If

                    t = New TimeSpan(0, mhr.hr, mhr.mn, 0)
                    If ModAll Then
                        achPlan = DgtId.VacApt(Irgv).AcqPourPln
                    Else
                        'CasYll
                        achPlan = DgtId.VacApt(Irgv).AcqPourCyc

                    End If
                    If achPlan Then
                        Chart1.Series(2).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                        Chart1.Series(2).Points.Item(I).Color = Color.Transparent
                        I = I + 1
                    End If

                End With
            Next Rg

            Chart1.Series(3).Points.Clear()
            I = 0
            For Rg = 0 To ClsVac.RangDerAct
                Irgv = ClsVac.RangDerAct - Rg
                With ClsVac.RefVac(DgtId.VacApt(Irgv).NomApt)
                    If .BiPlage Then  'BiPlage = False Pas de rupture (=Pause).
                        mhr.init(.Duree(2).hr, .Duree(2).mn)
                    Else
                        mhr.init(0, 0)
                    End If
                    t = New TimeSpan(0, mhr.hr, mhr.mn, 0)
                    If ModAll Then
                        achPlan = DgtId.VacApt(Irgv).AcqPourPln
                    Else
                        'CasYll
                        achPlan = DgtId.VacApt(Irgv).AcqPourCyc

                    End If
                    If achPlan Then
                        Chart1.Series(3).Points.AddXY(DgtId.VacApt(Irgv).NomApt, Ref.Add(t))
                        Chart1.Series(3).Points.Item(I).Color = ColorPoints(Irgv)
                        Chart1.Series(3).Points(I).ToolTip = MhrEnString(.Debut(2)) + ControlChars.NewLine + .FinEnString24(2)
                        I = I + 1
                    End If
                End With
            Next Rg

            ' set chart area scale
            Chart1.ChartAreas(0).RecalculateAxesScale()

            If ClsVac.RangDerAct > -1 Then
                Chart1.Location = New System.Drawing.Point(BttnCalerVAD.Location.X - 4, BttnCalerVAD.Location.Y - CInt(8 * CoeffPersAff))
                Chart1.Size = New System.Drawing.Size((PanelHebdo.Location.X + PanelHebdo.Size.Width) - BttnCalerVAD.Location.X + 10,
                                                      CInt((LblCptAttribués.Location.Y + LblCptAttribués.Size.Height) - BttnCalerVAD.Location.Y + Math.Round(18 * CoeffPersAff)))
            End If
        Else
            Chart1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Only stores the flag; the layout changes when Dimensionner next runs and reads ExtensHOk.
    ''' </summary>
    Public Sub INIT_ExtensHOk(ByVal extensH As Boolean)
        ExtensHOk = extensH
    End Sub

    ''' <summary>
    ''' Sets the arrow images and the form size from ExtensHOk and ExtensVOk, then resizes
    ''' PanelDepend and redraws the chart. The height is Hau_Fiche when extended vertically, else 36
    ''' below Lbl_Compétences. It is Hau_NoVac when no rank is active, and 46 below BttnExtensH when
    ''' not planned. Without horizontal extension, PanelHebdo is hidden and the width is its X plus
    ''' BordDroit minus 7*CoeffPersAff. For example, 500 + 20 - 8.75 = 511.25, which CInt rounds to
    ''' 511.
    ''' </summary>
    Public Sub Dimensionner()
        If ExtensHOk Then
            ' The horizontal button shows image 2 when extended and 3 otherwise; the vertical
            ' button shows 5 when extended and 4 otherwise.
            BttnExtensH.BackgroundImage = LstFlèches.Images.Item(2)
        Else
            BttnExtensH.BackgroundImage = LstFlèches.Images.Item(3)
        End If

        If ExtensVOk Then
            BttnExtensV.BackgroundImage = LstFlèches.Images.Item(5)
        Else
            BttnExtensV.BackgroundImage = LstFlèches.Images.Item(4)
        End If

        ' The background tiles only when WhitBG is set and at least one direction is not extended;
        ' otherwise it stretches.
        If My.Settings.WhitBG And (Not ExtensHOk Or Not ExtensVOk) Then
            Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
        Else
            Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        End If

        If EstPlanif Then
            If ClsVac.RangDerAct > -1 Then 'Avec VAD
                If ExtensHOk Then
                    PanelHebdo.Visible = True
                    If ExtensVOk Then
                        Size = New System.Drawing.Size(Lar_Fiche, Hau_Fiche)
                    Else
                        Size = New System.Drawing.Size(Lar_Fiche, Lbl_Compétences.Location.Y + 36)
                    End If
                Else
                    'Affichage réduit sans PlanHebdo de cycle.
                    PanelHebdo.Visible = False
                    If ExtensVOk Then
                        Size = New System.Drawing.Size(CInt(PanelHebdo.Location.X + BordDroit - (7 * CoeffPersAff)), Hau_Fiche)
                    Else
                        Size = New System.Drawing.Size(CInt(PanelHebdo.Location.X + BordDroit - (7 * CoeffPersAff)), Lbl_Compétences.Location.Y + 36)
                    End If
                End If
            Else
                'Pas de VAD active prévue sur le cycle hebdomadaire du cycle
                If ExtensHOk Then
                    PanelHebdo.Visible = True
                    Size = New System.Drawing.Size(Lar_Fiche, Hau_NoVac)
                Else
                    PanelHebdo.Visible = False
                    Size = New System.Drawing.Size(CInt(PanelHebdo.Location.X + BordDroit - (7 * CoeffPersAff)), Hau_NoVac)
                End If
            End If
        Else
            'Non planifiée ==> Pas d'information d'activation de VAD et pas de rafraichissement de CHart
            If ExtensHOk Then
                PanelHebdo.Visible = True
                Size = New System.Drawing.Size(Lar_Fiche, BttnExtensH.Location.Y + BttnExtensH.Size.Height + 46)
            Else
                PanelHebdo.Visible = False
                Size = New System.Drawing.Size(CInt(PanelHebdo.Location.X + BordDroit - (7 * CoeffPersAff)), BttnExtensH.Location.Y + BttnExtensH.Size.Height + 46)
            End If

        End If

        ' PanelDepend is resized only in ModAll with GestionDepend set, and its height never
        ' changes here. When extended horizontally, its width is Lar_Fiche minus BordDroit minus
        ' PanelVisOtt's X. When reduced, it ends at BttnSupprDgt's right edge.
        If My.Settings.GestionDepend And ModAll Then
            If ExtensHOk Then
                PanelDepend.Size = New System.Drawing.Size(((Lar_Fiche - BordDroit) - PanelVisOtt.Location.X), PanelDepend.Size.Height)
            Else
                PanelDepend.Size = New System.Drawing.Size((BttnSupprDgt.Location.X + BttnSupprDgt.Size.Width) - PanelDepend.Location.X, PanelDepend.Size.Height)
            End If
        End If

        ' Redraws under the same condition the builders use to position the chart, so an unplanned
        ' form, or one with no active rank, keeps its chart as it was.
        If EstPlanif And ClsVac.RangDerAct > -1 Then Rafraichir_ChartHrs()
        LblMaxHeb.Focus()

    End Sub

End Class
