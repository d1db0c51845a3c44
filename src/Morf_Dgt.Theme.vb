' Applies the current colour theme to this form's panels, labels and renfort check box, and edits
' that theme from a palette dialog. Colours come from QlsClr.ThèmEnCours, and ModAll picks between
' two parallel sets of theme entries (the A/ANT set or the Y/YNT set). PAL1_TSMI_Click writes the
' chosen colour into one MonThème entry, keyed by ControlNameSelected and CoulForB. It then calls
' MAJ_Thème, which stores and records MonThème, recolours the matching controls here and on any
' open related forms, and clears ControlNameSelected. Rafraichir_Thème instead repaints every area
' of this form at once.
Imports WindowsApplication.OBase
Imports WindowsApplication.CBase
Imports WindowsApplication.BBase
Imports System.Runtime.InteropServices

Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

#Region "ColorerPanels"


    ''' <summary>
    ''' Only the panel reads the theme; its four child controls copy the panel's colours, so the
    ''' panel must be coloured first or they would take its old colours.
    ''' </summary>
    Public Sub Colorer_PanelVisOtt()
        With PanelVisOtt
            If ModAll _
                Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
            End If
        End With

        With LblObjectif
            .BackColor = PanelVisOtt.BackColor
            .ForeColor = PanelVisOtt.ForeColor
        End With
        With UpDoOttHr
            .BackColor = PanelVisOtt.BackColor
            .ForeColor = PanelVisOtt.ForeColor
        End With
        With LblOttHr
            .BackColor = PanelVisOtt.BackColor
            .ForeColor = PanelVisOtt.ForeColor
        End With
        With UpDoOttMn
            .BackColor = PanelVisOtt.BackColor
            .ForeColor = PanelVisOtt.ForeColor
        End With
    End Sub
    ''' <summary>
    ''' Each mode has its own theme entries here, and LblDepend copies the panel colours once they
    ''' are set.
    ''' </summary>
    Public Sub Colorer_PanelDepend()

        With PanelDepend
            If ModAll _
                Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAPanelDep
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAPanelDep
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModYPanelDep
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModYPanelDep
            End If
        End With

        With LblDepend
            .BackColor = PanelDepend.BackColor
            .ForeColor = PanelDepend.ForeColor
        End With
    End Sub
