' Keeps the bar and progress windows docked to this form as it moves, and applies palette colour
' choices to the control currently selected for theming. A palette menu click opens the colour
' dialog and writes the chosen colour into the matching field of the shared theme in OBase, picked
' by mode and colour set. MAJ_Thème then stores that theme in the colour list, saves it and
' repaints the affected controls here and in any other open forms. ControlNameSelected links the
' two steps: it must be set before the menu click, and it is cleared once the theme has been
' applied.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stacks the visible bar windows above this form's top edge, left-aligned with it. BarreProYll
    ''' sits directly on the form, and BarreProAll sits on top of BarreProYll when both are shown,
    ''' otherwise directly on the form. Example: form top at y=200, Yll height 30 and All height 40
    ''' give Yll at y=170 and All at y=130.
    ''' </summary>
    Public Sub PosiFormBarre()

        ' A bar moves only when it exists and its visibility flag is set; a bar whose flag is off
        ' is left where it is.
        If OBase.BarreProAll IsNot Nothing And OBase.BarreProAllVis Then
            If OBase.BarreProYll IsNot Nothing And OBase.BarreProYllVis Then
                OBase.BarreProYll.Location = New Point(Me.Location.X, Me.Location.Y - OBase.BarreProYll.Size.Height)
                OBase.BarreProAll.Location = New Point(Me.Location.X, OBase.BarreProYll.Location.Y - OBase.BarreProAll.Size.Height)
            Else
                OBase.BarreProAll.Location = New Point(Me.Location.X, Me.Location.Y - OBase.BarreProAll.Size.Height)
            End If
        Else
            ' Reached when BarreProAll is missing or hidden, so BarreProYll takes the spot
            ' directly above the form.
            If OBase.BarreProYll IsNot Nothing And OBase.BarreProYllVis Then
                OBase.BarreProYll.Location = New Point(Me.Location.X, Me.Location.Y - OBase.BarreProYll.Size.Height)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Places the progress windows along this form's right edge, bottom-aligned with it, but only
    ''' those whose matching bar flag is off. ProgressAll goes directly right of the form and
    ''' ProgressYll right of ProgressAll. Example: form at (100,200) sized 400x300 with ProgressAll
    ''' 80x50 puts ProgressAll at (500,450), and a ProgressYll 60 high then lands at (580,440).
    ''' </summary>
    Public Sub PosiFormPro()

        If OBase.ProgressAll IsNot Nothing And OBase.BarreProAllVis = False Then
            OBase.ProgressAll.Location = New Point(Me.Location.X + Me.Size.Width, Me.Location.Y + Me.Size.Height - OBase.ProgressAll.Size.Height)
            If OBase.ProgressYll IsNot Nothing And OBase.BarreProYllVis = False Then
                OBase.ProgressYll.Location = New Point(OBase.ProgressAll.Location.X + OBase.ProgressAll.Size.Width, Me.Location.Y + Me.Size.Height - OBase.ProgressYll.Size.Height)
            End If
        Else
            ' Reached when ProgressAll is missing or its bar is shown instead, so ProgressYll is
            ' placed flush against the form's right edge.
            If OBase.ProgressYll IsNot Nothing And OBase.BarreProYllVis = False Then
                OBase.ProgressYll.Location = New Point(Me.Location.X + Me.Size.Width, Me.Location.Y + Me.Size.Height - OBase.ProgressYll.Size.Height)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Re-running both placements on every move keeps the companion windows attached; neither
    ''' placement reads positions set by the other.
    ''' </summary>
    Private Sub Form_COP_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged

        PosiFormBarre()
        PosiFormPro()

    End Sub

    ''' <summary>
    ''' Commits OBase.MonThème as the current entry of the colour list and saves it. It then
    ''' repaints only the control named by ControlNameSelected, plus its counterparts on other forms
    ''' that are currently open (not Nothing). OBase.ModAll decides whether FormANT or FormYNT
    ''' receives the propagated colours.
    ''' </summary>
    Private Sub MAJ_Thème()

        ' The theme replaces the list slot at Id_Thème before saving, so the list and the saved
        ' data hold the same colours.
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)

        Select Case ControlNameSelected
            Case "Form_COP"
                Colorer_Me()
                If OBase.FormANT IsNot Nothing Then
                    OBase.FormANT.Colorer_Bttn_Stats()
                End If
            Case "Panel1"
                Colorer_Panel1()
            Case "Panel2"
                Colorer_Panel2()
            Case "Panel3"
                Colorer_Panel3()
            Case "Panel4"
                Colorer_Panel4()
            Case "MaxHrConsec"
                Colorer_MaxHrConsec()
                If OBase.ModAll Then
                    If OBase.FormANT IsNot Nothing Then
                        OBase.FormANT.ColorAll_HrConsec()
                    End If
                Else
                    If OBase.FormYNT IsNot Nothing Then
                        OBase.FormYNT.ColorAll_HrConsec()
                    End If
                End If
            Case "MaxDeTouVa"
                Colorer_OptionMaxDeTouVa()
                If OBase.ModAll Then
                    If OBase.FormANT IsNot Nothing Then
                        OBase.FormANT.ColorAll_MaxDeTouVa()
                    End If
                Else
                    If OBase.FormYNT IsNot Nothing Then
                        OBase.FormYNT.ColorAll_MyxDeTouVa()
                    End If
                End If
            Case "MaxDeWET"
                Colorer_CheckMaxDeWeT()
                If OBase.ModAll Then
                    If OBase.FormANT IsNot Nothing Then
                        OBase.FormANT.ColorAll_MaxDeWET()
                    End If
                Else
                    If OBase.FormYNT IsNot Nothing Then
                        OBase.FormYNT.ColorAll_MyxDeWET()
                    End If
                End If
            ' MaxDeWELC and MaxDeWECT are repainted only when ModAll is off; in global mode these
            ' two cases do nothing.
            Case "MaxDeWELC"
                If OBase.ModAll = False Then
                    Colorer_CheckMaxDeWELC()
                    If OBase.FormYNT IsNot Nothing Then
                        OBase.FormYNT.ColorAll_MyxDeWELC()
                    End If
                End If
            Case "MaxDeWECT"
                If OBase.ModAll = False Then
                    Colorer_CheckMaxDeWECT()
                    If OBase.FormYNT IsNot Nothing Then
                        OBase.FormYNT.ColorAll_MyxDeWECT()
                    End If
                End If
            Case "VacADispo"
                ' VacADispo is repainted in both modes and always propagates to FormDgt when that
                ' form is open.
                Colorer_CheckVacADispo()
                If OBase.FormDgt IsNot Nothing Then
                    OBase.FormDgt.Colorer_GroupADispoLight()
                End If
            Case "DefZone"
                ' Zone colouring applies only when the option for the current mode is enabled:
                ' OptaVAD together with ModAll, or OptyVAD without it.
                If (OBase.My_Settings_OptaVAD And OBase.ModAll) Or (OBase.My_Settings_OptyVAD And OBase.ModAll = False) Then
                    Colorer_BttnDefZone()
                    If OBase.FormDgt IsNot Nothing Then
                        ' Refreshes the remaining-to-fill display for each entry from index 0
                        ' through RangDerAct; if RangDerAct is below 0, the loop body never runs.
                        For Indice As Integer = 0 To OBase.ClsVac.RangDerAct
                            OBase.FormDgt.Montrer_RestAPourv(OBase.ClsVac.IdAptDansLstVac(Indice))
                        Next
                    End If
                End If
            ' MinHeb colours both the max and min labels on FormDgt, plus the weekly panel on
            ' FormLLa or FormLLy depending on the mode.
            Case "MinHeb"
                Colorer_OptMinHeb()
                If OBase.FormDgt IsNot Nothing Then
                    OBase.FormDgt.Colorer_LblMaxHeb()
                    OBase.FormDgt.Colorer_LblMinHeb()
                End If
                If OBase.ModAll Then
                    If OBase.FormLLa IsNot Nothing Then
                        OBase.FormLLa.Colorer_PanelHebdo()
                    End If
                Else
                    If OBase.FormLLy IsNot Nothing Then
                        OBase.FormLLy.Colorer_PanelHebdo()
                    End If
                End If
            Case "TBarDurée"
                Colorer_TBarDurée()

        End Select

        ' Clearing the selection means a later call made without a new selection still saves the
        ' theme but repaints no specific control; Refresh then redraws this form.
        ControlNameSelected = ""
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Opens the palette dialog and, if it was confirmed, stores OBase.ChoiCoul into the theme
    ''' field chosen by three keys: ModAll (global or Yll fields), CoulForB (B or F fields) and
    ''' ControlNameSelected.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click

        Form_AIN.OpenDialogPAL1()
        ' A cancelled dialog leaves the theme untouched and does not clear ControlNameSelected.
        If Not Form_AIN.PaletteOk Then Exit Sub

        If OBase.ModAll Then
            'mode Global
            If OBase.CoulForB Then
                ' Global mode has no MaxDeWECT or MaxDeWELC fields, which matches MAJ_Thème
                ' skipping those names when ModAll is on.
                Select Case ControlNameSelected
                    Case "Form_COP"
                        OBase.MonThème.BCoulFormCopModA.Init(OBase.ChoiCoul)
                    Case "Panel1"
                        OBase.MonThème.BCoulFormCopModAPanel1.Init(OBase.ChoiCoul)
                    Case "Panel2"
                        OBase.MonThème.BCoulFormCopModAPanel2.Init(OBase.ChoiCoul)
                    Case "Panel3"
                        OBase.MonThème.BCoulFormCopModAPanel3.Init(OBase.ChoiCoul)
                    Case "Panel4"
                        OBase.MonThème.BCoulFormCopModAPanel4.Init(OBase.ChoiCoul)
                    Case "MaxHrConsec"
                        OBase.MonThème.BCoulFormCopModAMaxHrConsec.Init(OBase.ChoiCoul)
                    Case "VacADispo"
                        OBase.MonThème.BCoulFormCopModAVacADispo.Init(OBase.ChoiCoul)
                    Case "MaxDeTouVa"
                        OBase.MonThème.BCoulFormCopModAMaxDeTouVa.Init(OBase.ChoiCoul)
                    Case "MaxDeWET"
                        OBase.MonThème.BCoulFormCopModAMaxDeWET.Init(OBase.ChoiCoul)
                    Case "DefZone"
                        OBase.MonThème.BCoulFormCopModACyclePartiel.Init(OBase.ChoiCoul)
                    Case "MinHeb"
                        OBase.MonThème.BCoulFormCopModAMaxEtMinHeb.Init(OBase.ChoiCoul)
                    ' TBarDurée writes BCoulTBarExpress, the same field in both modes, so a change
                    ' made in one mode also shows in the other.
                    Case "TBarDurée"
                        OBase.MonThème.BCoulTBarExpress.Init(OBase.ChoiCoul)
                End Select

            Else
                ' The F fields have no TBarDurée entry, so picking an F colour for it changes
                ' nothing, although MAJ_Thème still runs and repaints it.
                Select Case ControlNameSelected
                    Case "Form_COP"
                        OBase.MonThème.FCoulFormCopModA.Init(OBase.ChoiCoul)
                    Case "Panel1"
                        OBase.MonThème.FCoulFormCopModAPanel1.Init(OBase.ChoiCoul)
                    Case "Panel2"
                        OBase.MonThème.FCoulFormCopModAPanel2.Init(OBase.ChoiCoul)
                    Case "Panel3"
                        OBase.MonThème.FCoulFormCopModAPanel3.Init(OBase.ChoiCoul)
                    Case "Panel4"
                        OBase.MonThème.FCoulFormCopModAPanel4.Init(OBase.ChoiCoul)
                    Case "MaxHrConsec"
                        OBase.MonThème.FCoulFormCopModAMaxHrConsec.Init(OBase.ChoiCoul)
                    Case "VacADispo"
                        OBase.MonThème.FCoulFormCopModAVacADispo.Init(OBase.ChoiCoul)
                    Case "MaxDeTouVa"
                        OBase.MonThème.FCoulFormCopModAMaxDeTouVa.Init(OBase.ChoiCoul)
                    Case "MaxDeWET"
                        OBase.MonThème.FCoulFormCopModAMaxDeWET.Init(OBase.ChoiCoul)
                    Case "DefZone"
                        OBase.MonThème.FCoulFormCopModACyclePartiel.Init(OBase.ChoiCoul)
                    Case "MinHeb"
                        OBase.MonThème.FCoulFormCopModAMaxEtMinHeb.Init(OBase.ChoiCoul)
                End Select
            End If
        Else
            'mode Yll
            If OBase.CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_COP"
                        OBase.MonThème.BCoulFormCopModY.Init(OBase.ChoiCoul)
                    Case "Panel1"
                        OBase.MonThème.BCoulFormCopModYPanel1.Init(OBase.ChoiCoul)
                    Case "Panel2"
                        OBase.MonThème.BCoulFormCopModYPanel2.Init(OBase.ChoiCoul)
                    Case "Panel3"
                        OBase.MonThème.BCoulFormCopModYPanel3.Init(OBase.ChoiCoul)
                    Case "Panel4"
                        OBase.MonThème.BCoulFormCopModYPanel4.Init(OBase.ChoiCoul)
                    Case "MaxHrConsec"
                        OBase.MonThème.BCoulFormCopModYMaxHrConsec.Init(OBase.ChoiCoul)
                    Case "VacADispo"
                        OBase.MonThème.BCoulFormCopModYVacADispo.Init(OBase.ChoiCoul)
                    Case "MaxDeTouVa"
                        OBase.MonThème.BCoulFormCopModYMaxDeTouVa.Init(OBase.ChoiCoul)
                    Case "MaxDeWET"
                        OBase.MonThème.BCoulFormCopModYMaxDeWET.Init(OBase.ChoiCoul)
                    Case "MaxDeWECT"
                        OBase.MonThème.BCoulFormCopModYMaxDeWECT.Init(OBase.ChoiCoul)
                    Case "MaxDeWELC"
                        OBase.MonThème.BCoulFormCopModYMaxDeWELC.Init(OBase.ChoiCoul)
                    Case "DefZone"
                        OBase.MonThème.BCoulFormCopModYCyclePartiel.Init(OBase.ChoiCoul)
                    Case "MinHeb"
                        OBase.MonThème.BCoulFormCopModYMaxEtMinHeb.Init(OBase.ChoiCoul)
                    Case "TBarDurée"
                        OBase.MonThème.BCoulTBarExpress.Init(OBase.ChoiCoul)
                End Select

            Else
                Select Case ControlNameSelected
                    Case "Form_COP"
                        OBase.MonThème.FCoulFormCopModY.Init(OBase.ChoiCoul)
                    Case "Panel1"
                        OBase.MonThème.FCoulFormCopModYPanel1.Init(OBase.ChoiCoul)
                    Case "Panel2"
                        OBase.MonThème.FCoulFormCopModYPanel2.Init(OBase.ChoiCoul)
                    Case "Panel3"
                        OBase.MonThème.FCoulFormCopModYPanel3.Init(OBase.ChoiCoul)
                    Case "Panel4"
                        OBase.MonThème.FCoulFormCopModYPanel4.Init(OBase.ChoiCoul)
                    Case "MaxHrConsec"
                        OBase.MonThème.FCoulFormCopModYMaxHrConsec.Init(OBase.ChoiCoul)
                    Case "VacADispo"
                        OBase.MonThème.FCoulFormCopModYVacADispo.Init(OBase.ChoiCoul)
                    Case "MaxDeTouVa"
                        OBase.MonThème.FCoulFormCopModYMaxDeTouVa.Init(OBase.ChoiCoul)
                    Case "MaxDeWET"
                        OBase.MonThème.FCoulFormCopModYMaxDeWET.Init(OBase.ChoiCoul)
                    Case "MaxDeWECT"
                        OBase.MonThème.FCoulFormCopModYMaxDeWECT.Init(OBase.ChoiCoul)
                    Case "MaxDeWELC"
                        OBase.MonThème.FCoulFormCopModYMaxDeWELC.Init(OBase.ChoiCoul)
                    Case "DefZone"
                        OBase.MonThème.FCoulFormCopModYCyclePartiel.Init(OBase.ChoiCoul)
                    Case "MinHeb"
                        OBase.MonThème.FCoulFormCopModYMaxEtMinHeb.Init(OBase.ChoiCoul)
                End Select
            End If
        End If

        ' With no selected control there is nothing to apply, so saving and repainting are
        ' skipped; any other name, even one no Case matched, still goes through MAJ_Thème.
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If

    End Sub

End Class
