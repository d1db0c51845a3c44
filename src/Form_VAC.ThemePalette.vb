' Lets the user pick a palette colour for one area of this form and applies it. The palette menu
' click opens the shared dialog. It writes the chosen colour into the matching foreground or
' background entry of MonThème for the current mode, where ModAll picks the A or Y set. It then
' either recolours a task, when the dependency panel is selected, or runs MAJ_Thème. MAJ_Thème
' forwards to the A or Y updater; the Y updater saves MonThème into QlsClr and repaints only the
' controls of the selected area. ControlNameSelected and ModAll are shared state read at every
' step, so they must be set before the menu is clicked.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.OleDb

Partial Public Class Form_VAC
    Inherits Form

    ''' <summary>
    ''' Saves MonThème as the theme at QlsClr.Id_Thème, then repaints the area named by
    ''' ControlNameSelected. The paint colours are read from QlsClr.ThèmEnCours, not from MonThème,
    ''' so a new colour appears only when that current theme holds the stored values. The loop after
    ''' the Select runs whatever the selection, so the day labels are repainted even when another
    ''' area was chosen.
    ''' </summary>
    Private Sub MAJ_Thème_ModY()
        ' The list slot for the active theme index is replaced before Enreg_EltClr is called, and
        ' both receive the same MonThème object.
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)

        Select Case ControlNameSelected

            ' The whole form: the form itself and its chart are both recoloured by these helpers.
            Case "Form_VAC"
                Colorer_Me()
                Colorer_Chart()

            ' The dependency panel has nothing to repaint here; its colour change goes through
            ' Colorer_Tache in the palette click handler.
            Case "PanelDep"

            ' Both start/end panels and their captions take back and fore colour from the same
            ' pair. The four hour/minute end labels below take only the background, so their text
            ' colour is left untouched.
            Case "PanelDebFin"

                With PanelDebFin1
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblDebutVac1
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblFinVac1
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblDebutHr1
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With PanelDebFin2
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblDebutVac2
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblFinVac2
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblDebutHr2
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblFinHr1
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                With LblFinHr2
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
                End With
                LblHrFin1.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                LblMnFin1.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                LblHrFin2.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
                LblMnFin2.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin

            ' The panel and both its labels share one colour pair.
            Case "PanelRepoQuot"

                With PanelRepoQuot
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelRepoQuot
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelRepoQuot
                End With
                With LblRepoQuot
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelRepoQuot
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelRepoQuot
                End With
                With LblHrAv
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelRepoQuot
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelRepoQuot
                End With

            Case "PanelAlter"

                With PanelAlter
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelAlter
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelAlter
                End With
                With LblAlter1
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelAlter
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelAlter
                End With
                With LblHrAp
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelAlter
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelAlter
                End With

            ' The panel and its caption labels take both colours, but the six value labels only
            ' get the background here. Their text colour belongs to the separate HrDetail case.
            Case "PanelHrDetail"
                With PanelDetail
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
                End With
                With LblCompta
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
                End With
                With LblReport
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
                End With
                With LblJour
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
                End With
                With LblNuit
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
                End With
                With LblTotal
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
                End With

                LblJC.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                LblNC.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                LblTC.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                LblJR.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                LblNR.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
                LblTR.BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail

            ' Sets only the text colour of the six value labels; their backgrounds stay as the
            ' PanelHrDetail case left them.
            Case "HrDetail"
                LblJC.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
                LblNC.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
                LblTC.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
                LblJR.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
                LblNR.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
                LblTR.ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail


            ' Indices 0 and 1 use the Jmoins colours and 3 and 4 the JPlus colours; LblJ(2) is
            ' never touched in this method.
            Case "LblJmoins"
                LblJ(0).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblJ(0).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJmoins
                LblJ(1).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblJ(1).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJmoins

            Case "LblJplus"
                LblJ(3).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblJ(3).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJPlus
                LblJ(4).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblJ(4).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJPlus

        End Select
        ' Reapplies both day-label pairs for every selection. Trace: I = 0 and 1 fall into the
        ' ElseIf branch (Jmoins), I = 2 matches neither test and keeps its colours, and I = 3 and
        ' 4 take the JPlus pair. LblJ must therefore hold at least five entries.
        For I = 0 To 4
            If I > 2 Then
                LblJ(I).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblJ(I).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJPlus
            ElseIf I < 2 Then
                LblJ(I).BackColor = QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblJ(I).ForeColor = QlsClr.ThèmEnCours.FCoulFormVacModYJmoins
            End If

        Next I
    End Sub

    ''' <summary>
    ''' Routes the repaint by mode: with ModAll set the A-set updater runs, otherwise the Y-set
    ''' updater above. The palette click writes into the A or Y set using the same ModAll test, so
    ''' the entry written and the entry repainted stay matched.
    ''' </summary>
    Private Sub MAJ_Thème()

        If ModAll Then
            MAJ_Thème_ModA()
        Else
            MAJ_Thème_ModY()

        End If

    End Sub

    ''' <summary>
    ''' Stores the colour of the task ranked for VacId.IdVac in CoulTâches and in the matching My.Settings
    ''' entry. It then repaints every open view that shows task colours.
    ''' </summary>
    Private Sub Colorer_Tache(ChoixCoul As Color)

        ' The rank must lie in 0 to CoulTâches.Count - 1. A rank of -1, or one at or past Count,
        ' skips everything, including all repaints. RangAptDeTask is called again for each use, so
        ' it must return the same value across these lines.
        If ClsVac.RangAptDeTask(VacId.IdVac) > -1 And ClsVac.RangAptDeTask(VacId.IdVac) < CoulTâches.Count Then
            CoulTâches(ClsVac.RangAptDeTask(VacId.IdVac)) = ChoixCoul
            ' Only ranks 0 to 19 have a settings entry. A rank of 20 or more that still fits in
            ' CoulTâches changes the in-memory list, but nothing goes to My.Settings. Example:
            ' rank 3 sets CoulTâches(3) and My.Settings.Color3.
            Select Case ClsVac.RangAptDeTask(VacId.IdVac)
                Case 0
                    My.Settings.Color0 = ChoixCoul
                Case 1
                    My.Settings.Color1 = ChoixCoul
                Case 2
                    My.Settings.Color2 = ChoixCoul
                Case 3
                    My.Settings.Color3 = ChoixCoul
                Case 4
                    My.Settings.Color4 = ChoixCoul
                Case 5
                    My.Settings.Color5 = ChoixCoul
                Case 6
                    My.Settings.Color6 = ChoixCoul
                Case 7
                    My.Settings.Color7 = ChoixCoul
                Case 8
                    My.Settings.Color8 = ChoixCoul
                Case 9
                    My.Settings.Color9 = ChoixCoul
                Case 10
                    My.Settings.Color10 = ChoixCoul
                Case 11
                    My.Settings.Color11 = ChoixCoul
                Case 12
                    My.Settings.Color12 = ChoixCoul
                Case 13
                    My.Settings.Color13 = ChoixCoul
                Case 14
                    My.Settings.Color14 = ChoixCoul
                Case 15
                    My.Settings.Color15 = ChoixCoul
                Case 16
                    My.Settings.Color16 = ChoixCoul
                Case 17
                    My.Settings.Color17 = ChoixCoul
                Case 18
                    My.Settings.Color18 = ChoixCoul
                Case 19
                    My.Settings.Color19 = ChoixCoul
            End Select
            ' This form's dependency panel and hours chart are repainted first, then each other
            ' form that is open. A form reference that is Nothing means that view is skipped.
            Rafraichir_PanelDepend()
            Rafraichir_ChartHrs()
            If FormAll IsNot Nothing Then FormAll.ColorAll_BttnLLc()
            If FormYll IsNot Nothing Then FormYll.ColorAll_BttnLLc()
            ' FormSta is refreshed only inside this block, so with FormDgt closed its colours stay
            ' as they were even if FormSta is open.
            If FormDgt IsNot Nothing Then
                FormDgt.Rafraichir_ChartHrs()
                FormDgt.Colorer_LblVAttrib_NF()
                If FormSta IsNot Nothing Then FormSta.Rafraichir_CoulVAttribs()
            End If
            If FormGnt IsNot Nothing Then FormGnt.Rafraichir_ChartHrs()
            If FormLLa IsNot Nothing Then FormLLa.Colorer_BttnVac()
            If FormLLy IsNot Nothing Then FormLLy.Colorer_BttnVac()
            If FormDAS IsNot Nothing Then FormDAS.ColorAll_TitVacRep()
            If FormQAS IsNot Nothing Then FormQAS.ColorAll_LblNomDeTask()
            If FormDYS IsNot Nothing Then FormDYS.ColorAll_TitVacRep()
            If FormQYS IsNot Nothing Then FormQYS.ColorAll_LblNomDeTask()
            If FormPar IsNot Nothing Then
                ' FormPar is recoloured only when ParEnCours is 14. Its BilanCharts are rebuilt
                ' only when TSMI_Division on Form_AIN is checked.
                If FormPar.ParEnCours = 14 Then
                    FormPar.Colorer_TitRepart()
                    FormPar.Colorer_LegPartage()
                    If Form_AIN.TSMI_Division.Checked Then FormPar.Rafraichir_BilanCharts()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles the palette menu. The choice is written into MonThème before any repaint, so
    ''' MAJ_Thème and the updaters read the new value. Nothing changes when the dialog leaves
    ''' PaletteOk False.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click

        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' Three keys pick the target entry: ModAll chooses the A or Y set, CoulForB chooses
        ' background (True) or foreground, and ControlNameSelected chooses the area. Example:
        ' ModAll False, CoulForB True and "PanelAlter" initialise BCoulFormVacModYPanelAlter.
        ' MAJ_Thème then reaches the PanelAlter case of MAJ_Thème_ModY, which paints PanelAlter,
        ' LblAlter1 and LblHrAp.
        If ModAll Then
            If CoulForB Then
                ' "PanelDep" and any name not listed match no case, so MonThème is left unchanged
                ' for them.
                Select Case ControlNameSelected
                    Case "Form_VAC"
                        MonThème.BCoulFormVacModA.Init(ChoiCoul)
                    Case "PanelDebFin"
                        MonThème.BCoulFormVacModAPanelDebFin.Init(ChoiCoul)
                    Case "PanelRepoQuot"
                        MonThème.BCoulFormVacModAPanelRepoQuot.Init(ChoiCoul)
                    Case "PanelAlter"
                        MonThème.BCoulFormVacModAPanelAlter.Init(ChoiCoul)
                    Case "PanelHrDetail"
                        MonThème.BCoulFormVacModAPanelHrDetail.Init(ChoiCoul)
                    ' The value labels have only a text-colour entry, so HrDetail writes the
                    ' foreground entry whatever CoulForB says; the same holds in the other three
                    ' branches.
                    Case "HrDetail"
                        MonThème.FCoulFormVacModALblHrDetail.Init(ChoiCoul)
                    Case "LblJmoins"
                        MonThème.BCoulFormVacModAJmoins.Init(ChoiCoul)
                    Case "LblJplus"
                        MonThème.BCoulFormVacModAJplus.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_VAC"
                        MonThème.FCoulFormVacModA.Init(ChoiCoul)
                    Case "PanelDebFin"
                        MonThème.FCoulFormVacModAPanelDebFin.Init(ChoiCoul)
                    Case "PanelRepoQuot"
                        MonThème.FCoulFormVacModAPanelRepoQuot.Init(ChoiCoul)
                    Case "PanelAlter"
                        MonThème.FCoulFormVacModAPanelAlter.Init(ChoiCoul)
                    Case "PanelHrDetail"
                        MonThème.FCoulFormVacModAPanelHrDetail.Init(ChoiCoul)
                    Case "HrDetail"
                        MonThème.FCoulFormVacModALblHrDetail.Init(ChoiCoul)
                    Case "LblJmoins"
                        MonThème.FCoulFormVacModAJmoins.Init(ChoiCoul)
                    Case "LblJplus"
                        MonThème.FCoulFormVacModAJplus.Init(ChoiCoul)
                End Select
            End If
        Else
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_VAC"
                        MonThème.BCoulFormVacModY.Init(ChoiCoul)
                    Case "PanelDebFin"
                        MonThème.BCoulFormVacModYPanelDebFin.Init(ChoiCoul)
                    Case "PanelRepoQuot"
                        MonThème.BCoulFormVacModYPanelRepoQuot.Init(ChoiCoul)
                    Case "PanelAlter"
                        MonThème.BCoulFormVacModYPanelAlter.Init(ChoiCoul)
                    Case "PanelHrDetail"
                        MonThème.BCoulFormVacModYPanelHrDetail.Init(ChoiCoul)
                    Case "HrDetail"
                        MonThème.FCoulFormVacModYLblHrDetail.Init(ChoiCoul)
                    Case "LblJmoins"
                        MonThème.BCoulFormVacModYJmoins.Init(ChoiCoul)
                    Case "LblJplus"
                        MonThème.BCoulFormVacModYJplus.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_VAC"
                        MonThème.FCoulFormVacModY.Init(ChoiCoul)
                    Case "PanelDebFin"
                        MonThème.FCoulFormVacModYPanelDebFin.Init(ChoiCoul)
                    Case "PanelRepoQuot"
                        MonThème.FCoulFormVacModYPanelRepoQuot.Init(ChoiCoul)
                    Case "PanelAlter"
                        MonThème.FCoulFormVacModYPanelAlter.Init(ChoiCoul)
                    Case "PanelHrDetail"
                        MonThème.FCoulFormVacModYPanelHrDetail.Init(ChoiCoul)
                    Case "HrDetail"
                        MonThème.FCoulFormVacModYLblHrDetail.Init(ChoiCoul)
                    Case "LblJmoins"
                        MonThème.FCoulFormVacModYJmoins.Init(ChoiCoul)
                    Case "LblJplus"
                        MonThème.FCoulFormVacModYJplus.Init(ChoiCoul)
                End Select
            End If
        End If
        ' PanelDep has no theme entry, so the colour goes to the selected task instead. Any other
        ' non-empty name triggers the theme repaint. An empty name applies nothing, even though a
        ' colour was chosen.
        If ControlNameSelected = "PanelDep" Then
            Call Colorer_Tache(ChoiCoul)

        ElseIf ControlNameSelected <> "" Then
            MAJ_Thème()
        End If


    End Sub


End Class
