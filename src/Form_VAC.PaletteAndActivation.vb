' Lets the user recolour regions of the vacation form and switch the current vacation (VacId)
' between active and inactive. MouseDown handlers store the clicked region's name in
' ControlNameSelected. The palette menu handler then reads that name and stores the chosen colour
' in a MonThème slot. It picks the slot by mode (ModAll or not) and by background or foreground
' (CoulForB), then either recolours the task or reapplies the theme. The activation button checks
' several guards, toggles VacId, writes it back into ClsVac.lstVac and refreshes the layout,
' filters, quotas and other forms. The second-range duration combos reject values that push the
' day over MaxHrsParJrs.
Partial Public Class Form_VAC
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region ' Declarations


#Region "GroupBox Couleur"
    ''' <summary>
    ''' Nothing in the theme changes unless the palette dialog reports PaletteOk. ChoiCoul is the
    ''' colour passed to every Init call below, so a region must already have been clicked for
    ''' ControlNameSelected to point anywhere.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' ModAll selects the ModA family of theme slots, otherwise the ModY family. Inside each
        ' family, CoulForB selects the B-prefixed slots, otherwise the F-prefixed ones.
        If ModAll Then
            If CoulForB Then
                ' A region name that matches no case, such as "PanelDep" or an empty string,
                ' leaves every theme slot unchanged.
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
        ' "PanelDep" is only set when the dependency panel or the activation button is pressed
        ' while the vacation is active. In that case the colour goes to the task through
        ' Colorer_Tache rather than to the theme. An empty name triggers no redraw, and any other
        ' name reapplies the theme so the new slot appears.
        If ControlNameSelected = "PanelDep" Then
            Colorer_Tache(ChoiCoul)
        ElseIf ControlNameSelected <> "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' These handlers only record the last pressed region for PAL2_TSMI_Click. Several controls
    ''' share one name: both PanelDebFin panels map to "PanelDebFin", and PanelDetail, LblReport and
    ''' LblCompta all map to "PanelHrDetail".
    ''' </summary>
    Private Sub Form_VAC_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_VAC"
    End Sub

    Private Sub PanelDebFin1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelDebFin1.MouseDown
        ControlNameSelected = "PanelDebFin"
    End Sub

    Private Sub PanelDebFin2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelDebFin2.MouseDown
        ControlNameSelected = "PanelDebFin"
    End Sub

    Private Sub PanelHrDetail_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelDetail.MouseDown
        ControlNameSelected = "PanelHrDetail"
    End Sub
    Private Sub LblReport_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblReport.MouseDown
        ControlNameSelected = "PanelHrDetail"
    End Sub

    Private Sub LblCompta_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblCompta.MouseDown
        ControlNameSelected = "PanelHrDetail"
    End Sub

    Private Sub PanelRepoQuot_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelRepoQuot.MouseDown
        ControlNameSelected = "PanelRepoQuot"
    End Sub

    Private Sub LblRepoQuot_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblRepoQuot.MouseDown
        ControlNameSelected = "PanelRepoQuot"
    End Sub

    Private Sub PanelAltern_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelAlter.MouseDown
        ControlNameSelected = "PanelAlter"
    End Sub

    Private Sub LblAlter_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblAlter1.MouseDown
        ControlNameSelected = "PanelAlter"
    End Sub
#End Region ' GroupBox Couleur

#Region "Boutons"
    ''' <summary>
    ''' Only the button caption follows the activation state here. PanelDepend's colours are left
    ''' untouched, unlike in Rafraichir_PanelDepend.
    ''' </summary>
    Public Sub Rafraichir_BttnActiver()
        With PanelDepend
            If VacId.EstActivée Then
                BttnActiver.Text = ComFORM_DesActiver_Txt
            Else 'VacId.EstActivée
                BttnActiver.Text = ComFORM_Activer_Txt
            End If 'VacId.EstActivée
        End With 'PanelDepend
    End Sub
    ''' <summary>
    ''' An active vacation gets a background from ColorPoints, indexed by its rank among active
    ''' tasks, with black text. An inactive one is transparent, and the unqualified ForeColor inside
    ''' the With block is the form's own ForeColor.
    ''' </summary>
    Private Sub Rafraichir_PanelDepend()
        With PanelDepend
            If VacId.EstActivée Then
                BttnActiver.Text = ComFORM_DesActiver_Txt
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(VacId.IdVac))
                .ForeColor = Color.Black
            Else 'VacId.EstActivée
                BttnActiver.Text = ComFORM_Activer_Txt
                .BackColor = Color.Transparent
                .ForeColor = ForeColor
            End If 'VacId.EstActivée
        End With 'PanelDepend
    End Sub

    ''' <summary>
    ''' Returns True when the back list of the current mode (ClsAll or ClsYll) holds entries.
    ''' BttnActiver_Click refuses any toggle in that case.
    ''' </summary>
    Private Function SolEnCours() As Boolean
        '*** [ModAll] ******************************************************************************************************
        If ModAll Then Return ClsAll.PremKoallBack.Count > 0
        '*** [ModYll] ******************************************************************************************************
        Return ClsYll.PremKoyllBack.Count > 0
    End Function

    ''' <summary>
    ''' The guards run in order: no solution in progress, no Gantt test running, and NbrAffect of 99
    ''' or less. A count of 100 is refused, matching the 100 in the message. Each failed guard shows
    ''' its own dialog and changes nothing.
    ''' </summary>
    Private Sub BttnActiver_Click(sender As System.Object, e As System.EventArgs) Handles BttnActiver.Click
        Dim lst_Vac As New List(Of Stc_Vac)
        Dim IsAffect As Boolean = True, EstGntAnaly As Boolean = False
        Dim EstVacReq As Boolean

        If Not SolEnCours() Then
            If FormGnt IsNot Nothing Then EstGntAnaly = FormGnt.TestEnCours
            If Not EstGntAnaly Then
                If VacId.NbrAffect <= 99 Then
                    ' lst_Vac captures the list as it stood before the toggle. It is later handed
                    ' to both Filtronisation_Suppress calls.
                    lst_Vac.Clear()
                    For i As Integer = 0 To ClsVac.lstVac.Count - 1
                        lst_Vac.Add(ClsVac.lstVac(i))
                    Next 'i
                    ' Runs before any change to the activation state or to ClsVac.lstVac.
                    ClsVac.Init_OldRangAptDeTask()

                    With VacId
                        If .EstActivée Then
                            ' A vacation that ClsGnt reports as required cannot be deactivated.
                            ' IsAffect then stays False, so nothing is saved or refreshed and no
                            ' dialog appears.
                            EstVacReq = ClsGnt.EstVacRequise(VacId.NomVac)
                            IsAffect = Not EstVacReq
                            If IsAffect Then
                                .SupprimAff(RepDeSession)
                            End If 'IsAffect
                            ' RangDerAct still holds its value from before the removal, because
                            ' Init_IdAptDansLstVac only recomputes it further down. If it is 0
                            ' here, ExtensHOk is cleared.
                            If IsAffect AndAlso ClsVac.RangDerAct = 0 Then ExtensHOk = False
                        Else 'VacId.EstActivée
                            ' Activation needs RangDerAct below 19. For example, 18 lets the
                            ' vacation become the twentieth active one, while 19 is refused with
                            ' the limit of 20 shown.
                            IsAffect = ClsVac.RangDerAct < 19
                            If IsAffect Then
                                ' The first range is converted to minutes and must be positive.
                                ' For example, 0 h 00 gives 0 and is refused with the
                                ' zero-duration message, while 0 h 15 gives 15 and is accepted.
                                If (.Duree(1).Hr * 60 + .Duree(1).Mn) > 0 Then
                                    .AjouterAff(NomSessEnCours, RepDeSession)
                                    ' A RangDerAct of -1 before the addition turns ExtensHOk on.
                                    If ClsVac.RangDerAct = -1 Then ExtensHOk = True
                                Else '(.Duree(1).Hr * 60 + .Duree(1).Mn) > 0
                                    IsAffect = False
                                    MonDial_Ok(ActiVac_Impossible_Txt, FormVAC_DuréeNulle_Txt, "", Ico_ExclamOrange)
                                End If '(.Duree(1).Hr * 60 + .Duree(1).Mn) > 0
                            Else 'ClsVac.RangDerAct < 19
                                MonDial_Ok(ActiVac_Impossible_Txt, FormVAC_Max_Active_Txt & " : [ " & 20.ToString & " ].", "", Ico_ExclamOrange)
                            End If 'ClsVac.RangDerAct < 19
                        End If 'VacId.EstActivée

                        If IsAffect Then
                            With ClsVac
                                ' VacId is written back at Id_Vac before Init_IdAptDansLstVac
                                ' runs, so the recomputed ranks and RangDerAct include the new
                                ' state. The previous/next buttons then show only when RangDerAct
                                ' is above -1, and Enreg_EltVac saves the entry.
                                .lstVac(.Id_Vac) = VacId
                                .Init_IdAptDansLstVac()
                                'RANGDERACT
                                BttnVacPréc.Visible = .RangDerAct > -1
                                BttnVacSuiv.Visible = .RangDerAct > -1
                                .Enreg_EltVac(.Id_Vac)
                            End With 'ClsVac

                            ' Layout and panel colours are refreshed first. The RecalFormDgt and
                            ' RecalFormGnt flags are cleared, and then filters, quotas and other
                            ' forms are updated. Colorer_Chart runs only when RangDerAct is 0
                            ' after the recomputation.
                            Dimensionner()
                            Rafraichir_PanelDepend()
                            RecalFormDgt = False
                            RecalFormGnt = False
                            If FormGnt IsNot Nothing Then FormGnt.FullScreen()

                            ClsBlp.Filtronisation_Suppress(lst_Vac)
                            ClsByc.Filtronisation_Suppress(lst_Vac)
                            ClsQta.Actu_FiQuo()
                            ClsQty.Actu_FiQuo()
                            ACTU_OTHERFORMS()
                            ACTU_DISTandQUOTandCOMP()
                            If ClsVac.RangDerAct = 0 Then Colorer_Chart()
                        End If '(IsAffect)
                    End With 'VacId
                Else 'VacId.NbrAffect <= 99
                    MonDial_Ok(ActiVac_Impossible_Txt, FormVAC_Trop_Active_Txt & " : [ " & 100.ToString & " ].", "", Ico_ExclamOrange)
                End If 'VacId.NbrAffect <= 99
            Else 'Not EstGntAnaly
                MonDial_Ok("", FormGnt_Analyse_Txt, "", Ico_Finger)
            End If 'Not EstGntAnaly
        Else 'Not SolEnCours
            MonDial_BigOk(Action_Cancelled_Txt, SolEnCours_Txt, "", Ico_Affichage)
        End If 'Not SolEnCours
    End Sub
#End Region ' Boutons

    ''' <summary>
    ''' Any move of the form clears RecalFormVac.
    ''' </summary>
    Private Sub Form_VAC_Move(sender As System.Object, e As System.EventArgs) Handles Me.Move
        RecalFormVac = False
    End Sub

    Private Sub LblJC_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LblJC.MouseDown
        ControlNameSelected = "HrDetail"
    End Sub

    ''' <summary>
    ''' This handler uses MouseClick instead of MouseDown, so the name is set on release. The effect
    ''' on the palette is the same.
    ''' </summary>
    Private Sub LblNC_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblNC.MouseClick
        ControlNameSelected = "HrDetail"
    End Sub

    Private Sub LblTC_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LblTC.MouseDown
        ControlNameSelected = "HrDetail"
    End Sub

    Private Sub LblJR_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles LblJR.MouseDown
        ControlNameSelected = "HrDetail"
    End Sub

    ''' <summary>
    ''' The activation state is read from the stored entry in ClsVac.lstVac, not from VacId. An
    ''' inactive vacation sets an empty name, so a later palette choice changes neither the theme
    ''' nor the task.
    ''' </summary>
    Private Sub PanelDepend_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PanelDepend.MouseDown
        If ClsVac.lstVac(VacId.IdVac).EstActivée Then
            ControlNameSelected = "PanelDep"
        Else 'ClsVac.lstVac(VacId.IdVac).EstActivée
            ControlNameSelected = ""
        End If
    End Sub

    Private Sub BttnActiver_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BttnActiver.MouseDown
        If ClsVac.lstVac(VacId.IdVac).EstActivée Then
            ControlNameSelected = "PanelDep"
        Else 'ClsVac.lstVac(VacId.IdVac).EstActivée
            ControlNameSelected = ""
        End If
    End Sub

    ''' <summary>
    ''' Compares minutes against MaxHrsParJrs × 60, and counts the second range only when BiPlage is
    ''' set. With MaxHrsParJrs = 12 the limit is 720. Ranges of 8:00 (480) and 5:00 (300) sum to
    ''' 780, which gives True with BiPlage and False without it.
    ''' </summary>
    Private Function DureeTooHight() As Boolean
        With VacId
            DureeTooHight = (.Duree(1).Hr * 60 + .Duree(1).Mn > MaxHrsParJrs * 60) Or ((.Duree(1).Hr * 60 + .Duree(1).Mn + .Duree(2).Hr * 60 + .Duree(2).Mn > MaxHrsParJrs * 60) And .BiPlage)
        End With 'VacId
    End Function

    ''' <summary>
    ''' Uses a fixed 12:00 cap instead of MaxHrsParJrs. The test is strict, so a total of exactly
    ''' 12:00 returns False, while 12:01 or 13:00 triggers the correction. In that case the second
    ''' range is rebuilt from Max and the first range with Soustract, and the function returns True.
    ''' </summary>
    Private Function DureeTooHight_Correct() As Boolean
        Dim D1_2 As New Stc_Mhr, Max As Stc_Mhr

        D1_2 = New Stc_Mhr
        Max = New Stc_Mhr

        Max.Hr = 12
        Max.Mn = 0

        D1_2 = Somme(VacId.Duree(1), VacId.Duree(2))

        If (D1_2.Hr = 12 And D1_2.Mn > 0) Or D1_2.Hr > 12 Then
            VacId.Duree(2).Hr = Soustract(Max, VacId.Duree(1)).Hr
            VacId.Duree(2).Mn = Soustract(Max, VacId.Duree(1)).Mn
            'FeLa RaZ
            SaisieActive = False
            CombDureeHr2.Text = VacId.Duree(2).Hr
            CombDureeMn2.Text = VacId.Duree(2).Mn
            SaisieActive = True

            DureeTooHight_Correct = True
        Else
            DureeTooHight_Correct = False
        End If
    End Function
    ''' <summary>
    ''' oldvalue is captured before any change so that a rejected entry can be rolled back. Edits
    ''' count only while SaisieActive is set, the vacation exists in ClsVac.lstVac, and the text is
    ''' one of the combo's items.
    ''' </summary>
    Private Sub CombDureeHr2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDureeHr2.SelectedIndexChanged
        Dim oldvalue As Integer = VacId.Duree(2).Hr

        '*******************************************************************************
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDureeHr2.Items.Contains(CombDureeHr2.Text) Then
                    With VacId
                        .Duree(2).Hr = CombDureeHr2.Text
                        ' On rejection the field and the combo are restored, with input suppressed
                        ' during the restore. Valider_Compteurs still runs in both outcomes.
                        If DureeTooHight() Then
                            .Duree(2).Hr = oldvalue
                            MonDial_Ok(Action_Cancelled_Txt, FormVAC_La_durée_dune_vac_Txt & MaxHrsParJrs & " : 00", "", Ico_ExclamaRouge)
                            SaisieActive = False
                            CombDureeHr2.Text = oldvalue
                            SaisieActive = True
                        End If 'DureeTooHight()
                    End With 'VacId

                    Valider_Compteurs()
                End If 'CombDureeHr2.Items.Contains

            End If 'ClsVac.ExisteDansLstVac
        End If 'SaisieActive
    End Sub

    ''' <summary>
    ''' Follows the same flow as the hour handler, except that the entered minute text must appear
    ''' among CombDureeMn1's items.
    ''' </summary>
    Private Sub CombDureeMn2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombDureeMn2.SelectedIndexChanged
        Dim oldvalue As Integer = VacId.Duree(2).Mn

        '*******************************************************************************
        If SaisieActive Then
            If ClsVac.ExisteDansLstVac(VacId) Then
                If CombDureeMn1.Items.Contains(CombDureeMn2.Text) Then
                    With VacId
                        .Duree(2).Mn = CombDureeMn2.Text
                        If DureeTooHight() Then
                            .Duree(2).Mn = oldvalue
                            MonDial_Ok(Action_Cancelled_Txt, FormVAC_La_durée_dune_vac_Txt & MaxHrsParJrs & " : 00", "", Ico_ExclamaRouge)
                            SaisieActive = False
                            CombDureeMn2.Text = oldvalue
                            SaisieActive = True
                        End If 'DureeTooHight()
                    End With 'VacId

                    Valider_Compteurs()
                End If 'CombDureeMn1.Items.Contains

            End If 'ClsVac.ExisteDansLstVac
        End If 'SaisieActive
    End Sub
    Private Sub LblNR_MouseDown(sender As Object, e As MouseEventArgs) Handles LblNR.MouseDown
        ControlNameSelected = "HrDetail"
    End Sub

    Private Sub LblTR_MouseDown(sender As Object, e As MouseEventArgs) Handles LblTR.MouseDown
        ControlNameSelected = "HrDetail"
    End Sub

    ''' <summary>
    ''' Horizontal extension can only toggle while at least one vacation is active (RangDerAct above
    ''' -1). Vertical extension always toggles. Dimensionner then re-lays out the form.
    ''' </summary>
    Private Sub BttnExtensH_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        If ClsVac.RangDerAct > -1 Then
            ExtensHOk = Not ExtensHOk
            Dimensionner()
        End If 'rng 
    End Sub

    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ExtensVOk = Not ExtensVOk
        Dimensionner()
    End Sub

    Private Sub Form_VAC_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

End Class
