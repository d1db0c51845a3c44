Partial Public Class Form_VAC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recolours every panel and its labels from the current theme's ModY colours in one pass,
    ''' unlike MAJ_Thème_ModA, which only touches the selected area.
    ''' </summary>
    Private Sub Rafraichir_ThèmeModY()

        'Modif le panel et du contenu
        With PanelDebFin1
            ' PanelDebFin1, PanelDebFin2 and the labels that follow all read one back/fore entry
            ' pair. Changing BCoulFormVacModYPanelDebFin or FCoulFormVacModYPanelDebFin therefore
            ' recolours both halves of this area together. Only ThèmEnCours is read here; unlike
            ' MAJ_Thème_ModA, nothing is stored in lstClr or saved.
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        ' Each label is given its colours explicitly rather than left to follow its panel. In
        ' Windows Forms, a control whose BackColor has been set no longer takes its parent's, so
        ' any label added to this area needs its own lines here to be recoloured.
        With LblDebutVac1
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        With LblFinVac1
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        With LblDebutHr1
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With

        ' The second half uses exactly the same entry pair as the first. The theme cannot colour
        ' the two halves differently.
        With PanelDebFin2
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        With LblDebutVac2
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        With LblFinVac2
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        With LblDebutHr2
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With

        ' The end-hour labels of both halves come after the second panel but still use the
        ' PanelDebFin pair. A label added to either half should also be added to the "PanelDebFin"
        ' case of MAJ_Thème_ModA and MAJ_Thème_ModY, or it will colour differently depending on
        ' which routine ran last.
        With LblFinHr1
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        With LblFinHr2
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelDebFin
        End With
        ' These four labels get only a back colour. Their fore colour keeps whatever it had before
        ' this routine ran.
        LblHrFin1.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
        LblMnFin1.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
        LblHrFin2.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
        LblMnFin2.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelDebFin
        ' The RepoQuot panel and its two labels share the RepoQuot pair, so LblHrAv takes the same
        ' text colour as LblRepoQuot.
        With PanelRepoQuot
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelRepoQuot
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelRepoQuot
        End With
        With LblRepoQuot
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelRepoQuot
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelRepoQuot
        End With

        With LblHrAv
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelRepoQuot
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelRepoQuot
        End With
        ' Same pattern for the Alter area. LblHrAp belongs to this area, while LblHrAv is coloured
        ' with the RepoQuot area above.
        With PanelAlter
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelAlter
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelAlter
        End With
        With LblAlter1
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelAlter
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelAlter
        End With
        With LblHrAp
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelAlter
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelAlter
        End With
        ' The control is PanelDetail, but its theme entries carry "PanelHrDetail", as does the
        ' selection name used in MAJ_Thème_ModA. A search on one name will not find the other.
        With PanelDetail
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
        End With
        ' LblCompta, LblReport, LblJour, LblNuit and LblTotal all take the panel's full pair. Only
        ' the six count labels further down use a different text colour.
        With LblCompta
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
        End With
        With LblReport
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
        End With
        With LblJour
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
        End With
        With LblNuit
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
        End With
        With LblTotal
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYPanelHrDetail
        End With

        ' The six day/night count labels share the detail panel's back colour but take their fore
        ' colour from the separate LblHrDetail entry, so their text can differ from the panel's
        ' other labels.
        With LblJC
            ' Worked case: take a dark panel back, a white panel fore and a yellow LblHrDetail
            ' fore. LblJC ends up with the dark back and yellow text, while LblJour beside it gets
            ' the same dark back with white text.
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
        End With
        With LblNC
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
        End With
        With LblTC
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
        End With

        With LblJR
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
        End With
        With LblNR
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
        End With
        With LblTR
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYPanelHrDetail
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYLblHrDetail
        End With


        ' Covers indexes 0 to 4; index 2 matches neither branch and keeps its colours.
        For i As Integer = 0 To 4
            ' Indexes 3 and 4 only, since 2 is excluded by both conditions.
            If i > 2 Then
                ' LblJ must hold at least five entries, since index 4 is read. Trace: i = 3 and i
                ' = 4 pass i > 2 and take the JPlus pair. i = 0 and i = 1 fail that test, pass i <
                ' 2 and take the Jmoins pair.
                LblJ(i).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYJPlus
                LblJ(i).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYJPlus
            ElseIf i < 2 Then
                LblJ(i).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModYJmoins
                LblJ(i).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModYJmoins
            End If
        Next
    End Sub

    ''' <summary>
    ''' Stores MonThème as the current theme entry and saves it, then recolours only the area named
    ''' by ControlNameSelected using the ModA colours. The LblJ labels are recoloured every time.
    ''' </summary>
    Private Sub MAJ_Thème_ModA()
        ' The list entry is replaced and saved before any control is recoloured, so the save
        ' happens even if a later recolouring step throws.
        OBase.QlsClr.lstClr(OBase.QlsClr.Id_Thème) = OBase.MonThème
        ' The object just placed at Id_Thème is the one passed to the save routine, so the saved
        ' values match the list entry. The Select that follows decides only what is repainted, not
        ' what is saved.
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)
        ' Each Case string must equal ControlNameSelected exactly. A name with no Case here
        ' changes only the LblJ labels below.
        Select Case ControlNameSelected
            ' Only this selection repaints the form itself and its chart, form first and then
            ' chart. The panels keep their colours, and the LblJ loop after the Select still runs.
            Case "Form_VAC" : Call Colorer_Me() : Call Colorer_Chart()
            ' Listed as a known selection but recolours nothing.
            Case "PanelDep"
            ' Both halves are recoloured together from the ModA pair. This mirrors the first block
            ' of Rafraichir_ThèmeModY, which uses the ModY entries.
            Case "PanelDebFin"
                With PanelDebFin1
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                With LblDebutVac1
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                With LblFinVac1
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                With LblDebutHr1
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With

                With PanelDebFin2
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                With LblDebutVac2
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                With LblFinVac2
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                With LblDebutHr2
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With

                With LblFinHr1
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                With LblFinHr2
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelDebFin
                End With
                ' As in Rafraichir_ThèmeModY, these four labels get only a back colour.
                LblHrFin1.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                LblMnFin1.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                LblHrFin2.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin
                LblMnFin2.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelDebFin

            ' The panel and both of its labels take the RepoQuot pair of the ModA set. LblHrAv is
            ' recoloured here and not in the "PanelAlter" case.
            Case "PanelRepoQuot"
                With PanelRepoQuot
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelRepoQuot
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelRepoQuot
                End With
                With LblRepoQuot
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelRepoQuot
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelRepoQuot
                End With

                With LblHrAv
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelRepoQuot
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelRepoQuot
                End With
            ' LblAlter1 and LblHrAp follow their panel with the Alter pair, so picking this area
            ' never changes the RepoQuot labels.
            Case "PanelAlter"
                With PanelAlter
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelAlter
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelAlter
                End With
                With LblAlter1
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelAlter
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelAlter
                End With
                With LblHrAp
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelAlter
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelAlter
                End With
            ' The selection string matches the theme entry names, but the control repainted is
            ' PanelDetail.
            Case "PanelHrDetail"
                With PanelDetail
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
                End With
                ' The title and heading labels take both colours from the panel pair, so their
                ' text changes whenever the panel's fore colour is picked.
                With LblCompta
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
                End With
                With LblReport
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
                End With
                With LblJour
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
                End With
                With LblNuit
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
                End With
                With LblTotal
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAPanelHrDetail
                End With

                ' Only the back colour is set here. The text colour of these six labels belongs to
                ' the "HrDetail" case, so picking the panel leaves their text colour as it was.
                LblJC.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                LblNC.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                LblTC.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail

                LblJR.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                LblNR.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
                LblTR.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAPanelHrDetail
            ' Text colour only, for the six day/night count labels. Their back colour follows the
            ' "PanelHrDetail" selection.
            Case "HrDetail"
                ' Worked case: picking "HrDetail" changes the text of these six labels only.
                ' LblCompta, LblJour and the other panel labels keep the text colour last set by
                ' "PanelHrDetail", and all backs are untouched.
                LblJC.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
                LblNC.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
                LblTC.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail

                LblJR.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
                LblNR.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
                LblTR.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModALblHrDetail
            ' The loop after this Select applies these same colours to indexes 0, 1, 3 and 4
            ' whatever the selection, so the result for LblJ does not depend on this case or the
            ' next one.
            Case "LblJmoins"
                LblJ(0).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblJ(0).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
                LblJ(1).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblJ(1).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
            Case "LblJplus"
                ' Index 2 is absent from both cases, so no selection in this routine gives it a
                ' theme colour.
                LblJ(3).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblJ(3).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
                LblJ(4).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblJ(4).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
        End Select
        ' Runs after every selection, including unknown names. It uses the same index split as
        ' Rafraichir_ThèmeModY: 0-1 take the "Jmoins" colours, 3-4 the "JPlus" colours, and 2 is
        ' left alone.
        For i As Integer = 0 To 4
            If i > 2 Then
                ' For i = 3 and 4 this writes the same JPlus values as the "LblJplus" case above.
                ' After that case ran, the loop repeats the values and does not change them.
                LblJ(i).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAJPlus
                LblJ(i).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAJPlus
            ElseIf i < 2 Then
                ' For i = 0 and 1 this applies the Jmoins pair. i = 2 fails both i > 2 and i < 2
                ' and is left as it was.
                LblJ(i).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormVacModAJmoins
                LblJ(i).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormVacModAJmoins
            End If
        Next

    End Sub


End Class
