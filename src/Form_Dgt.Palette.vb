' Lets the user recolour areas of the form and holds a few toolbar actions. Mouse-down handlers
' store a key for the clicked area in the shared ControlNameSelected. The two palette menu items
' then open a palette dialog and, if it succeeds, pass ChoiCoul to the MonThème entry that matches
' that key, ModAll and CoulForB, then call MAJ_Thème. A palette click must therefore come after a
' mouse-down on the target area; while the key is empty no entry changes and MAJ_Thème is skipped.
' The other handlers open the parameters form, show the max/min view and toggle team editing
' behind an administrator code.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math

Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Runs after the first palette dialog. Three things pick one of up to 32 theme entries: ModAll
    ''' picks the A or Y family, CoulForB picks the B or F prefix, and the stored key picks the
    ''' area.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As System.Object, e As System.EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        ' If the dialog was not confirmed, the handler leaves before any theme entry or MAJ_Thème
        ' is touched.
        If Not Form_AIN.PaletteOk Then Exit Sub
        If ModAll Then
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.BCoulFormDgtModA.Init(ChoiCoul)
                    ' The Renfort entry changes only when DgtId.ARenfort is set. Otherwise nothing
                    ' is initialised here, but MAJ_Thème below still runs because the key is not
                    ' empty.
                    Case "Renfort" : If DgtId.ARenfort Then MonThème.BCoulFormANTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.BCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.BCoulFormDgtModALblVac.Init(ChoiCoul)
                    ' The "MaxAccord" key feeds the VacADispo entry, not an entry named after
                    ' MaxAccord.
                    Case "MaxAccord" : MonThème.BCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                    ' The "Hebdo" key feeds the LblOTT entry.
                    Case "Hebdo" : MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.BCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            Else
                ' This branch maps the same keys as the B branch above, onto the F-prefixed
                ' entries.
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.FCoulFormDgtModA.Init(ChoiCoul)
                    Case "Renfort" : If DgtId.ARenfort Then MonThème.FCoulFormANTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.FCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.FCoulFormDgtModALblVac.Init(ChoiCoul)
                    Case "MaxAccord" : MonThème.FCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo" : MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.FCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        Else
            ' When ModAll is False the Y-family entries are used. The Renfort gate there reads
            ' DgtId.YRenfort instead of ARenfort.
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.BCoulFormDgtModY.Init(ChoiCoul)
                    Case "Renfort" : If DgtId.YRenfort Then MonThème.BCoulFormYNTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.BCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.BCoulFormDgtModYLblVac.Init(ChoiCoul)
                    Case "MaxAccord" : MonThème.BCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo" : MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.BCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.FCoulFormDgtModY.Init(ChoiCoul)
                    Case "Renfort" : If DgtId.YRenfort Then MonThème.FCoulFormYNTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.FCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.FCoulFormDgtModYLblVac.Init(ChoiCoul)
                    Case "MaxAccord" : MonThème.FCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo" : MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.FCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        End If
        ' Any non-empty key triggers MAJ_Thème, even an unknown key or a blocked Renfort case, so
        ' the theme is re-applied without changes in those cases.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Same mapping as PAL1_TSMI_Click, except that it opens the second palette dialog. Any key or
    ''' entry added to one handler must be copied to the other, or the two palettes will colour
    ''' different areas.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As System.Object, e As System.EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If ModAll Then
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.BCoulFormDgtModA.Init(ChoiCoul)
                    Case "Renfort" : If DgtId.ARenfort Then MonThème.BCoulFormANTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.BCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.BCoulFormDgtModALblVac.Init(ChoiCoul)
                    Case "MaxAccord" : MonThème.BCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo" : MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.BCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.FCoulFormDgtModA.Init(ChoiCoul)
                    Case "Renfort" : If DgtId.ARenfort Then MonThème.FCoulFormANTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.FCoulFormDgtModAPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.FCoulFormDgtModALblVac.Init(ChoiCoul)
                    Case "MaxAccord" : MonThème.FCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo" : MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.FCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        Else
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.BCoulFormDgtModY.Init(ChoiCoul)
                    Case "Renfort" : If DgtId.YRenfort Then MonThème.BCoulFormYNTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.BCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.BCoulFormDgtModYLblVac.Init(ChoiCoul)
                    Case "MaxAccord" : MonThème.BCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.BCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo" : MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.BCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_DGT" : MonThème.FCoulFormDgtModY.Init(ChoiCoul)
                    Case "Renfort" : If DgtId.YRenfort Then MonThème.FCoulFormYNTRenfort.Init(ChoiCoul)
                    Case "PanelDep" : MonThème.FCoulFormDgtModYPanelDep.Init(ChoiCoul)
                    Case "LblVac" : MonThème.FCoulFormDgtModYLblVac.Init(ChoiCoul)
                    Case "MaxAccord" : MonThème.FCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "CptOTT" : MonThème.FCoulFormYNTEcarDeVis.Init(ChoiCoul)
                    Case "Hebdo" : MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                    Case "MaxEtMinHeb" : MonThème.FCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        End If
        ' Same rule as the first palette handler: re-apply whenever a key is set.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    Private Sub Form_Dgt_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' A click on the bare form surface targets the whole-form colour entry.
        ControlNameSelected = "Form_DGT"
    End Sub
    Private Sub CheckRenfort_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckRenfort.MouseDown
        ControlNameSelected = "Renfort"
    End Sub
    Private Sub LblVac_MouseDown(sender As Object, e As MouseEventArgs) Handles Lbl_Compétences.MouseDown
        ControlNameSelected = "LblVac"
    End Sub
    ''' <summary>
    ''' Records the "MaxAccord" key so that the next palette choice goes to the VacADispo entry.
    ''' </summary>
    Private Sub BttnMaxAccord_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "MaxAccord"
    End Sub
    ''' <summary>
    ''' Creates FormPar once, as an MDI child of FormParent, and reuses it on later clicks. Because
    ''' of the colon, MdiParent is set only in the same step that creates the form.
    ''' </summary>
    Private Sub BttnBaseHor_Click(sender As System.Object, e As System.EventArgs) Handles BttnObjectif.Click
        If FormPar Is Nothing Then FormPar = New Form_PAR() : FormPar.MdiParent = FormParent
        FormPar.Rafraichir(16)
        ' Places FormPar directly above this form, with its bottom edge on this form's top. For
        ' example, this form at Y=300 and FormPar 200 high put FormPar at Y=100.
        FormPar.Location = New Point(Me.Location.X, Me.Location.Y - FormPar.Size.Height)
        FormPar.Activate()
        FormPar.Show()
    End Sub
    Private Sub BttnSurPlus_Click(sender As System.Object, e As System.EventArgs) Handles BttnSurPlus.Click
        Form_AIN.Montrer_MaxMix()
    End Sub
    ''' <summary>
    ''' Returns True at once when no administrator code is set. Otherwise it asks until the user
    ''' types the code (True) or leaves the reply empty (False).
    ''' </summary>
    Private Function AdministratOk(Titre As String, Messa As String) As Boolean
        Dim Ret As String = ""
        Dim RetB As Boolean = True
        ' The code comes from the first entry of ClsVac.lstVac, with spaces trimmed, so that list
        ' must hold at least one entry.
        Dim Adminis As String = ClsVac.lstVac(0).CodAdmin().Trim(" "c)
        If Not String.IsNullOrWhiteSpace(Adminis) Then
            Do While RetB
                Ret = MonDial_MoreSol(Titre, Messa, "", Ico_Admin, "")
                ' The loop goes on only for a non-empty wrong answer. An empty reply ends it and
                ' acts as a cancel.
                RetB = Ret <> "" And Ret <> Adminis
                If RetB Then MonDial_Ok(Veuillez_recommencer_Txt, CODE_INEXACT_Txt, "", Ico_Interdiction)
            Loop
        End If
        ' With the code "1234", typing "12" shows the error and asks again, typing "1234" returns
        ' True, and an empty reply returns False.
        Return Ret = Adminis Or String.IsNullOrWhiteSpace(Adminis)
    End Function
    ''' <summary>
    ''' Leaving team-edit mode needs no code. Entering it needs AdministratOk to pass. In both cases
    ''' the setting is flipped before RedimFormMorf_Dgt is called.
    ''' </summary>
    Private Sub BttnTeam_Click(sender As System.Object, e As System.EventArgs) Handles BttnEdiTeam.Click
        If My.Settings.ModEdiTeam Then
            My.Settings.ModEdiTeam = Not My.Settings.ModEdiTeam
            Form_AIN.RedimFormMorf_Dgt()
            ' Editing is blocked again once team-edit mode is switched off.
            BloquEdit = True
        Else
            If AdministratOk("  " & BullAid_BttnEdiTeam_txt & ".", Taper_CodAdmin_Txt) Then
                My.Settings.ModEdiTeam = Not My.Settings.ModEdiTeam
                ' Editing is unblocked only after the code check has succeeded.
                BloquEdit = False
                Form_AIN.RedimFormMorf_Dgt()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the same view as the surplus button.
    ''' </summary>
    Private Sub BttnDeficit_Click(sender As System.Object, e As System.EventArgs) Handles BttnDeficit.Click
        Form_AIN.Montrer_MaxMix()
    End Sub
    ''' <summary>
    ''' The panel, both spin boxes and the hour label all store "CptOTT", so a click on any of them
    ''' targets the same EcarDeVis colour entry.
    ''' </summary>
    Private Sub PanelCptVis_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelVisOtt.MouseDown
        ControlNameSelected = "CptOTT"
    End Sub
    Private Sub UpDoOttHr_MouseDown(sender As Object, e As MouseEventArgs) Handles UpDoOttHr.MouseDown
        ControlNameSelected = "CptOTT"
    End Sub
    Private Sub UpDoOttMn_MouseDown(sender As Object, e As MouseEventArgs) Handles UpDoOttMn.MouseDown
        ControlNameSelected = "CptOTT"
    End Sub
    Private Sub LblOttHr_MouseDown(sender As Object, e As MouseEventArgs) Handles LblOttHr.MouseDown
        ControlNameSelected = "CptOTT"
    End Sub
    ''' <summary>
    ''' The panel and its label share the "PanelDep" key, so either one selects the same theme
    ''' entry.
    ''' </summary>
    Private Sub PanelDepend_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelDepend.MouseDown
        ControlNameSelected = "PanelDep"
    End Sub
    Private Sub LblDepend_MouseDown(sender As Object, e As MouseEventArgs) Handles LblDepend.MouseDown
        ControlNameSelected = "PanelDep"
    End Sub
    ''' <summary>
    ''' The weekly panel stores "Hebdo", which maps to the LblOTT entry.
    ''' </summary>
    Private Sub PanelHebdo_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelHebdo.MouseDown
        ControlNameSelected = "Hebdo"
    End Sub
    ''' <summary>
    ''' The min and max weekly labels share one key, so both take their colour from a single entry.
    ''' </summary>
    Private Sub LblMinHeb_MouseDown(sender As Object, e As MouseEventArgs) Handles LblMinHeb.MouseDown
        ControlNameSelected = "MaxEtMinHeb"
    End Sub
    Private Sub LblMaxHeb_MouseDown(sender As Object, e As MouseEventArgs) Handles LblMaxHeb.MouseDown
        ControlNameSelected = "MaxEtMinHeb"
    End Sub
End Class
