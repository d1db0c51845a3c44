' Displays and edits the single planning cell at ColCellEC, LinCellEC in ClsAll.LLcPln, and writes
' edits back to its block. Rafraichir loads the cell into the combos and check boxes with
' SaisieActive cleared, colours BttnVac, then calls Dimensionner to choose the visible controls
' and lock the window size. Each edit handler returns early while SaisieActive is False, refuses
' columns inside the solution in progress, changes the cell, and calls SaveBloc to copy it into
' ClsBlp.TabBlc. After a successful save, RefreshAll_LLcEnCours or RefreshAll_ColEnCours redraws
' this form, FormAll and, when open, FormPar.
Option Explicit On
Partial Public Class Form_LLa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Colours BttnVac when the ColorBttn setting is on and the column is outside
    ''' PremKoall..DernKoall. A cell holding a real task takes the colour of that task's rank. An
    ''' Id_TouVa cell takes a background chosen from its day and column position.
    ''' </summary>
    Private Sub Colorer_BttnColoré(iCol As Integer, iLin As Integer)
        With BttnVac
            If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                ' The weekend test comes first, so Saturday and Sunday keep the OTT colour even
                ' inside the ClsBlp range or the partial-cycle range.
                If ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                Else
                    ' Columns outside PreColOtt..DerColOtt fall through to the plain form colour.
                    If iCol >= ClsBlp.PreColOtt And iCol <= ClsBlp.DerColOtt Then
                        If ClsAll.CyclePartiel = True And iCol >= ClsAll.PreColRet And iCol <= ClsAll.DerColRet Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                        Else
                            ' With ColAuj = 10, column 10 gets the LLibre colour and column 9 gets
                            ' the Pass colour.
                            If iCol >= ClsBlp.ColAuj Then
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                            Else
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnPass
                            End If
                        End If
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                    End If
                End If
                ' Text colour equals the background, so the Id_TouVa name does not show on the
                ' button.
                .ForeColor = .BackColor
            Else
                ' ColorPoints is indexed by the task's rank, not by its IdTask.
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Variant of Colorer_BttnColoré for columns inside PremKoall..DernKoall. Id_TouVa cells take
    ''' the selection-zone colour when ZoneSelect_Only is True, otherwise the solution-zone colour.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(iCol As Integer, iLin As Integer)
        With BttnVac
            If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                If ClsAll.ZoneSelect_Only() = True Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                End If
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Background priority: a filter (FiltraV &gt; 0) wins first, then an unavailable cell, then a
    ''' free cell (forced, external, or zone/default colours), and any other cell shows as blocked.
    ''' The text and border colours are set after this choice and can override it.
    ''' </summary>
    Public Sub Colorer_BttnVac()
        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            If .FiltraV > 0 Then
                If .LLibre = True Then
                    BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                    BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                Else
                    BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                    BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                End If
            ElseIf .DDispo = False Then
                BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            ElseIf .LLibre = True Then
                If .Forced = True Then
                    If .Externe = True Then
                        BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                        BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                    Else
                        BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                        BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                    End If
                Else
                    ' Free, unforced cells in PremKoall..DernKoall get zone colours. The ColorBttn
                    ' setting decides whether real tasks keep their own rank colour.
                    If ColCellEC >= PremKoall And ColCellEC <= DernKoall Then
                        If My.Settings.ColorBttn = True Then
                            Colorer_BttnSelectColoré(ColCellEC, LinCellEC)
                        Else
                            If ClsAll.ZoneSelect_Only() = True Then
                                BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                                BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                            Else
                                BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                                BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSol
                            End If
                        End If
                    Else
                        If My.Settings.ColorBttn = True Then
                            Colorer_BttnColoré(ColCellEC, LinCellEC)
                        Else
                            Colorer_BttnParDef(ColCellEC, LinCellEC)
                        End If
                    End If
                End If
            Else
                BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
            End If

            ' Runs after every branch above, so an Id_TouVa cell always hides its text, whatever
            ' themed fore colour was chosen.
            If .IdTask = ClsVac.Id_TouVa Then BttnVac.ForeColor = BttnVac.BackColor    ' écrit en blanc
            ' Border priority: CRespect False first, then the attribution, count and rule defects
            ' in that order, then a filter. Otherwise the border blends into the background. A
            ' cell with both DéfautAttrib and DéfautReg gets the Attri border.
            If .CRespect = False Then
                BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            Else
                If .DéfautAttrib = True Then
                    BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
                ElseIf .DéfautCompt = True Then
                    BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
                ElseIf .DéfautReg = True Then
                    BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
                Else
                    If .FiltraV > 0 Then
                        BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                    Else
                        BttnVac.FlatAppearance.BorderColor = BttnVac.BackColor
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sets control visibility from the CellAFull setting and the current cell's state. It then
    ''' computes the form height H as the tallest relevant column of controls. Size, MaximumSize and
    ''' MinimumSize all get the same value, so the user cannot resize the window.
    ''' </summary>
    Public Sub Dimensionner()
        PanelJour.Visible = My.Settings.CellAFull
        PanelHebdo.Visible = My.Settings.CellAFull
        PanelPrest.Visible = My.Settings.CellAFull
        PanelCons.Visible = My.Settings.CellAFull
        PanelResp.Visible = My.Settings.CellAFull
        Rafraichir_Titre()
        Rafraichir_LblDgt()

        Dim H As Integer
        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            CheckForced.Visible = .DDispo And Not .Externe And My.Settings.CellAFull
            ' In VB And binds tighter than Or, so this reads (DDispo And LLibre And Not Forced) Or
            ' (Externe And CellAFull). When CellAFull is False, the compact branch further down
            ' hides CheckExterne anyway.
            CheckExterne.Visible = .DDispo And .LLibre And Not .Forced Or .Externe And My.Settings.CellAFull

            CheckDDispo.Visible = Not .Forced And My.Settings.CellAFull
            CheckBloqued.Visible = Not .Forced And .DDispo And My.Settings.CellAFull

            If My.Settings.CellAFull = True Then
                ' ComboVac replaces BttnVac for an unavailable cell or a forced external cell.
                ' Rafraichir sizes and positions it for those two cases.
                If .DDispo = False Or (.Forced = True And .Externe = True) Then
                    BttnVac.Visible = False
                    ComboVac.Visible = True
                Else
                    BttnVac.Visible = True
                    ComboVac.Visible = False
                End If
            Else
                BttnVac.Visible = False
                ComboVac.Visible = False
            End If

            Dim iGnt As Integer = ClsAll.IdGnt_Col(ColCellEC)
            ' An index past the end of lstGnt is clamped to the last entry before NbrDeReq is
            ' read.
            If iGnt >= ClsGnt.lstGnt.Count Then
                iGnt = ClsGnt.lstGnt.Count - 1
            End If
            ' Bottom of the requirement labels: BttnAPourv's bottom, plus 34 px, plus one row of
            ' label height + 4 per requirement. With BttnAPourv at Y=100, height 20, labels 16 px
            ' high and NbrDeReq = 3: 100+20+34+3*20 = 214.
            Hmrg_Bord_Lbl = BttnAPourv.Location().Y + BttnAPourv.Size.Height + 34 + (ClsGnt.lstGnt(iGnt).NbrDeReq * (LblPrs(0).Size.Height + 4))
            ' Bottom of the aptitude buttons: one row of button height + 2 per MaxBttnApt, below
            ' LblChoix plus 36 px.
            Hmrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 36 + (MaxBttnApt * (BttnApt(0).Size.Height + 2))

            ' BttnExtensV is stacked on BttnExtensH. Only one of them is shown, depending on
            ' ExtensVOk.
            BttnExtensV.Location = New Point(BttnExtensH.Location.X, BttnExtensH.Location.Y)
            If My.Settings.CellAFull = True Then
                ' Full mode takes the largest of the panel bottom (+28), the button column and the
                ' label column.
                H = PanelResp.Location().Y + PanelResp.Size.Height + 28
                If Hmrg_Bord_Bttn > Hmrg_Bord_Lbl Then
                    If Hmrg_Bord_Bttn > H Then H = Hmrg_Bord_Bttn
                Else
                    If Hmrg_Bord_Lbl > H Then H = Hmrg_Bord_Lbl
                End If
            Else
                CheckBloqued.Visible = False
                CheckDDispo.Visible = False
                CheckForced.Visible = False
                CheckExterne.Visible = False
                BttnVac.Visible = False
                ComboVac.Visible = False
                ' Compact mode: when expanded it uses the taller of the two columns; when
                ' collapsed it shrinks to just below the extend button.
                If ExtensVOk = True Then
                    BttnExtensV.ImageIndex = 1
                    If Hmrg_Bord_Bttn > Hmrg_Bord_Lbl Then
                        H = Hmrg_Bord_Bttn
                    Else
                        H = Hmrg_Bord_Lbl
                    End If
                Else
                    BttnExtensV.ImageIndex = 0
                    H = BttnExtensV.Location.Y + BttnExtensV.Size.Height + 28
                End If
            End If
            BttnExtensH.Visible = Not ExtensVOk
            BttnExtensV.Visible = ExtensVOk

            BttnAPourv.Visible = ExtensVOk Or My.Settings.CellAFull
        End With

        ' Adds 10 px to the width and 16 px to the height for the window frame around the computed
        ' content size.
        Size = New Size(LLa_Width + 10, H + 16)
        MaximumSize = New Size(LLa_Width + 10, H + 16)
        MinimumSize = New Size(LLa_Width + 10, H + 16)
    End Sub
    ''' <summary>
    ''' Shows the agent of the current row as first name, ComboSpace and name. It trims the name one
    ''' character per pass, adding " ...", while the label reaches BttnExtensH's left edge minus 4
    ''' px. Each pass keeps one character fewer of the original name, because the cut always falls
    ''' inside the name part. The loop stops at the latest when iLng reaches 0.
    ''' </summary>
    Private Sub Rafraichir_LblDgt()
        With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(LinCellEC))
            LblDgt.Text = .PrenomDgt + ComboSpace + .NomDgt
            Dim iLng As Integer = LblDgt.Text.Length
            With LblDgt
                While .Size.Width >= (BttnExtensH.Location.X - 4) And iLng > 0
                    iLng -= 1
                    .Text = LblDgt.Text.Substring(0, iLng) + " ..."
                End While
            End With
        End With

    End Sub
    ''' <summary>
    ''' In cycle mode the title shows the day number within the cycle. Day 1 uses the v1 text, the
    ''' last day (SemParCyc * 7) uses v2, and others use v3. In monthly mode it shows the full date.
    ''' Compact mode drops FormLLa_MainTit_Txt and uses the abbreviated date format.
    ''' </summary>
    Private Sub Rafraichir_Titre()
        Dim NoJr As Integer
        With ClsAll
            If CycleMensuel = False Then
                NoJr = .JourDuCycle(ColCellEC)
                If My.Settings.CellAFull = True Then
                    If NoJr = 1 Then
                        Me.Text = FormLLa_MainTit_Txt + "  :" + FormLLa_MainTit_v1_Txt
                    ElseIf NoJr = (SemParCyc * 7) Then
                        Me.Text = FormLLa_MainTit_Txt + "  :  " + NoJr.ToString + FormLLa_MainTit_v2_Txt
                    Else
                        Me.Text = FormLLa_MainTit_Txt + "  :  " + NoJr.ToString + FormLLa_MainTit_v3_Txt
                    End If
                Else
                    If NoJr = 1 Then
                        Me.Text = FormLLa_MainTit_v1_Txt
                    ElseIf NoJr = (SemParCyc * 7) Then
                        Me.Text = ComboSpace + NoJr.ToString + FormLLa_MainTit_v2_Txt
                    Else
                        Me.Text = ComboSpace + NoJr.ToString + FormLLa_MainTit_v3_Txt
                    End If
                End If
            Else
                If My.Settings.CellAFull = True Then
                    Me.Text = FormLLa_MainTit_Txt + " :  " + .JrsPln(ColCellEC).ToString("dddd dd MMMM yyyy")
                Else
                    Me.Text = ComboSpace + .JrsPln(ColCellEC).ToString("ddd dd MMM yyyy")
                End If
            End If

            ' Converts DayOfWeek (Sunday = 0) to a Monday-first index: Monday gives 0 and Sunday
            ' gives 6. The column's Gnt name is appended only when its index differs from this
            ' weekday index.
            NoJr = .JrsPln(ColCellEC).DayOfWeek
            If NoJr = 0 Then                        ' si NoJr=0<-> "Dimanche"
                NoJr = 6
            Else
                NoJr -= 1
            End If

            If .IdGnt_Col(ColCellEC) > -1 And .IdGnt_Col(ColCellEC) < ClsGnt.lstGnt.Count Then     ' Pas si hors-bornes
                If NoJr <> .IdGnt_Col(ColCellEC) Then
                    Me.Text += "  ➔  [ " + ClsGnt.lstGnt(.IdGnt_Col(ColCellEC)).NomGnt + " ]"
                End If
            End If

        End With
    End Sub
    ''' <summary>
    ''' Nothing is refreshed while LiDAllMax is zero or negative.
    ''' </summary>
    Public Sub Rafraichir()
        If LiDAllMax <= 0 Then
            Return
        End If
        ' Cleared so the CheckedChanged and SelectedIndexChanged handlers return early while the
        ' controls are loaded from the cell.
        SaisieActive = False
        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            Colorer_LblMaxJour()
            ' LLcMaxMns is split with integer division: 135 minutes gives 2 in the hour combo and
            ' 15 in the minute combo.
            ComboJourHr.Text = ComboSpace + CStr(.LLcMaxMns \ 60)
            ComboJourMn.Text = .LLcMaxMns Mod 60

            Rafraichir_MaxMinHeb()
            Rafraichir_HourPanels()

            Rafraichir_LblPrs()
            Rafraichir_BttnsApt()

            ' Cleared again just before the check boxes are set, because their CheckedChanged
            ' handlers test it.
            SaisieActive = False
            CheckBloqued.Checked = Not .LLibre
            CheckForced.Checked = .Forced
            CheckExterne.Checked = .Externe
            CheckDDispo.Checked = .DDispo

            CheckPolyvac.Checked = Not .CRespect

            ' Every edit control is disabled while ClsAll.TachEnCours is True. The four state
            ' boxes also need DgtLib to be True for the row.
            CombAnnexeHr.Enabled = .DDispo And Not ClsAll.TachEnCours
            CombAnnexeMn.Enabled = .DDispo And Not ClsAll.TachEnCours
            CheckPolyvac.Enabled = .DDispo And .LLibre And Not .Forced And Not ClsAll.TachEnCours

            CheckBloqued.Enabled = ClsAll.DgtLib(LinCellEC) And Not ClsAll.TachEnCours
            CheckExterne.Enabled = ClsAll.DgtLib(LinCellEC) And Not ClsAll.TachEnCours
            CheckDDispo.Enabled = ClsAll.DgtLib(LinCellEC) And Not ClsAll.TachEnCours
            CheckForced.Enabled = ClsAll.DgtLib(LinCellEC) And Not ClsAll.TachEnCours

            ' If both the unavailable case and the forced external case apply, the second
            ' placement wins because it runs last.
            If .DDispo = False Then
                ComboVac.Location = New Point(CheckExterne.Location.X, CheckExterne.Location.Y)
                ComboVac.Size = New Size(PanelPrest.Size.Width, BttnVac.Size.Height)
            End If
            If .Forced = True And .Externe = True Then
                ComboVac.Location = New Point(CheckDDispo.Location.X, CheckDDispo.Location.Y)
                ComboVac.Size = New Size(PanelJour.Size.Width, BttnVac.Size.Height)
            End If

            ' On n'a pas le comboVac dans le cas où une Tâche "Ext" est saisie
            If .DDispo = False Or (.Forced = True And .Externe = True) Then
                ComboVac.Text = TextComboVac(.IdTask)
            Else
                BttnVac.Text = ClsVac.lstVac(.IdTask).NomVac
                Colorer_BttnVac()
            End If

        End With
        If BullAide IsNot Nothing Then BullAide_Sub()
        Afficher_GroupAnn()
        Rafraichir_GntEnCours()
        ' Dimensionner must run before the visibility tests below, since it decides which check
        ' boxes are visible.
        Dimensionner()

        If CheckDDispo.Visible Then Rafraichir_CheckDDispo()
        If CheckForced.Visible Then Rafraichir_CheckForced()
        If CheckExterne.Visible Then Colorer_CheckExterne()
        If CheckBloqued.Visible Then Rafraichir_CheckLibre()

        Colorer_PanelPrest()
        If PanelResp.Visible Then Colorer_PanelResp()
        LblDgt.Focus()
    End Sub

    ''' <summary>
    ''' Writes the ComboGnt index into RanGnt for every block cell referenced by rows 0 to 20 of the
    ''' current column. It then saves the current cell's block. It does nothing during a solution
    ''' run or on a tempo plan.
    ''' </summary>
    Private Sub SaveBloc_RanGnt()
        If ClsAll.SolutEnCours = True Or ClsAll.PlanTempo = True Then Return
        Dim B As Integer
        Dim LLa As Integer

        For LLa = 0 To 20
            With ClsAll.LLcPln(ColCellEC, LLa).RefCll
                B = .IdBlc
                ' Rows whose RefCll has a negative block, column or row index have no block cell
                ' and are skipped.
                If B >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                    ClsBlp.TabBlc(B).TabCll(.IdCol, .IdLin).RanGnt = ComboGnt.SelectedIndex
                End If
            End With
        Next
        ' Enreg_Bloc runs once, only for the current row's block. Nothing is saved when that row
        ' has no block.
        If ClsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc < 0 Then Return
        ClsBlp.Enreg_Bloc(ClsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
    End Sub
    Private Sub ComboGnt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGnt.SelectedIndexChanged
        ' Ignores programmatic changes, and also text typed into the combo that is not one of its
        ' items.
        If SaisieActive = False Then Return
        If ComboGnt.Items.Contains(ComboGnt.Text) = False Then Return
        With ClsAll
            ' Changes the column's Gnt and rebuilds its PrsPln through ACTU_PrsPln before saving,
            ' so the column-wide refresh shows the new requirements.
            .IdGnt_Col(ColCellEC) = ComboGnt.SelectedIndex
            .ACTU_PrsPln(ColCellEC)
        End With
        SaveBloc_RanGnt()                   '  enreg' éventu du Bloc-appart

        RefreshAll_ColEnCours()
    End Sub
    ''' <summary>
    ''' Decides whether the aptitude on BttnApt(No) may replace the current cell's task, keeping the
    ''' column pool ClsAll.PrsPln in step. It returns True when the caller should write the new
    ''' IdTask.
    ''' </summary>
    Private Function MAJ_CllEnCours(No As Integer) As Boolean
        Dim CodeVacTot As Integer
        Dim NoTask As Integer       ' l'idTask dans la Structure Planning
        Dim Maint As Boolean = False

        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            CodeVacTot = ClsVac.Index_LstVac(BttnApt(No).Text)
            NoTask = .IdTask

            ' Choosing Id_TouVa, or any choice on an unavailable cell, always succeeds. A held
            ' task goes back to the pool unless the cell is forced. A forced non-external cell has
            ' its aptitudes restored, and the forced and external flags are cleared.
            If CodeVacTot = ClsVac.Id_TouVa Or .DDispo = False Then   ' "Tâche"="Travaille" ou "Pas de travail"
                If .DDispo = True And .Forced = False Then
                    ClsAll.PrsPln(ColCellEC).Add(.IdTask)
                End If
                If .Forced = True Then
                    If .Externe = False Then
                        ClsAll.RestitAptAPrs(ColCellEC, LinCellEC)
                    End If
                    .Forced = False
                    .Externe = False
                End If
                Return True

            ElseIf CodeVacTot <> NoTask Then
                If ClsAll.EstOffBan(.Coll, .LLin, CodeVacTot) = False Then
                    If ClsAll.ComptColOk_m(.Coll, .LLin, CodeVacTot) = True Then
                        Maint = True
                    End If
                Else
                    MonDial_Ok("", "[ " + BttnApt(No).Text.Trim(" "c) + " ] " + Ne_respecte_pas_les_règles_Txt, "", Ico_Finger)
                End If
                If Maint = False Then
                    If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) = True Then
                        Maint = True
                    End If
                End If
                ' On acceptance the new task leaves the column pool, and the previous task returns
                ' to it unless it was Id_TouVa.
                If Maint = True Then
                    If CodeVacTot = ClsVac.Id_TouVa Then                   ' Réinitibialisation de MAT
                        ClsAll.PrsPln(.Coll).Add(NoTask)            ' ré-écrit le code vacation de la provenance.
                    Else
                        ClsAll.PrsPln(.Coll).Remove(CodeVacTot)
                        If NoTask <> ClsVac.Id_TouVa Then
                            ClsAll.PrsPln(.Coll).Add(NoTask)        ' ré-écrit le code vacation de la provenance.
                        End If
                    End If
                    Return True     ' La maintenance existe.
                End If
            End If
            ' Reached when the chosen task equals the current one, or when the user declined to
            ' keep it.
            Return False            ' Aucune vacation ne s'insère dans cette case.
        End With
    End Function
    ''' <summary>
    ''' Finds the requirement label whose text exactly matches the button text and returns that
    ''' row's CheckApt state. It returns False when no label matches.
    ''' </summary>
    Private Function AptEstBloq(No As Integer) As Boolean
        Dim idGnt As Integer = ClsAll.IdGnt_Col(ColCellEC)
        With ClsGnt.lstGnt(idGnt)
            For i As Integer = 0 To .NbrDeReq - 1
                If LblPrs(i).Text = BttnApt(No).Text Then Return CheckApt(i).Checked
            Next
        End With
        Return False
    End Function

    ''' <summary>
    ''' Redraws this form, then FormAll for the single cell and its pending modules, then FormPar's
    ''' balance if that form is open.
    ''' </summary>
    Private Sub RefreshAll_LLcEnCours()
        Rafraichir()
        FormAll.Rafraichir_LLcEnCours()
        FormAll.RefreshAll_ModulEnComm()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Same as RefreshAll_LLcEnCours, but FormAll redraws the whole current column.
    ''' </summary>
    Private Sub RefreshAll_ColEnCours()
        Rafraichir()
        FormAll.RefreshAll_ColEnCours()
        FormAll.RefreshAll_ModulEnComm()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Applies a clicked aptitude to the current cell. Cells linked to an external cell and columns
    ''' in the solution in progress are refused with a message. Checked aptitudes and column 0 never
    ''' reach MAJ_CllEnCours. IdTask is set in memory before SaveBloc, and the refreshes follow only
    ''' a successful save.
    ''' </summary>
    Private Sub BttnApt_Clicked(No As Integer)
        Dim MAJexeCell As Boolean = False
        Dim Forced As Boolean
        Dim CodeVacTot As Integer = ClsVac.Index_LstVac(BttnApt(No).Text)
        ' Clicks while SaisieActive is False are ignored silently. Only an unknown button text
        ' (index -1) raises an error box.
        If SaisieActive = True And CodeVacTot > -1 Then
            With ClsAll.LLcPln(ColCellEC, LinCellEC)
                ' The cell's external flag is captured before MAJ_CllEnCours, which may clear it.
                ' This captured value drives the extra FormDgt and FormPar refreshes below.
                Forced = .Externe
                If ClsAll.NoDependFromExt(ColCellEC, LinCellEC) = False Then
                    MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                Else
                    If ClsAll.InTheSolEnCours(ColCellEC) = True Then
                        MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                    Else
                        If AptEstBloq(No) = False Then              ' on n'est pas Bloqé
                            If .Coll > 0 Then MAJexeCell = MAJ_CllEnCours(No)
                        End If

                        If MAJexeCell = True Then
                            .IdTask = CodeVacTot
                            If SaveBloc() = True Then
                                ClsAll.ACTU_PrsPln(ColCellEC)
                                RefreshAll_LLcEnCours()
                                If Forced = True Then
                                    If FormDgt IsNot Nothing Then FormDgt.Rafraichir_DeficEtSurplus(True)
                                    If FormPar IsNot Nothing Then
                                        If FormPar.ParEnCours = 25 Then FormPar.Rafraichir_GroupMaxMin(FormPar.LastIdComboBlq)
                                    End If
                                End If
                            End If                                  ' change l'affichage
                        End If
                    End If
                End If
            End With
        Else
            If CodeVacTot = -1 Then
                MessageBox.Show("[ " + BttnApt(No).Text + " ] n'est pas reconnue.", "Erreur critique dans Form_LLa.BttnApt_Clicked()",
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the focused aptitude button among the 20. If none has focus, index 0 is used.
    ''' </summary>
    Private Sub Bttnapt_Click()
        Dim N As Integer = 0
        For i As Integer = 0 To 19
            If BttnApt(i).Focused = True Then
                Dim B As Boolean = True
                N = i
                Exit For
            End If
        Next
        BttnApt_Clicked(N)
    End Sub
    ''' <summary>
    ''' Same lookup as Bttnapt_Click, applied to the 20 CheckApt boxes.
    ''' </summary>
    Private Sub CheckApt_Click()
        Dim N As Integer = 0
        For i As Integer = 0 To 19
            If CheckApt(i).Focused = True Then
                Dim B As Boolean = True
                N = i
                Exit For
            End If
        Next
        CheckApt_Clicked(N)
    End Sub
    Private Sub CheckCLLibérée_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBloqued.CheckedChanged
        If SaisieActive = False Then Exit Sub
        ' Inside the solution zone the box is reset from the model with SaisieActive off, so this
        ' handler does not run again, and then the user is told.
        If ClsAll.InTheSolEnCours(ColCellEC) = True Then
            SaisieActive = False
            CheckBloqued.Checked = Not ClsAll.LLcPln(ColCellEC, LinCellEC).LLibre
            SaisieActive = True
            MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
            Exit Sub
        End If

        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            .LLibre = Not CheckBloqued.Checked
            If .LLibre Then
                CheckBloqued.Text = FormLLa_CheckBloqued_v1_Txt
            Else
                CheckBloqued.Text = FormLLa_CheckBloqued_v2_Txt
            End If
            ' CoBloq mirrors LLibre, and any prior rule exemption is cleared by setting CRespect
            ' to True.
            .CoBloq = .LLibre
            .CRespect = True

            If SaveBloc() = True Then RefreshAll_LLcEnCours()
        End With
    End Sub
    Private Sub CheckDDispo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckDDispo.CheckedChanged
        If SaisieActive = True Then
            ' A cell linked to an external cell is refused, and the box is reset with SaisieActive
            ' off.
            If ClsAll.NoDependFromExt(ColCellEC, LinCellEC) = True Then
                If ClsAll.InTheSolEnCours(ColCellEC) = True Then
                    SaisieActive = False
                    CheckDDispo.Checked = ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                    SaisieActive = True
                    MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                    Exit Sub
                End If

                With ClsAll.LLcPln(ColCellEC, LinCellEC)
                    .DDispo = CheckDDispo.Checked
                    ' Becoming available resets the task to Id_TouVa. Becoming unavailable keeps
                    ' IdTask but returns a real task's aptitudes to the pool.
                    If .DDispo = True Then
                        .IdTask = ClsVac.Id_TouVa
                    Else
                        If .IdTask <> ClsVac.Id_TouVa Then
                            ClsAll.RestitAptAPrs(.Coll, .LLin)
                        End If
                    End If
                    ' Either way the annex count, external, forced and filter settings are
                    ' cleared, and the cell is freed.
                    .ComptAnn = 0
                    .LLibre = True
                    .Externe = False
                    .Forced = False
                    .FiltraV = 0
                    .CRespect = True
                    If SaveBloc() = True Then RefreshAll_LLcEnCours()
                End With
            Else
                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                SaisieActive = False
                CheckDDispo.Checked = ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                SaisieActive = True
            End If
        End If
    End Sub
    Private Sub Form_LLa_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the FormLLa reference so that other code testing it sees the form as closed.
        FormLLa = Nothing
    End Sub
    ''' <summary>
    ''' Copies the current cell's fields into the block cell referenced by RefCll and saves that
    ''' block. It returns False when RefCll has a negative index, or when an exception occurs (a
    ''' message is shown). On a tempo plan nothing is written but it returns True, so callers still
    ''' refresh.
    ''' </summary>
    Private Function SaveBloc() As Boolean
        Dim Sv As Boolean = False
        With ClsAll.LLcPln(ColCellEC, LinCellEC).RefCll
            If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                Try
                    If ClsAll.PlanTempo = False Then
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(ClsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = ClsAll.LLcPln(ColCellEC, LinCellEC).Forced
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = ClsAll.LLcPln(ColCellEC, LinCellEC).LLibre
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = ClsAll.LLcPln(ColCellEC, LinCellEC).FiltraV
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = ClsAll.LLcPln(ColCellEC, LinCellEC).Externe
                        ' ComptAnn is stored converted by MnsEnMhr.
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CptAnnexe = MnsEnMhr(ClsAll.LLcPln(ColCellEC, LinCellEC).ComptAnn)
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CRespect = ClsAll.LLcPln(ColCellEC, LinCellEC).CRespect
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllMaxMns = ClsAll.LLcPln(ColCellEC, LinCellEC).LLcMaxMns
                        ClsBlp.Enreg_Bloc(.IdBlc)
                    End If
                    Sv = True
                Catch ex As Exception
                    Sv = False
                    MessageBox.Show(ex.Message, "Erreur dans Form_LLa.SaveBloc()",
                                   MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End With
        Return Sv
    End Function
    ''' <summary>
    ''' Unforcing returns a real task to the pool and resets the task and annex count. Forcing keeps
    ''' the current task. Both paths leave the cell free, available, not external, unfiltered and
    ''' with CRespect True.
    ''' </summary>
    Private Sub CheckForced_CheckedChanged(sender As Object, e As EventArgs) Handles CheckForced.CheckedChanged
        If SaisieActive = True Then
            If ClsAll.InTheSolEnCours(ColCellEC) = True Then
                SaisieActive = False
                CheckForced.Checked = ClsAll.LLcPln(ColCellEC, LinCellEC).Forced
                SaisieActive = True
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Exit Sub
            End If

            With ClsAll.LLcPln(ColCellEC, LinCellEC)
                .Forced = CheckForced.Checked
                If .Forced = False Then
                    If .IdTask <> ClsVac.Id_TouVa Then
                        ClsAll.RestitAptAPrs(.Coll, .LLin)
                    End If
                    .IdTask = ClsVac.Id_TouVa
                    .ComptAnn = 0
                End If
                .LLibre = True
                .Externe = False
                .DDispo = True
                .FiltraV = 0
                .CRespect = True
                If SaveBloc() = True Then RefreshAll_LLcEnCours()
            End With
        End If
    End Sub

End Class
