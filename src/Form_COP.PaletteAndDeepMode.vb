' Lets the user recolor this form's parts from a palette and set its "deep" options, storing each
' choice for the active side, A when ModAll is true and Y otherwise. The MouseDown handlers record
' a key for the clicked control in ControlNameSelected. The palette menu handler later reads that
' key, together with ModAll and CoulForB, to pick which MonThème entry receives ChoiCoul, then
' calls MAJ_Thème. Most option handlers act only while SaisieActive is true and write to
' My.Settings, the matching cached field and ClsAll or ClsYll. The two increment routines compare
' each up-down's value with a stored previous value to choose the step for the next click.
Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form

#Region "Déclarations"

#End Region

#Region "Modif Couleurs"

    ''' <summary>
    ''' Picks one of four MonThème families: ModAll chooses the A or Y entries, and CoulForB chooses
    ''' the B-prefixed or F-prefixed ones. ControlNameSelected then chooses the entry. A key with no
    ''' matching Case leaves every entry unchanged.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click

        Form_AIN.OpenDialogPAL2()
        ' Nothing is changed if the palette dialog did not report a valid choice.
        If Not Form_AIN.PaletteOk Then Exit Sub

        If ModAll Then

            If CoulForB Then

                ' On the A side, "DefZone" maps to the CyclePartiel entry and "MinHeb" to
                ' MaxEtMinHeb. "TBarDurée" uses BCoulTBarExpress, the same entry used on the Y
                ' side.
                Select Case ControlNameSelected
                    Case "Form_COP" : MonThème.BCoulFormCopModA.Init(ChoiCoul)
                    Case "Panel1" : MonThème.BCoulFormCopModAPanel1.Init(ChoiCoul)
                    Case "Panel2" : MonThème.BCoulFormCopModAPanel2.Init(ChoiCoul)
                    Case "Panel3" : MonThème.BCoulFormCopModAPanel3.Init(ChoiCoul)
                    Case "Panel4" : MonThème.BCoulFormCopModAPanel4.Init(ChoiCoul)
                    Case "MaxHrConsec" : MonThème.BCoulFormCopModAMaxHrConsec.Init(ChoiCoul)
                    Case "VacADispo" : MonThème.BCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "MaxDeTouVa" : MonThème.BCoulFormCopModAMaxDeTouVa.Init(ChoiCoul)
                    Case "MaxDeWET" : MonThème.BCoulFormCopModAMaxDeWET.Init(ChoiCoul)
                    Case "DefZone" : MonThème.BCoulFormCopModACyclePartiel.Init(ChoiCoul)
                    Case "MinHeb" : MonThème.BCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                    Case "TBarDurée" : MonThème.BCoulTBarExpress.Init(ChoiCoul)
                End Select

            Else

                ' The F families have no "TBarDurée" case, so choosing the track bar with CoulForB
                ' false changes no color.
                Select Case ControlNameSelected
                    Case "Form_COP" : MonThème.FCoulFormCopModA.Init(ChoiCoul)
                    Case "Panel1" : MonThème.FCoulFormCopModAPanel1.Init(ChoiCoul)
                    Case "Panel2" : MonThème.FCoulFormCopModAPanel2.Init(ChoiCoul)
                    Case "Panel3" : MonThème.FCoulFormCopModAPanel3.Init(ChoiCoul)
                    Case "Panel4" : MonThème.FCoulFormCopModAPanel4.Init(ChoiCoul)
                    Case "MaxHrConsec" : MonThème.FCoulFormCopModAMaxHrConsec.Init(ChoiCoul)
                    Case "VacADispo" : MonThème.FCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "MaxDeTouVa" : MonThème.FCoulFormCopModAMaxDeTouVa.Init(ChoiCoul)
                    Case "MaxDeWET" : MonThème.FCoulFormCopModAMaxDeWET.Init(ChoiCoul)
                    Case "DefZone" : MonThème.FCoulFormCopModACyclePartiel.Init(ChoiCoul)
                    Case "MinHeb" : MonThème.FCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select

            End If

        ElseIf CoulForB Then

            ' Only the Y side has the "MaxDeWECT" and "MaxDeWELC" keys.
            Select Case ControlNameSelected
                Case "Form_COP" : MonThème.BCoulFormCopModY.Init(ChoiCoul)
                Case "Panel1" : MonThème.BCoulFormCopModYPanel1.Init(ChoiCoul)
                Case "Panel2" : MonThème.BCoulFormCopModYPanel2.Init(ChoiCoul)
                Case "Panel3" : MonThème.BCoulFormCopModYPanel3.Init(ChoiCoul)
                Case "Panel4" : MonThème.BCoulFormCopModYPanel4.Init(ChoiCoul)
                Case "MaxHrConsec" : MonThème.BCoulFormCopModYMaxHrConsec.Init(ChoiCoul)
                Case "VacADispo" : MonThème.BCoulFormCopModYVacADispo.Init(ChoiCoul)
                Case "MaxDeTouVa" : MonThème.BCoulFormCopModYMaxDeTouVa.Init(ChoiCoul)
                Case "MaxDeWET" : MonThème.BCoulFormCopModYMaxDeWET.Init(ChoiCoul)
                Case "MaxDeWECT" : MonThème.BCoulFormCopModYMaxDeWECT.Init(ChoiCoul)
                Case "MaxDeWELC" : MonThème.BCoulFormCopModYMaxDeWELC.Init(ChoiCoul)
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
                Case "MaxHrConsec" : MonThème.FCoulFormCopModYMaxHrConsec.Init(ChoiCoul)
                Case "VacADispo" : MonThème.FCoulFormCopModYVacADispo.Init(ChoiCoul)
                Case "MaxDeTouVa" : MonThème.FCoulFormCopModYMaxDeTouVa.Init(ChoiCoul)
                Case "MaxDeWET" : MonThème.FCoulFormCopModYMaxDeWET.Init(ChoiCoul)
                Case "MaxDeWECT" : MonThème.FCoulFormCopModYMaxDeWECT.Init(ChoiCoul)
                Case "MaxDeWELC" : MonThème.FCoulFormCopModYMaxDeWELC.Init(ChoiCoul)
                Case "DefZone" : MonThème.FCoulFormCopModYCyclePartiel.Init(ChoiCoul)
                Case "MinHeb" : MonThème.FCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
            End Select

        End If

        ' An empty key means no control has been clicked yet, so the theme is not reapplied. A
        ' non-empty key that matched no Case still triggers MAJ_Thème.
        If Not ControlNameSelected = "" Then MAJ_Thème()

    End Sub

    ''' <summary>
    ''' Each MouseDown handler stores the key that PAL2_TSMI_Click uses to choose the theme entry.
    ''' </summary>
    Private Sub Form_COP_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ControlNameSelected = "Form_COP"

    End Sub

    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown

        ControlNameSelected = "Panel1"

    End Sub

    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown

        ControlNameSelected = "Panel2"

    End Sub

    Private Sub Panel3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown

        ControlNameSelected = "Panel3"

    End Sub

    Private Sub Panel4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseDown

        ControlNameSelected = "Panel4"

    End Sub

    Private Sub LblMaxHrConsec_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblMaxHrConsec.MouseDown

        ControlNameSelected = "MaxHrConsec"

    End Sub

    Private Sub LblJrsConsec_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblJrsConsec.MouseDown

        ' This label shares the "MaxHrConsec" key, so clicking either label recolors the same
        ' entry.
        ControlNameSelected = "MaxHrConsec"

    End Sub

    Private Sub CheckMaxDeTouVa_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckMaxDeTouVa.MouseDown

        ControlNameSelected = "MaxDeTouVa"

    End Sub

#End Region

#Region "Méthodes Deep"

    ''' <summary>
    ''' Runs only while SaisieActive is true, so setting Checked from code with the flag cleared
    ''' writes nothing. The value goes to the active side's setting, then to its cached field and
    ''' MenuDeep, and the matching class rebuilds its combinations.
    ''' </summary>
    Private Sub CheckExpress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckExpress.CheckedChanged

        If SaisieActive Then

            If ModAll Then

                My.Settings.ModeDeepA = CheckExpress.Checked
                My_Settings_ModeDeepA = My.Settings.ModeDeepA
                MenuDeep = My_Settings_ModeDeepA
                ClsAll.INIT_CombiDesKol()

            Else

                My.Settings.ModeDeepY = CheckExpress.Checked
                My_Settings_ModeDeepY = My.Settings.ModeDeepY
                MenuDeep = My_Settings_ModeDeepY
                ClsYll.INIT_CombiDesKol()

            End If

            ' FormPar is refreshed only if it exists and its ParEnCours equals 10.
            If FormPar IsNot Nothing Then If FormPar.ParEnCours = 10 Then FormPar.Rafraichir(10)

            ' The Menu button caption follows the new MenuDeep value.
            If MenuDeep Then
                BttnMenu.Text = FormCOP_BttnMenu_v1_Txt
            Else
                BttnMenu.Text = FormCOP_BttnMenu_v2_Txt
            End If

            construire() ' il faut régénérer l'InfoBulle du bouton Menu au cas où la demande d'aide soit demandée
            Rafraichir()

        End If

    End Sub

    Private Sub CheckVariSol_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckVariSol.CheckedChanged

        ' VariSol has no A/Y split, so one shared setting is written.
        If SaisieActive Then My.Settings.VariSol = CheckVariSol.Checked

    End Sub

    ''' <summary>
    ''' In VB, And binds tighter than Or, so this tests (ModAll And ModeDeepA) Or (Not ModAll And
    ''' ModeDeepY), which is the deep flag of the active side.
    ''' </summary>
    Private Sub Colorer_CheckExpress()

        If ModAll And My_Settings_ModeDeepA Or Not ModAll And My_Settings_ModeDeepY Then

            CheckExpress.BackColor = Color.Black
            CheckExpress.ForeColor = Color.Cyan

        Else

            CheckExpress.BackColor = Color.Gray
            CheckExpress.ForeColor = Color.White

        End If

    End Sub

    ''' <summary>
    ''' Sets fixed colors whatever the deep state.
    ''' </summary>
    Private Sub ColorInv_CheckExpress()

        CheckExpress.BackColor = Color.LightGray
        CheckExpress.ForeColor = Color.Cyan

    End Sub

    ''' <summary>
    ''' Resets the active side's speed to 100 and puts the track bar at position 19. SaisieActive is
    ''' cleared around the assignment, matching the guard used by this file's handlers, so a handler
    ''' that checks the flag ignores the change made in code.
    ''' </summary>
    Private Sub BttnDéfExpress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If ModAll Then

            My_Settings_SpeedADeep = 100

            SaisieActive = False
            TBarDurée.Value = 19
            SaisieActive = True

            Rafraichir_LblDurée(My_Settings_SpeedADeep)

        Else

            My_Settings_SpeedYDeep = 100

            SaisieActive = False
            TBarDurée.Value = 19
            SaisieActive = True

            Rafraichir_LblDurée(My_Settings_SpeedYDeep)

        End If

    End Sub

    ''' <summary>
    ''' Form_AID is created only once, as an MDI child of FormParent, and reused on later clicks. It
    ''' then shows help page 4.
    ''' </summary>
    Private Sub BttnAide_Click(sender As Object, e As EventArgs) Handles BttnAidExpress.Click

        If FormAID Is Nothing Then FormAID = New Form_AID With {.MdiParent = FormParent}

        FormAID.Voir_Aide(4)

    End Sub

    ''' <summary>
    ''' The track bar gets its own key only when WhitBG is on and ExceptParam is off. Otherwise a
    ''' click on it selects "Panel2", so the palette recolors the panel instead.
    ''' </summary>
    Private Sub TBarDurée_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TBarDurée.MouseDown

        If My.Settings.WhitBG And Not My.Settings.ExceptParam Then

            ControlNameSelected = "TBarDurée"

        Else

            ControlNameSelected = "Panel2"

        End If

    End Sub

    ''' <summary>
    ''' One checkbox sets both the Max and Min quota flags of the active side to the same value. The
    ''' side's quota and button forms are refreshed only if they are open.
    ''' </summary>
    Private Sub CheckQuotas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckQuotas.CheckedChanged

        If SaisieActive Then

            If ModAll Then

                My.Settings.OptaQuotaMax = CheckQuotas.Checked
                My.Settings.OptaQuotaMin = CheckQuotas.Checked
                If FormQAS IsNot Nothing Then FormQAS.Rafraichir()
                If FormANT IsNot Nothing Then FormANT.Colorer_Bttn_Che()

            Else

                My.Settings.OptyQuotaMax = CheckQuotas.Checked
                My.Settings.OptyQuotaMin = CheckQuotas.Checked
                If FormQYS IsNot Nothing Then FormQYS.Rafraichir()
                If FormYNT IsNot Nothing Then FormYNT.Colorer_Bttn_Che()

            End If

            ' The quotas button is shown only while quotas are enabled.
            BttnQuotas.Visible = CheckQuotas.Checked

        End If

    End Sub

    ''' <summary>
    ''' Extens cycles through 0, 1, 2, 3. For example, from 3 it becomes (3+1) Mod 4 = 0. The result
    ''' is stored for the active side before the layout is rebuilt.
    ''' </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click

        Extens = (Extens + 1) Mod 4

        If ModAll Then My.Settings.ExtensA = Extens Else My.Settings.ExtensY = Extens

        construire()

    End Sub

    ''' <summary>
    ''' When AutoDeep is on, the manual duration track bar is disabled and its label hidden. The
    ''' active side's class then recomputes its maximum elapsed time.
    ''' </summary>
    Private Sub CheckAutoDeep_CheckedChanged(sender As Object, e As EventArgs) Handles CheckAutoDeep.CheckedChanged

        If SaisieActive Then
            My.Settings.AutoDeep = CheckAutoDeep.Checked
            TBarDurée.Enabled = Not My.Settings.AutoDeep
            LblDurée.Visible = Not My.Settings.AutoDeep
            If ModAll Then ClsAll.INIT_MaxElapsed() Else ClsYll.INIT_MaxElapsed()
        End If

    End Sub

#End Region

#Region "UpDowns"

    ''' <summary>
    ''' Old_UpDoBifur must hold the previous value, since it is not updated here. Rising from 9 to
    ''' 10 sets the step to 10, so the next up click gives 20. Falling from 20 to 10 keeps the step
    ''' at 10, and falling to 9 sets it to 1.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoBifur()

        ' An unchanged value is treated as going down.
        If Old_UpDoBifur < UpDoBifur.Value Then ' on avance

            If UpDoBifur.Value >= 100 Then
                UpDoBifur.Increment = 100
            ElseIf UpDoBifur.Value >= 10 Then
                UpDoBifur.Increment = 10
            Else
                UpDoBifur.Increment = 1
            End If

        Else ' on recule

            ' When going down, the same thresholds are tested from the bottom, so each band keeps
            ' the step it had on the way up.
            If UpDoBifur.Value < 10 Then
                UpDoBifur.Increment = 1
            ElseIf UpDoBifur.Value < 100 Then
                UpDoBifur.Increment = 10
            Else
                UpDoBifur.Increment = 100
            End If

        End If

    End Sub

    ''' <summary>
    ''' Going up, the step is 5 below 30, 10 from 30, 60 from 60 and 100 from 600. Rising from 55 to
    ''' 60 sets the step to 60, so the next click gives 120. Old_UpDoRelance must be kept up to date
    ''' by the caller.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoRelance()

        If Old_UpDoRelance < UpDoRelance.Value Then ' on avance

            If UpDoRelance.Value >= 600 Then
                UpDoRelance.Increment = 100
            ElseIf UpDoRelance.Value >= 60 Then
                UpDoRelance.Increment = 60
            ElseIf UpDoRelance.Value >= 30 Then
                UpDoRelance.Increment = 10
            Else
                UpDoRelance.Increment = 5
            End If

        Else ' on recule

            ' Going down, the same bands apply. A value of 45, for example, keeps a step of 10,
            ' and below 30 the step returns to 5.
            If UpDoRelance.Value < 30 Then
                UpDoRelance.Increment = 5
            ElseIf UpDoRelance.Value < 60 Then
                UpDoRelance.Increment = 10
            ElseIf UpDoRelance.Value < 600 Then
                UpDoRelance.Increment = 60
            Else
                UpDoRelance.Increment = 100
            End If

        End If

    End Sub

#End Region

End Class
