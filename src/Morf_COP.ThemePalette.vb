' Lets the user recolour one selected element of this form through a palette dialog and then
' propagates the new colour. The menu handler writes the chosen colour into one slot of MonThème.
' The slot depends on ControlNameSelected, on ModAll (the A or Y slot set) and on CoulForB (a B or
' an F slot). MAJ_Thème then stores and records the theme, repaints that element here and asks the
' related forms to repaint theirs. ControlNameSelected must be set before the menu is used, and
' MAJ_Thème clears it afterwards.
Imports WindowsApplication.CBase

Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies the current MonThème to the element named by ControlNameSelected, here and on the
    ''' related forms, then resets the selection.
    ''' </summary>
    Private Sub MAJ_Thème()
        ' The theme is written back into the shared list at its own index before Enreg_EltClr
        ' receives it, so the list and the recorded theme hold the same object.
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_COP"
                Colorer_Me()
                ' The null-conditional calls skip related forms whose reference is Nothing, so
                ' only forms that are currently referenced get repainted.
                MorfAnt?.Colorer_Bttn_Stats()
            Case "Panel1"
                Colorer_Panel1()
            Case "Panel2"
                Colorer_Panel2()
            Case "Panel3"
                Colorer_Panel3()
            Case "Panel4"
                Colorer_Panel4()
            Case "VacConsec"
                Colorer_OptionVacConsec()
                ' ModAll decides which companion form repaints: MorfAnt in A mode, MorfYnt
                ' otherwise. The same pattern follows for MaxAmplit, MaxDeTouVa and MinHeb.
                If ModAll = True Then MorfAnt?.ColorAll_VacConsec() Else MorfYnt?.ColorAll_VacConsec()
            Case "MaxAmplit"
                Colorer_OptionMaxAmplit()
                If ModAll = True Then MorfAnt?.ColorAll_MaxAmplit() Else MorfYnt?.Colorall_MaxAmplit()
            Case "MaxDeTouVa"
                Colorer_OptionMaxDeTouVa()
                If ModAll = True Then MorfAnt?.ColorAll_MaxDeTouVa() Else MorfYnt?.ColorAll_MaxDeTouVa()
            Case "VacADispo"
                Colorer_CheckVacADispo()
                MorfDgt?.Colorer_GroupADispoLight()
            Case "DefZone"
                ' The repaint needs the setting flag that matches the mode. With ModAll True only
                ' My_Settings_OptaVAD counts, and with ModAll False only My_Settings_OptyVAD
                ' counts. For example, ModAll False with OptaVAD True and OptyVAD False repaints
                ' nothing.
                If (My_Settings_OptaVAD And ModAll) Or (My_Settings_OptyVAD And Not (ModAll)) Then
                    Colorer_BttnDefZone()
                    If MorfDgt IsNot Nothing Then
                        ' The bound is inclusive. RangDerAct = 2 gives three calls, for the
                        ' entries at positions 0, 1 and 2 of IdAptDansLstVak. A value of -1 gives
                        ' none.
                        For x = 0 To Klsvac.RangDerAct
                            MorfDgt.Montrer_RestAPourv(Klsvac.IdAptDansLstVak(x))
                        Next
                    End If
                End If
            Case "MinHeb"
                Colorer_MinJournalier()
                If MorfDgt IsNot Nothing Then
                    MorfDgt.Colorer_LblMaxHeb()
                    MorfDgt.Colorer_LblMinHeb()
                End If
                If ModAll = True Then MorfLLa?.Colorer_PanelJour() Else MorfLLy?.Colorer_Paneljour()
            Case "TBarDurée"
                Colorer_TBarDurée()
        End Select
        ' The selection is cleared so a later call cannot repaint a stale element. The caller must
        ' therefore read ControlNameSelected before this method runs.
        ControlNameSelected = ""
        ' Refresh repaints the form at once with the new colours.
        Me.Refresh()
    End Sub

    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        ' If the dialog is not confirmed, nothing is stored or repainted, and ControlNameSelected
        ' keeps its value.
        If Not Form_AIN.PaletteOk Then Exit Sub
        ' There are four parallel tables: A or Y mode crossed with B or F colour. Each maps the
        ' same element names to their own slot in MonThème.
        If ModAll Then
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_COP" : MonThème.BCoulFormCopModA.Init(ChoiCoul)
                    Case "Panel1" : MonThème.BCoulFormCopModAPanel1.Init(ChoiCoul)
                    Case "Panel2" : MonThème.BCoulFormCopModAPanel2.Init(ChoiCoul)
                    Case "Panel3" : MonThème.BCoulFormCopModAPanel3.Init(ChoiCoul)
                    Case "Panel4" : MonThème.BCoulFormCopModAPanel4.Init(ChoiCoul)
                    Case "VacADispo" : MonThème.BCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit" : MonThème.BCoulFormCopModAMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa" : MonThème.BCoulFormCopModAMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec" : MonThème.BCoulFormCopModACrenCons.Init(ChoiCoul)
                    Case "DefZone" : MonThème.BCoulFormCopModACyclePartiel.Init(ChoiCoul)
                    Case "MinHeb" : MonThème.BCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                    ' TBarDurée uses the single BCoulTBarExpress slot in both modes, and only in
                    ' the B branches.
                    Case "TBarDurée" : MonThème.BCoulTBarExpress.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_COP" : MonThème.FCoulFormCopModA.Init(ChoiCoul)
                    Case "Panel1" : MonThème.FCoulFormCopModAPanel1.Init(ChoiCoul)
                    Case "Panel2" : MonThème.FCoulFormCopModAPanel2.Init(ChoiCoul)
                    Case "Panel3" : MonThème.FCoulFormCopModAPanel3.Init(ChoiCoul)
                    Case "Panel4" : MonThème.FCoulFormCopModAPanel4.Init(ChoiCoul)
                    Case "VacADispo" : MonThème.FCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit" : MonThème.FCoulFormCopModAMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa" : MonThème.FCoulFormCopModAMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec" : MonThème.FCoulFormCopModACrenCons.Init(ChoiCoul)
                    Case "DefZone" : MonThème.FCoulFormCopModACyclePartiel.Init(ChoiCoul)
                    Case "MinHeb" : MonThème.FCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        Else
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_COP" : MonThème.BCoulFormCopModY.Init(ChoiCoul)
                    Case "Panel1" : MonThème.BCoulFormCopModYPanel1.Init(ChoiCoul)
                    Case "Panel2" : MonThème.BCoulFormCopModYPanel2.Init(ChoiCoul)
                    Case "Panel3" : MonThème.BCoulFormCopModYPanel3.Init(ChoiCoul)
                    Case "Panel4" : MonThème.BCoulFormCopModYPanel4.Init(ChoiCoul)
                    Case "VacADispo" : MonThème.BCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit" : MonThème.BCoulFormCopModYMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa" : MonThème.BCoulFormCopModYMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec" : MonThème.BCoulFormCopModYCrenCons.Init(ChoiCoul)
                    Case "DefZone" : MonThème.BCoulFormCopModYCyclePartiel.Init(ChoiCoul)
                    Case "MinHeb" : MonThème.BCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                    Case "TBarDurée" : MonThème.BCoulTBarExpress.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_COP" : MonThème.FCoulFormCopModY.Init(ChoiCoul)
                    Case "Panel1" : MonThème.FCoulFormCopModYPanel1.Init(ChoiCoul)
                    Case "Panel2" : MonThème.FCoulFormCopModYPanel2.Init(ChoiCoul)
                    Case "Panel3" : MonThème.FCoulFormCopModYPanel3.Init(ChoiCoul)
                    Case "Panel4" : MonThème.FCoulFormCopModYPanel4.Init(ChoiCoul)
                    Case "VacADispo" : MonThème.FCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit" : MonThème.FCoulFormCopModYMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa" : MonThème.FCoulFormCopModYMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec" : MonThème.FCoulFormCopModYCrenCons.Init(ChoiCoul)
                    Case "DefZone" : MonThème.FCoulFormCopModYCyclePartiel.Init(ChoiCoul)
                    Case "MinHeb" : MonThème.FCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        End If
        ' MAJ_Thème runs only when an element was selected. It clears the name itself, so this
        ' test has to come after every slot assignment above.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

End Class
