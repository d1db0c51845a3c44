' Lets the user recolour one element of this form from a palette dialog. The name in
' ControlNameSelected decides which theme entry gets the colour, and for some elements the current
' state of BBase values narrows the choice further. A mouse-down on the form surface sets that
' name to "Form_ANT", and the palette menu handler reads it. The handler then writes
' OBase.ChoiCoul into one of two parallel sets of OBase.MonThème entries: the B-prefixed set when
' OBase.CoulForB is true, the F-prefixed set otherwise. Finally it reapplies the theme through
' MAJ_Thème.
Partial Public Class Morf_ANT
    Inherits System.Windows.Forms.Form

    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        ' When the dialog leaves PaletteOk false, no theme entry changes and MAJ_Thème is not
        ' called.
        If Not Form_AIN.PaletteOk Then Exit Sub
        ' Both Select blocks list the same element names in the same order and differ only in the
        ' entry prefix, so an element added to one block must also be added to the other to behave
        ' the same for both values of CoulForB.
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Form_ANT"
                    OBase.MonThème.BCoulFormAll.Init(OBase.ChoiCoul)
                Case "Bttn_Che"
                    ' The entry that takes the colour depends on UneVacRestApourv at the moment of
                    ' the click. The other entry of the pair keeps its previous colour.
                    If BBase.KlsAll.UneVacRestApourv() Then
                        OBase.MonThème.BCoulFormANTPourv.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.BCoulFormANTExced.Init(OBase.ChoiCoul)
                    End If
                Case "Bttn_Res"
                    OBase.MonThème.BCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt"
                    OBase.MonThème.BCoulFormAllBttnLLibre.Init(OBase.ChoiCoul)
                Case "Bttn_Nom"
                    OBase.MonThème.BCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre"
                    OBase.MonThème.BCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt"
                    OBase.MonThème.BCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "Bttn_CptJ"
                    ' Bttn_CptJ and Bttn_CptN write into the same On/Of pair of entries.
                    ' Recolouring one of them therefore also changes the entry the other uses when
                    ' its own flag has the same value.
                    If BBase.MorfAll.VoJ Then
                        OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                    End If
                Case "Bttn_CptN"
                    If BBase.MorfAll.VoN Then
                        OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                    End If
                Case "BttnInd"
                    OBase.MonThème.BCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Case "EcarDeVis"
                    ' When Zérotage is false, the colour goes to the FormATTLblCptAtt entry rather
                    ' than the EcarDeVis one.
                    If BBase.KlsAll.Zérotage = True Then
                        OBase.MonThème.BCoulFormANTEcarDeVis.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.BCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                    End If
                Case "EcarDeZon"
                    OBase.MonThème.BCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    ' There are three outcomes. NumDeSolRet above zero with StopReChe true picks
                    ' MiGood, and above zero with StopReChe false picks Good. Zero or below picks
                    ' NoGood whatever StopReChe holds. For example, NumDeSolRet = 3 with StopReChe
                    ' false stores the colour into the Good entry.
                    If BBase.KlsAll.NumDeSolRet > 0 Then
                        If BBase.KlsAll.StopReChe = True Then
                            OBase.MonThème.BCoulOptInfo_MiGood.Init(OBase.ChoiCoul)
                        Else
                            OBase.MonThème.BCoulOptInfo_Good.Init(OBase.ChoiCoul)
                        End If
                    Else
                        OBase.MonThème.BCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If
                    ' Only this element calls Message_PecPourLblSol. It runs after the entry has
                    ' been updated and before MAJ_Thème.
                    Message_PecPourLblSol()
                Case "Bttn_Shared"
                    OBase.MonThème.BCoulFormATTVisShared.Init(OBase.ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_ANT"
                    OBase.MonThème.FCoulFormAll.Init(OBase.ChoiCoul)
                Case "Bttn_Che"
                    If BBase.KlsAll.UneVacRestApourv() Then
                        OBase.MonThème.FCoulFormANTPourv.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.FCoulFormANTExced.Init(OBase.ChoiCoul)
                    End If
                Case "Bttn_Res"
                    OBase.MonThème.FCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt"
                    OBase.MonThème.FCoulFormAllBttnLLibre.Init(OBase.ChoiCoul)
                Case "Bttn_Nom"
                    OBase.MonThème.FCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre"
                    OBase.MonThème.FCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt"
                    OBase.MonThème.FCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "Bttn_CptJ"
                    If BBase.MorfAll.VoJ Then
                        OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                    End If
                Case "Bttn_CptN"
                    If BBase.MorfAll.VoN Then
                        OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                    End If
                Case "BttnInd"
                    OBase.MonThème.FCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Case "EcarDeVis"
                    If BBase.KlsAll.Zérotage = True Then
                        OBase.MonThème.FCoulFormANTEcarDeVis.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.FCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                    End If
                Case "EcarDeZon"
                    OBase.MonThème.FCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    If BBase.KlsAll.NumDeSolRet > 0 Then
                        If BBase.KlsAll.StopReChe = True Then
                            OBase.MonThème.FCoulOptInfo_MiGood.Init(OBase.ChoiCoul)
                        Else
                            OBase.MonThème.FCoulOptInfo_Good.Init(OBase.ChoiCoul)
                        End If
                    Else
                        OBase.MonThème.FCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If
                    Message_PecPourLblSol()
                Case "Bttn_Shared"
                    OBase.MonThème.FCoulFormATTVisShared.Init(OBase.ChoiCoul)
            End Select
        End If
        ' An empty name matches no case, so nothing was stored and the theme is not reapplied. A
        ' non-empty name that matches no case still triggers MAJ_Thème.
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If
    End Sub

    Private Sub Form_ANT_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' In Windows Forms, MouseDown is raised by the control under the pointer, so this fires
        ' only for presses on the form's own surface, not on its child controls.
        ControlNameSelected = "Form_ANT"
    End Sub
End Class