#End Region
#Region "RafraichirThème"

    ''' <summary>
    ''' Repaints every themed area of this form from QlsClr.ThèmEnCours, unlike MAJ_Thème, which
    ''' repaints only the area tied to ControlNameSelected and also updates other forms.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_GroupVac()
        Colorer_PanelJour()
        Colorer_PanelVisOtt()
        Colorer_PanelDepend()

        Colorer_GroupMaxAccord()
        Rafraichir_BttnAttribuées()
        Colorer_LblVAttrib_NF()
        If ModAll _
            Then
            ' CheckRenfort is recoloured only when the renfort flag for the current mode is set;
            ' otherwise it keeps whatever colours it already has.
            If DgtId.ARenfort _
                Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End If
            ' These three attribution labels are recoloured only in ModAll mode; the other mode
            ' has no matching calls here.
            Colorer_LblVAttribInd()
            Colorer_LblVAttribExt()
            Colorer_LblVAttribFor()
        Else
            If DgtId.YRenfort _
                Then
                CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            End If
        End If
        Rafraichir_BttnImporDuModèle()
    End Sub
    ''' <summary>
    ''' Runs after PAL1_TSMI_Click has changed a MonThème entry, and only when ControlNameSelected
    ''' is not empty.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            ' The Colorer methods below read QlsClr.ThèmEnCours rather than MonThème, so MonThème
            ' is placed in the lstClr slot at Id_Thème and passed to Enreg_EltClr before any
            ' recolouring.
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)

        ' Each case repaints only the controls that use the entry just edited, and also the open
        ' related forms of the current mode. A form variable left as Nothing is skipped, so closed
        ' forms are never touched.
        Select Case ControlNameSelected

            Case "Form_DGT"
                Colorer_Me()
                If ModAll _
                    Then
                    If MorfDAS IsNot Nothing Then MorfDAS.Colorer_Me()
                    If MorfQAS IsNot Nothing Then MorfQAS.Colorer_Me()
                    If MorfRAS IsNot Nothing Then MorfRAS.Colorer_Me()
                Else
                    If MorfDYS IsNot Nothing Then MorfDYS.Colorer_Me()
                    If MorfQYS IsNot Nothing Then MorfQYS.Colorer_Me()
                    If MorfRYS IsNot Nothing Then MorfRYS.Colorer_Me()
                End If

            Case "Renfort"
                If ModAll _
                    Then
                    If DgtId.ARenfort Then
                        CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                        CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort

                        ' The renfort colour is also used on the other mode-A forms' counters,
                        ' name buttons and deviation buttons, so those are refreshed with it.
                        If MorfAll IsNot Nothing Then MorfAll.ColorAll_ComptRen()
                        If MorfAnt IsNot Nothing Then
                            MorfAnt.ColorAll_Bttn_Nom()
                            MorfAnt.ColorAll_Bttn_EcarDeVis()
                        End If
                        If MorfAtt IsNot Nothing _
                        Then MorfAtt.ColorAll_CptVis()
                    End If
                Else
                    If DgtId.YRenfort Then
                        CheckRenfort.BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                        CheckRenfort.ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                        If MorfYll IsNot Nothing Then MorfYll.ColorAll_ComptNoPEC()
                        If MorfYnt IsNot Nothing Then
                            MorfYnt.ColorAll_Bttn_Nom()
                            MorfYnt.ColorAll_Bttn_EcarDeVis()
                        End If
                        If MorfYtt IsNot Nothing _
                            Then MorfYtt.ColorAll_CptVis()
                    End If
                End If

            Case "PanelDep"
                Colorer_PanelDepend()

            Case "LblVac"
                Colorer_GroupVac()

            Case "MaxAccord"
                Colorer_GroupMaxAccord()

            Case "CptOTT"
                Colorer_PanelVisOtt()
                If ModAll _
                    Then
                    ' The nested single-line If refreshes the deviation buttons only when
                    ' KlsAll.Zérotage is True. The CptVis counters on the next line are refreshed
                    ' in every case.
                    If MorfAnt IsNot Nothing _
                        Then If KlsAll.Zérotage _
                        Then MorfAnt.ColorAll_Bttn_EcarDeVis()
                    If MorfAtt IsNot Nothing _
                    Then MorfAtt.ColorAll_CptVis()
                Else
                    If MorfYnt IsNot Nothing _
                        Then If KlsYll.Zérotage Then MorfYnt.ColorAll_Bttn_EcarDeVis()
                    If MorfYtt IsNot Nothing _
                    Then MorfYtt.ColorAll_CptVis()
                End If
            ' The weekly-label colour is shown on other forms' OTT and LLc labels and day panels.
            ' This form's own PanelJour is repainted after the mode branch in both modes.
            Case "Hebdo"
                If ModAll _
                    Then
                    If MorfAll IsNot Nothing Then
                        MorfAll.Colorer_AllLblOTT()
                        MorfAll.ColorAll_LblLLc()
                    End If
                    If MorfLLa IsNot Nothing Then MorfLLa.Colorer_PanelJour()
                Else
                    If MorfYll IsNot Nothing Then
                        MorfYll.Colorer_AllLblOTT()
                        MorfYll.ColorAll_LblLLc()
                    End If
                    If MorfLLy IsNot Nothing Then MorfLLy.Colorer_Paneljour()
                End If
                Colorer_PanelJour()
            Case "MaxEtMinHeb"
                Colorer_LblMaxHeb() : Colorer_LblMinHeb()
                If FormCop IsNot Nothing Then MorfCop.Colorer_MinJournalier()
                If ModAll _
                    Then
                    If MorfLLa IsNot Nothing Then MorfLLa.Colorer_PanelJour()
                Else
                    If MorfLLy IsNot Nothing Then MorfLLy.Colorer_Paneljour()
                End If

        End Select
        ' Clearing the selection makes one palette pick apply to one control. A later click with
        ' nothing selected matches no case and skips MAJ_Thème.
        ControlNameSelected = ""
    End Sub


    ''' <summary>
    ''' Handles the PAL1 menu item. It opens the palette and stops if PaletteOk is False. Otherwise
    ''' it stores ChoiCoul in the theme entry chosen by three things: ModAll (which set of entries),
    ''' CoulForB (True for a B…/background entry, False for an F…/foreground entry) and
    ''' ControlNameSelected (which area).
    ''' </summary>
    Private Sub PAL1_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If ModAll _
        Then
            If CoulForB _
            Then
                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.BCoulFormDgtModA.Init(ChoiCoul)
                    Case "Renfort"
                        ' If the renfort flag is off, no entry changes. MAJ_Thème still runs and
                        ' clears the selection.
                        If DgtId.ARenfort _
                        Then MonThème.BCoulFormANTRenfort.Init(ChoiCoul)
                    Case "PanelDep"
                        MonThème.BCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.BCoulFormDgtModALblVac.Init(ChoiCoul)
                    Case "MaxAccord"
                        MonThème.BCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "CptOTT"
                        MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo"
                        ' The entry after the selected week is used, at index SelectedIndex + 1.
                        ' Its DayBloc weekday picks the entry. For example, with SelectedIndex 2,
                        ' TabBlc(3) is read: a Tuesday (DayOfWeek 2, Mod 2 = 0) sets
                        ' BCoulFormAllLblOTT, and a Monday (1) sets BCoulFormAllLbl. Sunday (0)
                        ' counts as even. When the index is not below TabBlc.Count, nothing is
                        ' set.
                        If ComboWeekOtt.SelectedIndex + 1 < KlsBlq.TabBlc.Count _
                            Then If KlsBlq.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 _
                            Then MonThème.BCoulFormAllLblOTT.Init(ChoiCoul) _
                            Else MonThème.BCoulFormAllLbl.Init(ChoiCoul)
                    Case "MaxEtMinHeb"
                        MonThème.BCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)

                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.FCoulFormDgtModA.Init(ChoiCoul)
                    Case "Renfort"
                        If DgtId.ARenfort _
                        Then MonThème.FCoulFormANTRenfort.Init(ChoiCoul)
                    Case "PanelDep"
                        MonThème.FCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.FCoulFormDgtModALblVac.Init(ChoiCoul)
                    Case "MaxAccord"
                        MonThème.FCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "CptOTT"
                        MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo"
                        ' This is the same next-week parity test as in the background branch, but
                        ' it sets the foreground entries.
                        If ComboWeekOtt.SelectedIndex + 1 < KlsBlq.TabBlc.Count _
                            Then If KlsBlq.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 _
                            Then MonThème.FCoulFormAllLblOTT.Init(ChoiCoul) _
                            Else MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                    Case "MaxEtMinHeb"
                        MonThème.FCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        Else
            ' The Y-mode branches have the same structure as the A-mode ones. The Hebdo case reads
            ' KlsByk.TabBlc instead of KlsBlq.TabBlc, and Renfort is gated by DgtId.YRenfort.
            If CoulForB _
            Then
                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.BCoulFormDgtModY.Init(ChoiCoul)
                    Case "Renfort"
                        If DgtId.YRenfort _
                        Then MonThème.BCoulFormYNTRenfort.Init(ChoiCoul)
                    Case "PanelDep"
                        MonThème.BCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.BCoulFormDgtModYLblVac.Init(ChoiCoul)
                    Case "MaxAccord"
                        MonThème.BCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "CptOTT"
                        MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo"
                        If ComboWeekOtt.SelectedIndex + 1 < KlsByk.TabBlc.Count _
                            Then If KlsByk.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 _
                            Then MonThème.BCoulFormYllLblOTT.Init(ChoiCoul) _
                            Else MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                    Case "MaxEtMinHeb"
                        MonThème.BCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_DGT"
                        MonThème.FCoulFormDgtModY.Init(ChoiCoul)
                    Case "Renfort"
                        If DgtId.YRenfort _
                        Then MonThème.FCoulFormYNTRenfort.Init(ChoiCoul)
                    Case "PanelDep"
                        MonThème.FCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac"
                        MonThème.FCoulFormDgtModYLblVac.Init(ChoiCoul)
                    Case "MaxAccord"
                        MonThème.FCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "CptOTT"
                        MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo"
                        If ComboWeekOtt.SelectedIndex + 1 < KlsByk.TabBlc.Count _
                            Then If KlsByk.TabBlc(ComboWeekOtt.SelectedIndex + 1).DayBloc.DayOfWeek Mod 2 = 0 _
                            Then MonThème.FCoulFormYllLblOTT.Init(ChoiCoul) _
                            Else MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                    Case "MaxEtMinHeb"
                        MonThème.FCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        End If
        ' An empty selection means no entry was changed above, so there is nothing to store or
        ' repaint.
        If ControlNameSelected <> "" _
            Then MAJ_Thème()

    End Sub

#End Region
End Class
