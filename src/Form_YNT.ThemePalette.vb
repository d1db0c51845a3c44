' Lets the user recolour parts of this form's theme. A palette dialog returns a colour, ChoiCoul,
' which is written into one MonThème entry, and MAJ_Thème then redraws the theme. The entry
' depends on the last clicked item in ControlNameSelected, on CoulForB, and for some buttons on
' the current ClsYll or FormYll state. Clicking the form background sets the form itself as the
' target. The closing handler clears the FormYNT reference and also closes FormYTT.
Imports System.Drawing.Drawing2D
Imports WindowsApplication.Form_AIN
Imports WindowsApplication.Form_APP
Imports WindowsApplication.OBase
Imports System.Windows.Forms.VisualStyles
Partial Public Class Form_YNT
    Inherits Form

    ''' <summary>
    ''' Opens the palette dialog and, if it is confirmed, applies the chosen colour to the theme
    ''' entry of the selected control.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        ' When the dialog is not confirmed the method stops here, so no theme entry changes and
        ' nothing is redrawn.
        If Not Form_AIN.PaletteOk Then Exit Sub
        ' CoulForB True writes to the B-prefixed entries, and False writes to the matching
        ' F-prefixed entries in the second Select Case.
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    ' One button maps to two entries chosen by current state, so only the entry
                    ' for the state now shown gets the colour.
                    If ClsYll.UneVacRestApourv Then
                        MonThème.BCoulFormYNTPourv.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYNTExced.Init(ChoiCoul)
                    End If
                Case "Bttn_Res"
                    MonThème.BCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt"
                    MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                Case "Bttn_Nom"
                    MonThème.BCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre"
                    MonThème.BCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    ' Bttn_CptJ and Bttn_CptN share the On and Of entries, so colouring either
                    ' button also changes the other when it is in the same state.
                    If FormYll.VoirTotJ Then
                        MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "Bttn_CptN"
                    If FormYll.VoirTotN Then
                        MonThème.BCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "EcarDeVis"
                    ' When Zérotage is False this label writes into an entry whose name belongs to
                    ' the YTT form, so that entry changes as well.
                    If ClsYll.Zérotage Then
                        MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYTTLblCptAtt.Init(ChoiCoul)
                    End If
                Case "Bttn_Sol"
                    ' Three outcomes: NumDeSolRet 2 with StopReChe False gives Good, 2 with True
                    ' gives MiGood, and 0 or below gives NoGood.
                    If ClsYll.NumDeSolRet > 0 Then
                        If ClsYll.StopReChe Then
                            MonThème.BCoulOptInfo_MiGood.Init(ChoiCoul)
                        Else
                            MonThème.BCoulOptInfo_Good.Init(ChoiCoul)
                        End If
                    Else
                        MonThème.BCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                Case "Bttn_Shared"
                    MonThème.BCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        Else
            ' Mirrors the branch above case for case, using the F-prefixed entries.
            Select Case ControlNameSelected
                Case "Form_YNT"
                    MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "Bttn_Che"
                    If ClsYll.UneVacRestApourv Then
                        MonThème.FCoulFormYNTPourv.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYNTExced.Init(ChoiCoul)
                    End If
                Case "Bttn_Res"
                    MonThème.FCoulFormYNTBttnRes.Init(ChoiCoul)
                Case "TypCpt"
                    MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                Case "Bttn_Nom"
                    MonThème.FCoulFormYNTBttnNom.Init(ChoiCoul)
                Case "Bttn_Pre"
                    MonThème.FCoulFormYNTBttnPre.Init(ChoiCoul)
                Case "Bttn_CptJ"
                    If FormYll.VoirTotJ Then
                        MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "Bttn_CptN"
                    If FormYll.VoirTotN Then
                        MonThème.FCoulFormYNTBttnOn.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYNTBttnOf.Init(ChoiCoul)
                    End If
                Case "EcarDeVis"
                    If ClsYll.Zérotage Then
                        MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYTTLblCptAtt.Init(ChoiCoul)
                    End If
                Case "Bttn_Sol"
                    If ClsYll.NumDeSolRet > 0 Then
                        If ClsYll.StopReChe Then
                            MonThème.FCoulOptInfo_MiGood.Init(ChoiCoul)
                        Else
                            MonThème.FCoulOptInfo_Good.Init(ChoiCoul)
                        End If
                    Else
                        MonThème.FCoulOptInfo_NoGood.Init(ChoiCoul)
                    End If
                Case "Bttn_Shared"
                    MonThème.FCoulFormYTTVisShared.Init(ChoiCoul)
            End Select
        End If

        ' An empty selection matches no case above, so the redraw is skipped. Any other name still
        ' triggers a redraw, even one that no case handles.
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If


    End Sub
    Private Sub Form_YNT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Makes the form background the target of the next palette choice.
        ControlNameSelected = "Form_YNT"
    End Sub
    Private Sub Form_OTT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Clears the shared reference so other code sees that this form is gone.
        FormYNT = Nothing
        ' Closes FormYTT with this form, but only while it exists.
        If FormYTT IsNot Nothing Then
            FormYTT.Close()
        End If
    End Sub

End Class
