' Handles user edits to the task and extra-time combos of the current planning cell, and paints
' the form's panels, check boxes and labels from the active theme in QlsClr.ThèmEnCours. The
' current cell is always ClsAll.LLcPln(ColCellEC, LinCellEC). Each edit changes that entry, checks
' it with ClsAll.ComptColOk_m, and lets the user keep a failing value or roll it back. It then
' calls SaveBloc and, only if that succeeds, RefreshAll_LLcEnCours. The shared SaisieActive flag
' must be True for any handler to act, so code clears it around its own combo changes. The color
' methods pick theme colors from the entry's flags; Rafraichir_Thème repaints everything, and
' MAJ_Thème saves an edited theme and repaints only the area named by ControlNameSelected.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_LLa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigns the task picked in ComboVac to the current cell, or restores the previous text if
    ''' the change is refused or declined.
    ''' </summary>
    Private Sub ComboVac_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboVac.SelectedIndexChanged
        Dim IdVac As Integer
        Dim OkCompt As Boolean = False

        ' When SaisieActive is False, the change came from code, such as the text restores below,
        ' and is ignored.
        If SaisieActive = True Then
            ' A cell that fails NoDependFromExt is never edited here: the user is told it is
            ' linked and the combo shows the stored task again.
            If ClsAll.NoDependFromExt(ColCellEC, LinCellEC) = True Then
                ' Typed text that matches no list item is ignored and no reset is done.
                If ComboVac.Items.Contains(ComboVac.Text) = True Then

                    With ClsAll.LLcPln(ColCellEC, LinCellEC)
                        ' Each item's text starts with the prefix TextAmplitudeVac(index), and
                        ' that prefix is cut off before the lookup. For example, a 3-character
                        ' prefix on a 10-character item gives Substring(3, 7), the last seven
                        ' characters, which are passed to Index_LstVac.
                        IdVac = ClsVac.Index_LstVac(ComboVac.Text.Substring(TextAmplitudeVac(ComboVac.SelectedIndex).Length, ComboVac.Text.Length - TextAmplitudeVac(ComboVac.SelectedIndex).Length))

                        ' Only an available cell is checked against the rules. An unavailable cell
                        ' (DDispo False) accepts any task without checks.
                        If .DDispo = True Then
                            ' When EstOffBan is True, the rule message is shown and OkCompt stays
                            ' False, so the user is still asked whether to keep the task.
                            If ClsAll.EstOffBan(ColCellEC, LinCellEC, IdVac) = False Then
                                If ClsAll.ComptColOk_m(ColCellEC, LinCellEC, IdVac) = True Then
                                    OkCompt = True
                                End If
                            Else
                                MonDial_Ok("", "[ " & ClsVac.lstVac(IdVac).NomVac & " ] " & Ne_respecte_pas_les_règles_Txt, "", Ico_Finger)
                            End If
                        Else
                            OkCompt = True
                        End If

                        ' Any failed check can be overridden: a Yes answer keeps the new task
                        ' anyway.
                        If OkCompt = False Then
                            If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) = True Then
                                OkCompt = True
                            End If
                        End If

                        If OkCompt = True Then
                            ' This test uses the cell's previous IdTask, Forced and Externe
                            ' values, so it must run before they are overwritten below.
                            ' RestitAptAPrs is skipped when the old task was Id_TouVa.
                            If .IdTask <> ClsVac.Id_TouVa Then
                                If (.DDispo = True And .Forced = False) Or (.Forced = True And .Externe = False) Then
                                    ClsAll.RestitAptAPrs(.Coll, .LLin)
                                End If
                            End If

                            ' Forced and Externe both copy DDispo: on an available cell both
                            ' become True, on an unavailable one both become False.
                            .IdTask = IdVac
                            .Forced = .DDispo
                            .Externe = .DDispo

                            ' The views and other forms are refreshed only if the save reports
                            ' success; the entry keeps its new values even when it does not.
                            If SaveBloc() = True Then
                                RefreshAll_LLcEnCours()

                                ' FormDgt and FormPar are refreshed only when they are open, and
                                ' FormPar only when its ParEnCours is 25.
                                If .Externe = True Then
                                    If FormDgt IsNot Nothing Then
                                        FormDgt.Rafraichir_DeficEtSurplus(True)
                                    End If
                                    If FormPar IsNot Nothing Then
                                        If FormPar.ParEnCours = 25 Then
                                            FormPar.Rafraichir_GroupMaxMin(FormPar.LastIdComboBlq)
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' With SaisieActive off, writing the stored task's text back does not
                            ' run this handler again.
                            SaisieActive = False
                            ComboVac.Text = TextComboVac(.IdTask)
                            SaisieActive = True
                        End If
                    End With
                End If
            Else
                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                SaisieActive = False
                ComboVac.Text = TextComboVac(ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask)
                SaisieActive = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the cell's extra time ComptAnn, in minutes, when the hour combo changes; the
    ''' minutes come from CombAnnexeMn.
    ''' </summary>
    Private Sub CombExtraHr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombAnnexeHr.SelectedIndexChanged
        Dim Hrs As Integer
        Dim OkCompt As Boolean

        If SaisieActive = True Then
            If CombAnnexeHr.Items.Contains(CombAnnexeHr.Text) = True Then
                With ClsAll.LLcPln(ColCellEC, LinCellEC)
                    ' The value is only recomputed when the entry's Coll is above zero. The check
                    ' and save below run either way.
                    If .Coll > 0 Then
                        ' Items above index 13 are negative hours, subtracted with the minutes.
                        ' For example, index 15 gives Hrs = -2, and with 30 minutes ComptAnn =
                        ' -120 - 30 = -150.
                        If CombAnnexeHr.SelectedIndex > 13 Then
                            Hrs = 13 - CombAnnexeHr.SelectedIndex
                            .ComptAnn = (Hrs * 60) - CInt(CombAnnexeMn.Text)
                        ElseIf CombAnnexeHr.SelectedIndex < 13 Then
                            Hrs = 12 - CombAnnexeHr.SelectedIndex
                            .ComptAnn = (Hrs * 60) + CInt(CombAnnexeMn.Text)
                        Else
                            ' Index 13 is zero hours on the negative side, so the minutes are
                            ' subtracted (30 gives -30). Index 12 is zero hours on the positive
                            ' side and gives +30.
                            Hrs = 0
                            .ComptAnn = (Hrs * 60) - CInt(CombAnnexeMn.Text)
                        End If
                    End If
                    ' The column check uses the cell's current task with the new ComptAnn.
                    OkCompt = ClsAll.ComptColOk_m(ColCellEC, LinCellEC, .IdTask)
                    If OkCompt = False Then
                        If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) = True Then
                            OkCompt = True
                        End If
                    End If
                    ' On refusal both combos are reset with SaisieActive off, so neither handler
                    ' runs again, and ComptAnn is set to 0.
                    If OkCompt = False Then
                        SaisieActive = False
                        CombAnnexeHr.Text = CStr(CombAnnexeHr.Items(RangItem_CombAnnexeHr(0)))
                        CombAnnexeMn.Text = "0"
                        ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn = 0
                        SaisieActive = True
                    End If
                    ' SaveBloc runs after either outcome, so a rollback to 0 is saved as well.
                    If SaveBloc() = True Then
                        RefreshAll_LLcEnCours()
                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds ComptAnn when the minute combo changes, using the hour combo's text rather than its
    ''' index.
    ''' </summary>
    Private Sub CombExtraMn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombAnnexeMn.SelectedIndexChanged
        Dim Hrs As String
        Dim Mns As String
        Dim OkCompt As Boolean

        If SaisieActive = True Then
            If CombAnnexeMn.Items.Contains(CombAnnexeMn.Text) = True Then

                ' Spaces are removed from both texts before CInt parses them.
                Hrs = CombAnnexeHr.Text
                Hrs = Hrs.Replace(" ", "")
                Mns = CombAnnexeMn.Text
                Mns = Mns.Replace(" ", "")

                With ClsAll.LLcPln(ColCellEC, LinCellEC)
                    ' This handler tests ColCellEC > 0, while the hour handler tests the entry's
                    ' Coll.
                    If ColCellEC > 0 Then
                        ' From index 13 up, the minutes are subtracted. Hour text "-2" with
                        ' minutes "30" gives -120 - 30 = -150, the same value the hour handler
                        ' gives for index 15.
                        If CombAnnexeHr.SelectedIndex < 13 Then
                            .ComptAnn = (CInt(Hrs) * 60) + CInt(Mns)
                        Else
                            .ComptAnn = (CInt(Hrs) * 60) - CInt(Mns)
                        End If
                    End If

                    OkCompt = ClsAll.ComptColOk_m(ColCellEC, LinCellEC, .IdTask)
                    If OkCompt = False Then
                        If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) = True Then
                            OkCompt = True
                        End If
                    End If
                    ' The rollback is the same as in the hour handler: both combos reset with
                    ' SaisieActive off and ComptAnn set to 0, and the save below still runs.
                    If OkCompt = False Then
                        SaisieActive = False
                        CombAnnexeHr.Text = CStr(CombAnnexeHr.Items(RangItem_CombAnnexeHr(0)))
                        CombAnnexeMn.Text = "0"
                        ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn = 0
                        SaisieActive = True
                    End If

                    If SaveBloc() = True Then
                        RefreshAll_LLcEnCours()
                    End If
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Highlights the daily-limit label whenever the cell's LLcMaxMns differs from
    ''' MaxMnsParJourForm, in either direction.
    ''' </summary>
    Private Sub Colorer_LblMaxJour()

        If ClsAll.LLcPln(ColCellEC, LinCellEC).LLcMaxMns < MaxMnsParJourForm Or ClsAll.LLcPln(ColCellEC, LinCellEC).LLcMaxMns > MaxMnsParJourForm Then
            LblDuréeLimite.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            LblDuréeLimite.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced

        Else
            ' When the values are equal, the label copies PanelJour, so PanelJour must already be
            ' colored; Colorer_PanelJour calls this method last for that reason.
            LblDuréeLimite.BackColor = PanelJour.BackColor
            LblDuréeLimite.ForeColor = PanelJour.ForeColor
        End If

    End Sub

    ''' <summary>
    ''' Sets PanelJour from the theme label colors, and every label inside copies the panel.
    ''' </summary>
    Public Sub Colorer_PanelJour()

        PanelJour.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
        PanelJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
        LblPlage.BackColor = PanelJour.BackColor
        LblPlage.ForeColor = PanelJour.ForeColor
        Lblà.BackColor = PanelJour.BackColor
        Lblà.ForeColor = PanelJour.ForeColor
        LblDebPla.BackColor = PanelJour.BackColor
        LblDebPla.ForeColor = PanelJour.ForeColor
        LblFinPla.BackColor = PanelJour.BackColor
        LblFinPla.ForeColor = PanelJour.ForeColor
        LblTitrDurée.BackColor = PanelJour.BackColor
        LblTitrDurée.ForeColor = PanelJour.ForeColor
        LblCptDurée.BackColor = PanelJour.BackColor
        LblCptDurée.ForeColor = PanelJour.ForeColor
        LblJourHr.BackColor = PanelJour.BackColor
        LblJourHr.ForeColor = PanelJour.ForeColor
        LblExtraHr.BackColor = PanelJour.BackColor
        LblExtraHr.ForeColor = PanelJour.ForeColor

        ' These calls come after the panel colors because the limit label copies PanelJour when it
        ' is not highlighted.
        Colorer_LblMaxJour()
        Colorer_LblAnn()

    End Sub

    ''' <summary>
    ''' Colors the weekly panel and its labels. The maximum label is always highlighted.
    ''' </summary>
    Public Sub Colorer_PanelHebdo()

        PanelHebdo.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
        PanelHebdo.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
        ValMaxHeb.BackColor = PanelHebdo.BackColor
        ValMaxHeb.ForeColor = PanelHebdo.ForeColor
        ValMinHeb.BackColor = PanelHebdo.BackColor
        ValMinHeb.ForeColor = PanelHebdo.ForeColor
        LblTitrHebdo.BackColor = PanelHebdo.BackColor
        LblTitrHebdo.ForeColor = PanelHebdo.ForeColor
        LblCptHebdo.BackColor = PanelHebdo.BackColor
        LblCptHebdo.ForeColor = PanelHebdo.ForeColor
        LblMaxHeb.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
        LblMaxHeb.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb

        ' The minimum label is highlighted only when the OptaMinARéal setting is on; otherwise it
        ' blends with the panel.
        If My_Settings_OptaMinARéal = True Then
            LblMinHeb.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
            LblMinHeb.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb

        Else
            LblMinHeb.BackColor = PanelHebdo.BackColor
            LblMinHeb.ForeColor = PanelHebdo.ForeColor
        End If

    End Sub

    Public Sub Colorer_PanelCons()

        PanelCons.BackColor = QlsClr.ThèmEnCours.BCoulFormLLaPanelCons
        PanelCons.ForeColor = QlsClr.ThèmEnCours.FCoulFormLLaPanelCons
        LblTitrCons.BackColor = PanelCons.BackColor
        LblTitrCons.ForeColor = PanelCons.ForeColor
        LblCptCons.BackColor = PanelCons.BackColor
        LblCptCons.ForeColor = PanelCons.ForeColor

    End Sub

    ''' <summary>
    ''' Shows whether the cell respects the rules: the LLibre colors when CRespect is True, the
    ''' Forced colors otherwise. CheckPolyvac follows the panel.
    ''' </summary>
    Public Sub Colorer_PanelResp()

        If ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect = True Then
            PanelResp.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
            PanelResp.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre

        Else
            PanelResp.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            PanelResp.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
        End If
        CheckPolyvac.BackColor = PanelResp.BackColor
        CheckPolyvac.ForeColor = PanelResp.ForeColor

    End Sub

    ''' <summary>
    ''' Colors ComboVac by availability: the Indispo colors when DDispo is False, the Externe colors
    ''' otherwise.
    ''' </summary>
    Private Sub Colorer_ComboVac()

        With ComboVac

            If ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo = False Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
            End If
        End With

    End Sub

    ''' <summary>
    ''' Sets CheckDDispo's caption and colors from DDispo.
    ''' </summary>
    Public Sub Rafraichir_CheckDDispo()

        With CheckDDispo
            If ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo = True Then
                .Text = FormLLa_CheckDDispo_v1_Txt
                ' With the WhitBG setting on, the available state is drawn transparent with black
                ' text so the background image shows through.
                If My.Settings.WhitBG = True Then
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End If
            Else
                .Text = FormLLa_CheckDDispo_v2_Txt
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                ' An unavailable cell also recolors ComboVac, which overrides any colors set on it
                ' earlier in the same pass.
                ComboVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                ComboVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            End If
        End With

    End Sub

    ''' <summary>
    ''' Same pattern as Rafraichir_CheckDDispo for the Forced flag: a plain caption when it is
    ''' False, the Forced colors when it is True.
    ''' </summary>
    Public Sub Rafraichir_CheckForced()

        With CheckForced
            If ClsAll.LLcPln(ColCellEC, LinCellEC).Forced = False Then
                .Text = FormLLa_CheckForced_v1_Txt
                If My.Settings.WhitBG = True Then
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End If

            Else
                .Text = FormLLa_CheckForced_v2_Txt
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
            End If
        End With

    End Sub

    Public Sub Rafraichir_CheckLibre()

        ' CheckBloqued is shown only when DgtLib is True for the cell's row, and its caption and
        ' colors are set only in that case.
        CheckBloqued.Visible = ClsAll.DgtLib(LinCellEC)
        If ClsAll.DgtLib(LinCellEC) = True Then

            With CheckBloqued
                If ClsAll.LLcPln(ColCellEC, LinCellEC).LLibre = True Then
                    .Text = FormLLa_CheckBloqued_v1_Txt
                    If My.Settings.WhitBG = True Then
                        .BackColor = Color.Transparent
                        .ForeColor = Color.Black
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                    End If

                Else
                    .Text = FormLLa_CheckBloqued_v2_Txt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                End If
            End With

        End If

    End Sub

    ''' <summary>
    ''' Colors CheckExterne from the Externe flag without changing its text. An external cell also
    ''' paints ComboVac with the Externe colors.
    ''' </summary>
    Public Sub Colorer_CheckExterne()

        With CheckExterne
            If ClsAll.LLcPln(ColCellEC, LinCellEC).Externe = False Then
                If My.Settings.WhitBG = True Then
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                ComboVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                ComboVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
            End If
        End With

    End Sub

    ''' <summary>
    ''' Colors the assignment button, and through it PanelPrest and LblPrest, by whether the current
    ''' column is primary (EstGnt_Primaire) or secondary.
    ''' </summary>
    Public Sub Colorer_PanelPrest()

        If ClsAll.EstGnt_Primaire(ColCellEC) = True Then
            BttnAPourv.BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
            BttnAPourv.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
        Else
            BttnAPourv.BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
            BttnAPourv.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
        End If
        PanelPrest.BackColor = BttnAPourv.BackColor
        PanelPrest.ForeColor = BttnAPourv.ForeColor
        LblPrest.BackColor = BttnAPourv.BackColor
        LblPrest.ForeColor = BttnAPourv.ForeColor

    End Sub

    ''' <summary>
    ''' Paints the form itself: the WhitBG setting chooses between a stretched background image,
    ''' indexed by the NoBGa setting, with black labels, and flat theme colors.
    ''' </summary>
    Public Sub Colorer_Me()

        If My.Settings.WhitBG = True Then
            Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = ImageLayout.Stretch
            LblDgt.ForeColor = Color.Black
            LblChoix.ForeColor = Color.Black
            LbLFiltraV.ForeColor = Color.Black
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormAll
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            LblDgt.ForeColor = Me.ForeColor
            LblChoix.ForeColor = Me.ForeColor
            LbLFiltraV.ForeColor = Me.ForeColor
        End If
        ' The three labels stay transparent in both modes so the image or form color shows behind
        ' them.
        LblDgt.BackColor = Color.Transparent
        LblChoix.BackColor = Color.Transparent
        LbLFiltraV.BackColor = Color.Transparent

        Colorer_PanelResp()

    End Sub

    ''' <summary>
    ''' Repaints every area of the form from the current theme, for use after the theme changes.
    ''' </summary>
    Public Sub Rafraichir_Thème()

        Colorer_Me()

        Colorer_PanelJour()

        Colorer_PanelHebdo()

        Colorer_PanelCons()

        Colorer_PanelPrest()

        Rafraichir_BttnsApt()

        ' SaisieActive stays off while the check boxes are restyled, so any guarded handler they
        ' trigger does nothing.
        SaisieActive = False

        ' Hidden check boxes are skipped; each one is repainted the next time its own refresh
        ' method runs.
        If CheckDDispo.Visible = True Then
            Rafraichir_CheckDDispo()
        End If

        If CheckForced.Visible = True Then
            Rafraichir_CheckForced()
        End If

        If CheckExterne.Visible = True Then
            Colorer_CheckExterne()
        End If

        If CheckBloqued.Visible = True Then
            Rafraichir_CheckLibre()
        End If

        Colorer_LblAnn()

        ' FormSta is recolored too when it is open.
        If FormSta IsNot Nothing Then
            FormSta.Colorer_Me()
        End If

        ' The flag is set back on before the final repaint so user edits are handled again.
        SaisieActive = True

        Refresh()

    End Sub

    ''' <summary>
    ''' Recolors the check boxes and buttons that depend on the cell's flags.
    ''' </summary>
    Public Sub ColorAll_CheckAndBttn()

        ' Order matters for ComboVac: Colorer_CheckExterne paints it with the Externe colors
        ' first, then Rafraichir_CheckDDispo paints the Indispo colors over them when the cell is
        ' unavailable.
        Colorer_CheckExterne()

        Rafraichir_CheckDDispo()

        Rafraichir_CheckForced()

        Rafraichir_CheckLibre()

        Colorer_PanelResp()

        Colorer_BttnVac()

        Colorer_BttnsApt()

        Colorer_LblMaxJour()


    End Sub

    ''' <summary>
    ''' Saves the edited theme MonThème and repaints only what the edited element affects.
    ''' </summary>
    Private Sub MAJ_Thème()

        ' The theme replaces the list entry at the current Id_Thème before Enreg_EltClr saves it,
        ' so any recolor below reads the new colors.
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)

        ' ControlNameSelected names the theme element being edited, and each case repaints only
        ' what depends on it.
        Select Case ControlNameSelected
            ' The general form colors apply to this form, to FormAll's buttons and labels, and to
            ' ANT, ATT and IMP when they are open.
            Case = "FormAll"
                Colorer_Me()

                FormAll.Colorer_Me()

                FormAll.ColorAll_BttnLLc()

                FormAll.ColorAll_LblLLc()

                If FormANT IsNot Nothing Then
                    FormANT.Colorer_Me()
                End If
                If FormATT IsNot Nothing Then
                    FormATT.Colorer_Me()
                End If
                If FormIMP IsNot Nothing Then
                    FormIMP.Colorer_Me()
                End If


            Case = "PrsPrime", "PrsSecon"
                Colorer_PanelPrest()

                ' The primary and secondary colors reach every person button, from column 0 to
                ' ColMaxAll.
                FormAll.ColorAll_BttnPrs(0, ColMaxAll)

            ' These elements all affect the status colors of cells, so the cell buttons, vacancy
            ' buttons and this form's check boxes are repainted.
            Case = "Polyvac", "Externe", "LLibre", "Forced", "Indispo", "Bloqued", "ZoneSol", "ZoneSel", "Filtred", "Pass"

                If FormAll IsNot Nothing Then
                    FormAll.ColorAll_BttnLLc()
                    If ControlNameSelected = "ZoneSol" Then
                        FormAll.Colorer_BttnZoneSol_Only()
                    End If
                End If

                Colorer_BttnVac()

                ColorAll_CheckAndBttn()

                ' ZoneSel also repaints the person buttons only from PremKoall to DernKoall, plus
                ' the zone-gap buttons on FormANT.
                If ControlNameSelected = "ZoneSel" Then
                    If FormAll IsNot Nothing Then
                        FormAll.ColorAll_BttnPrs(PremKoall, DernKoall)
                    End If
                    If FormANT IsNot Nothing Then
                        FormANT.ColorAll_Bttn_EcarDeZon()
                    End If
                End If

                ' Externe and Indispo each also repaint the matching buttons on FormANT and labels
                ' on FormDgt when those forms are open.
                If ControlNameSelected = "Externe" Then
                    If FormANT IsNot Nothing Then
                        FormANT.Colorer_Bttn_AffichExt()
                    End If
                    If FormDgt IsNot Nothing Then
                        FormDgt.Colorer_LblVAttribExt()
                    End If
                End If

                If ControlNameSelected = "Indispo" Then
                    If FormANT IsNot Nothing Then
                        FormANT.Colorer_Bttn_AfficheCP()
                    End If
                    If FormDgt IsNot Nothing Then
                        FormDgt.Colorer_LblVAttribInd()
                    End If
                End If

            Case = "PanelJour"
                Colorer_PanelJour()

                Colorer_LblAnn()

                If FormAll IsNot Nothing Then
                    FormAll.ColorAll_LblLLc()
                End If

            ' The positive and negative extra-time colors appear on FormAll's cell labels and on
            ' this form's extra-time label.
            Case = "AnnexPos", "AnnexNeg"
                FormAll.ColorAll_LblLLc()

                Colorer_LblAnn()

            ' The weekend and weekly-panel colors appear on this form, on FormAll's labels and
            ' buttons, and on FormDgt when it is open.
            Case = "WE", "PanelHebdo"
                Colorer_BttnVac()

                Colorer_PanelHebdo()

                FormAll.Colorer_AllLblOTT()

                FormAll.ColorAll_BttnLLc()

                If FormDgt IsNot Nothing Then
                    FormDgt.Colorer_PanelHebdo()
                End If

            Case = "PanelCons"
                Colorer_PanelCons()
        End Select

        ' The selection is cleared, so a repeated call with no new selection matches no case and
        ' repaints nothing but the final Refresh.
        ControlNameSelected = ""

        Refresh()

    End Sub


End Class
