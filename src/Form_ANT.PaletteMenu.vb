' Two palette menu handlers recolor whichever control the user last picked on this form. Each
' opens a palette dialog on Form_AIN and returns early unless that dialog leaves PaletteOk set. It
' then stores the chosen color OBase.ChoiCoul into one entry of the shared theme OBase.MonThème.
' OBase.CoulForB picks the background (B) or foreground (F) set of entries, and the string
' ControlNameSelected, set by mouse-down handlers such as the form's own below, picks the entry.
' MAJ_Thème is then called to apply the theme.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.Math
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Public Class Form_ANT
    Inherits System.Windows.Forms.Form


#Region "Menu"

    ''' <summary>
    ''' Handler for the first palette menu item; the color it stores comes from the dialog opened by
    ''' OpenDialogPAL1.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        ' A cancelled dialog leaves PaletteOk false, so no theme entry changes and MAJ_Thème is
        ' not called.
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' CoulForB decides which set is written: True means the background entries, False means
        ' the matching foreground entries in the Else branch.
        If OBase.CoulForB Then
            ' A name that matches no Case, including an empty string, falls through the Select and
            ' leaves every entry as it was.
            Select Case ControlNameSelected
                Case "Form_ANT" : OBase.MonThème.BCoulFormAll.Init(OBase.ChoiCoul)
                ' Only the variant that matches the current UneVacRestApourv state is recolored;
                ' the other variant keeps its previous color and shows again when that state
                ' changes.
                Case "Bttn_Che" : If OBase.ClsAll.UneVacRestApourv Then OBase.MonThème.BCoulFormANTPourv.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTExced.Init(OBase.ChoiCoul)
                Case "Bttn_Res" : OBase.MonThème.BCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt" : OBase.MonThème.BCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "Bttn_Nom" : OBase.MonThème.BCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre" : OBase.MonThème.BCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt" : OBase.MonThème.BCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "BttnInd" : OBase.MonThème.BCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                ' Bttn_CptJ and Bttn_CptN write to the same On and Of entries, so recoloring one
                ' button's On state also changes the other's On color.
                Case "Bttn_CptJ" : If OBase.FormAll.VoirTotJ Then OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "Bttn_CptN" : If OBase.FormAll.VoirTotN Then OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                ' When Zérotage is false, the value goes into BCoulFormATTLblCptAtt rather than an
                ' ANT entry, so anything else that reads that theme entry changes too.
                Case "EcarDeVis" : If OBase.ClsAll.Zérotage Then OBase.MonThème.BCoulFormANTEcarDeVis.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                Case "EcarDeZon" : OBase.MonThème.BCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    ' Three outcomes: NumDeSolRet above 0 with StopReChe set picks MiGood, above 0
                    ' without it picks Good, and 0 or below picks NoGood. For example, NumDeSolRet
                    ' = 3 and StopReChe = False recolors Good.
                    If OBase.ClsAll.NumDeSolRet > 0 Then
                        If OBase.ClsAll.StopReChe Then OBase.MonThème.BCoulOptInfo_MiGood.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulOptInfo_Good.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.BCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If
                    ' Message_PecPourLblSol is called only for Bttn_Sol, and only after the entry
                    ' has been updated.
                    Message_PecPourLblSol()
                Case "Bttn_Shared" : OBase.MonThème.BCoulFormATTVisShared.Init(OBase.ChoiCoul)
                Case "Lbl_MaxDeWECT" : OBase.MonThème.BCoulFormCopModAMaxDeWECT.Init(OBase.ChoiCoul)
            End Select
        Else
            ' The foreground branch repeats the background cases one for one, with F-prefixed
            ' entries in place of B-prefixed ones; a change to one branch needs the same change in
            ' the other.
            Select Case ControlNameSelected
                Case "Form_ANT" : OBase.MonThème.FCoulFormAll.Init(OBase.ChoiCoul)
                Case "Bttn_Che" : If OBase.ClsAll.UneVacRestApourv Then OBase.MonThème.FCoulFormANTPourv.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTExced.Init(OBase.ChoiCoul)
                Case "Bttn_Res" : OBase.MonThème.FCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt" : OBase.MonThème.FCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "Bttn_Nom" : OBase.MonThème.FCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre" : OBase.MonThème.FCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt" : OBase.MonThème.FCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "BttnInd" : OBase.MonThème.FCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Case "Bttn_CptJ" : If OBase.FormAll.VoirTotJ Then OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "Bttn_CptN" : If OBase.FormAll.VoirTotN Then OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "EcarDeVis" : If OBase.ClsAll.Zérotage Then OBase.MonThème.FCoulFormANTEcarDeVis.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                Case "EcarDeZon" : OBase.MonThème.FCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    If OBase.ClsAll.NumDeSolRet > 0 Then
                        If OBase.ClsAll.StopReChe Then OBase.MonThème.FCoulOptInfo_MiGood.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulOptInfo_Good.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.FCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If
                    Message_PecPourLblSol()
                Case "Bttn_Shared" : OBase.MonThème.FCoulFormATTVisShared.Init(OBase.ChoiCoul)
                Case "Lbl_MaxDeWECT" : OBase.MonThème.FCoulFormCopModAMaxDeWECT.Init(OBase.ChoiCoul)
            End Select
        End If
        ' Only an empty name skips MAJ_Thème; a non-empty name that matched no Case still triggers
        ' it.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same logic as PAL1_TSMI_Click, but the color comes from the second palette dialog. BttnInd
    ''' is listed in a different place, which has no effect because each Case tests a distinct
    ''' string.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        ' Early exit on a cancelled dialog, as in the first handler.
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' True writes to the background entries and False to the foreground ones, as in the first
        ' handler.
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Form_ANT" : OBase.MonThème.BCoulFormAll.Init(OBase.ChoiCoul)
                Case "Bttn_Che" : If OBase.ClsAll.UneVacRestApourv Then OBase.MonThème.BCoulFormANTPourv.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTExced.Init(OBase.ChoiCoul)
                Case "Bttn_Res" : OBase.MonThème.BCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt" : OBase.MonThème.BCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "Bttn_Nom" : OBase.MonThème.BCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre" : OBase.MonThème.BCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt" : OBase.MonThème.BCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "Bttn_CptJ" : If OBase.FormAll.VoirTotJ Then OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "Bttn_CptN" : If OBase.FormAll.VoirTotN Then OBase.MonThème.BCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "BttnInd" : OBase.MonThème.BCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Case "EcarDeVis" : If OBase.ClsAll.Zérotage Then OBase.MonThème.BCoulFormANTEcarDeVis.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                Case "EcarDeZon" : OBase.MonThème.BCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    ' The same three outcomes as in the first handler: MiGood, Good or NoGood,
                    ' chosen from NumDeSolRet and StopReChe.
                    If OBase.ClsAll.NumDeSolRet > 0 Then
                        If OBase.ClsAll.StopReChe Then OBase.MonThème.BCoulOptInfo_MiGood.Init(OBase.ChoiCoul) Else OBase.MonThème.BCoulOptInfo_Good.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.BCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If
                    Message_PecPourLblSol()
                Case "Bttn_Shared" : OBase.MonThème.BCoulFormATTVisShared.Init(OBase.ChoiCoul)
                Case "Lbl_MaxDeWECT" : OBase.MonThème.BCoulFormCopModAMaxDeWECT.Init(OBase.ChoiCoul)
            End Select
        Else
            ' The foreground cases mirror the background ones above one for one, so both branches
            ' must be kept in step.
            Select Case ControlNameSelected
                Case "Form_ANT" : OBase.MonThème.FCoulFormAll.Init(OBase.ChoiCoul)
                Case "Bttn_Che" : If OBase.ClsAll.UneVacRestApourv Then OBase.MonThème.FCoulFormANTPourv.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTExced.Init(OBase.ChoiCoul)
                Case "Bttn_Res" : OBase.MonThème.FCoulFormANTBttnRes.Init(OBase.ChoiCoul)
                Case "TypCpt" : OBase.MonThème.FCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "Bttn_Nom" : OBase.MonThème.FCoulFormANTBttnNom.Init(OBase.ChoiCoul)
                Case "Bttn_Pre" : OBase.MonThème.FCoulFormANTBttnPre.Init(OBase.ChoiCoul)
                Case "BttnExt" : OBase.MonThème.FCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                Case "Bttn_CptJ" : If OBase.FormAll.VoirTotJ Then OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "Bttn_CptN" : If OBase.FormAll.VoirTotN Then OBase.MonThème.FCoulFormANTBttnOn.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormANTBttnOf.Init(OBase.ChoiCoul)
                Case "BttnInd" : OBase.MonThème.FCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Case "EcarDeVis" : If OBase.ClsAll.Zérotage Then OBase.MonThème.FCoulFormANTEcarDeVis.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulFormATTLblCptAtt.Init(OBase.ChoiCoul)
                Case "EcarDeZon" : OBase.MonThème.FCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                Case "Bttn_Sol"
                    If OBase.ClsAll.NumDeSolRet > 0 Then
                        If OBase.ClsAll.StopReChe Then OBase.MonThème.FCoulOptInfo_MiGood.Init(OBase.ChoiCoul) Else OBase.MonThème.FCoulOptInfo_Good.Init(OBase.ChoiCoul)
                    Else
                        OBase.MonThème.FCoulOptInfo_NoGood.Init(OBase.ChoiCoul)
                    End If
                    Message_PecPourLblSol()
                Case "Bttn_Shared" : OBase.MonThème.FCoulFormATTVisShared.Init(OBase.ChoiCoul)
                Case "Lbl_MaxDeWECT" : OBase.MonThème.FCoulFormCopModAMaxDeWECT.Init(OBase.ChoiCoul)
            End Select
        End If
        ' This guard works the same way as the one in the first handler.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

#End Region

    ''' <summary>
    ''' A click on the form's own surface selects the form, so the next palette choice changes
    ''' BCoulFormAll or FCoulFormAll. The selection stays until another mouse-down handler sets a
    ''' different name.
    ''' </summary>
    Private Sub Form_ANT_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_ANT"
    End Sub

End Class
