' Handles the theme-colour, option and timing controls of a form that serves two modes, picked by
' ModAll: the A settings and objects when it is true, the Y ones when it is false. Each MouseDown
' handler stores a name in ControlNameSelected. The palette menu item then uses that name, with
' CoulForB, to choose which MonThème entry receives ChoiCoul, and redraws through MAJ_Thème.
' Change handlers act only while SaisieActive is true, and code that sets control values itself
' clears that flag first. Option changes write My.Settings, copy the value into a My_Settings_
' field, and refresh whichever Morf forms of the current mode exist.
Imports System.Threading, System.Math

Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing changes unless Form_AIN.OpenDialogPAL2 ends with PaletteOk set. The target is chosen
    ''' in two steps. ModAll picks the ModA or the ModY entries, and CoulForB picks the B entries or
    ''' the F entries. ControlNameSelected then picks the single entry inside that group.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As System.Object, e As System.EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' "TBarDurée" has a case only in the two B branches, and both modes send it to the same
        ' BCoulTBarExpress entry. In the F branches that name matches no case, so no entry is
        ' changed.
        If ModAll Then
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_COP"
                        MonThème.BCoulFormCopModA.Init(ChoiCoul)
                    Case "Panel1"
                        MonThème.BCoulFormCopModAPanel1.Init(ChoiCoul)
                    Case "Panel2"
                        MonThème.BCoulFormCopModAPanel2.Init(ChoiCoul)
                    Case "Panel3"
                        MonThème.BCoulFormCopModAPanel3.Init(ChoiCoul)
                    Case "Panel4"
                        MonThème.BCoulFormCopModAPanel4.Init(ChoiCoul)
                    Case "VacADispo"
                        MonThème.BCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit"
                        MonThème.BCoulFormCopModAMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa"
                        MonThème.BCoulFormCopModAMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec"
                        MonThème.BCoulFormCopModACrenCons.Init(ChoiCoul)
                    Case "DefZone"
                        MonThème.BCoulFormCopModACyclePartiel.Init(ChoiCoul)
                    Case "MinHeb"
                        MonThème.BCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                    Case "TBarDurée"
                        MonThème.BCoulTBarExpress.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_COP"
                        MonThème.FCoulFormCopModA.Init(ChoiCoul)
                    Case "Panel1"
                        MonThème.FCoulFormCopModAPanel1.Init(ChoiCoul)
                    Case "Panel2"
                        MonThème.FCoulFormCopModAPanel2.Init(ChoiCoul)
                    Case "Panel3"
                        MonThème.FCoulFormCopModAPanel3.Init(ChoiCoul)
                    Case "Panel4"
                        MonThème.FCoulFormCopModAPanel4.Init(ChoiCoul)
                    Case "VacADispo"
                        MonThème.FCoulFormCopModAVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit"
                        MonThème.FCoulFormCopModAMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa"
                        MonThème.FCoulFormCopModAMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec"
                        MonThème.FCoulFormCopModACrenCons.Init(ChoiCoul)
                    Case "DefZone"
                        MonThème.FCoulFormCopModACyclePartiel.Init(ChoiCoul)
                    Case "MinHeb"
                        MonThème.FCoulFormCopModAMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        Else
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_COP"
                        MonThème.BCoulFormCopModY.Init(ChoiCoul)
                    Case "Panel1"
                        MonThème.BCoulFormCopModYPanel1.Init(ChoiCoul)
                    Case "Panel2"
                        MonThème.BCoulFormCopModYPanel2.Init(ChoiCoul)
                    Case "Panel3"
                        MonThème.BCoulFormCopModYPanel3.Init(ChoiCoul)
                    Case "Panel4"
                        MonThème.BCoulFormCopModYPanel4.Init(ChoiCoul)
                    Case "VacADispo"
                        MonThème.BCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit"
                        MonThème.BCoulFormCopModYMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa"
                        MonThème.BCoulFormCopModYMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec"
                        MonThème.BCoulFormCopModYCrenCons.Init(ChoiCoul)
                    Case "DefZone"
                        MonThème.BCoulFormCopModYCyclePartiel.Init(ChoiCoul)
                    Case "MinHeb"
                        MonThème.BCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                    Case "TBarDurée"
                        MonThème.BCoulTBarExpress.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_COP"
                        MonThème.FCoulFormCopModY.Init(ChoiCoul)
                    Case "Panel1"
                        MonThème.FCoulFormCopModYPanel1.Init(ChoiCoul)
                    Case "Panel2"
                        MonThème.FCoulFormCopModYPanel2.Init(ChoiCoul)
                    Case "Panel3"
                        MonThème.FCoulFormCopModYPanel3.Init(ChoiCoul)
                    Case "Panel4"
                        MonThème.FCoulFormCopModYPanel4.Init(ChoiCoul)
                    Case "VacADispo"
                        MonThème.FCoulFormCopModYVacADispo.Init(ChoiCoul)
                    Case "MaxAmplit"
                        MonThème.FCoulFormCopModYMaxDeWECT.Init(ChoiCoul)
                    Case "MaxDeTouVa"
                        MonThème.FCoulFormCopModYMaxDeTouVa.Init(ChoiCoul)
                    Case "VacConsec"
                        MonThème.FCoulFormCopModYCrenCons.Init(ChoiCoul)
                    Case "DefZone"
                        MonThème.FCoulFormCopModYCyclePartiel.Init(ChoiCoul)
                    Case "MinHeb"
                        MonThème.FCoulFormCopModYMaxEtMinHeb.Init(ChoiCoul)
                End Select
            End If
        End If

        ' This test looks only at whether the name is empty, not at whether some case matched. A
        ' name with no case, such as "TBarDurée" when CoulForB is false, still triggers MAJ_Thème
        ' with an unchanged theme.
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If

    End Sub

    ''' <summary>
    ''' Clicking the form itself makes the whole form the target of the next palette choice. Any
    ''' mouse button counts.
    ''' </summary>
    Private Sub Form_COP_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ControlNameSelected = "Form_COP"

    End Sub

    Private Sub Panel1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown

        ControlNameSelected = "Panel1"

    End Sub


#Region "Bouton Vacances Consec"

    Private Sub CheckVacConsec_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles CheckCrenConsec.MouseDown

        ControlNameSelected = "VacConsec"

    End Sub

    ''' <summary>
    ''' Saves the checkbox state in the current mode's OptaCrenConsec or OptyCrenConsec setting, and
    ''' mirrors it into the matching My_Settings_ field. The up-down on MorfAnt or MorfYnt is then
    ''' refreshed. ContrôlZon_LLcPln runs on MorfAll or MorfYll, bounded by PreColOtt and DerColOtt
    ''' of KlsAll or KlsYll. Each form is skipped when it is Nothing.
    ''' </summary>
    Private Sub CheckVacConsec_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckCrenConsec.CheckedChanged

        ' When code sets Checked itself with SaisieActive false, nothing is saved or refreshed.
        If SaisieActive Then
            If ModAll Then
                My.Settings.OptaCrenConsec = CheckCrenConsec.Checked
                My_Settings_OptaCrenConsec = My.Settings.OptaCrenConsec
                If MorfAnt IsNot Nothing Then MorfAnt.Rafraichir_UpDo_VacConsec()
                If MorfAll IsNot Nothing Then MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
            Else
                My.Settings.OptyCrenConsec = CheckCrenConsec.Checked
                My_Settings_OptyCrenConsec = My.Settings.OptyCrenConsec
                If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_UpDo_VaConsec()
                If MorfYll IsNot Nothing Then MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
            End If

            Colorer_OptionVacConsec()

            ' After the recolouring, FormMES, if open, recolours its own controls through
            ' Colorer_ControlOcc.
            If FormMES IsNot Nothing Then FormMES.Colorer_ControlOcc()
        End If

    End Sub

    ''' <summary>
    ''' Follows the same save, mirror and refresh steps as the consecutive option, with the
    ''' MaxAmplit settings. At the end it calls FormMES.Colorer_ControlCpt rather than
    ''' Colorer_ControlOcc.
    ''' </summary>
    Private Sub CheckAmplit_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckMaxAmplit.CheckedChanged

        If SaisieActive Then
            If ModAll Then
                My.Settings.OptaMaxAmplit = CheckMaxAmplit.Checked
                My_Settings_OptaMaxAmplit = My.Settings.OptaMaxAmplit
                If MorfAnt IsNot Nothing Then MorfAnt.Rafraichir_UpDo_MaxAmplit()
                If MorfAll IsNot Nothing Then MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
            Else
                My.Settings.OptyMaxAmplit = CheckMaxAmplit.Checked
                My_Settings_OptyMaxAmplit = My.Settings.OptyMaxAmplit
                If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_UpDo_MaxAmplit()
                If MorfYll IsNot Nothing Then MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
            End If

            Colorer_OptionMaxAmplit()

            If FormMES IsNot Nothing Then FormMES.Colorer_ControlCpt()
        End If

    End Sub

    Private Sub CheckMaxAmplit_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles CheckMaxAmplit.MouseDown

        ControlNameSelected = "MaxAmplit"

    End Sub

    ''' <summary>
    ''' Only one VariSol setting exists, so both modes share it. No mirror field is updated and no
    ''' form is refreshed.
    ''' </summary>
    Private Sub CheckVariSol_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckVariSol.CheckedChanged

        If SaisieActive Then
            My.Settings.VariSol = CheckVariSol.Checked
        End If

    End Sub

    ''' <summary>
    ''' Has no SaisieActive guard, so every click toggles the strict flag of the current mode. It
    ''' then derives two flags from the max option and the strict flag. They are never both true,
    ''' and both are false when the max option is off. For example, with OptaMaxDeTouVa True and
    ''' strict going from False to True, MaxDeTouVa becomes False and StricDeTouVa becomes True.
    ''' </summary>
    Private Sub BttnTouVaStrict_Click(sender As System.Object, e As System.EventArgs) Handles BttnTouVaStrict.Click

        If ModAll Then
            My.Settings.MaxDeTouVaStrict = Not My.Settings.MaxDeTouVaStrict
            My_Settings_OptaMaxDeTouVa = My.Settings.OptaMaxDeTouVa And Not My.Settings.MaxDeTouVaStrict
            My_Settings_OptaStricDeTouVa = My.Settings.OptaMaxDeTouVa And My.Settings.MaxDeTouVaStrict
            If MorfAll IsNot Nothing Then MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
            ' In a one-line If, every colon-separated statement belongs to the Then part. Both
            ' Rafraichir_StatTouVa and Bullaide_MaxDeTouVa run only when MorfAnt exists.
            If MorfAnt IsNot Nothing Then MorfAnt.Rafraichir_StatTouVa() : MorfAnt.Bullaide_MaxDeTouVa()
        Else
            My.Settings.MyxDeTouVaStrict = Not My.Settings.MyxDeTouVaStrict
            My_Settings_OptyMaxDeTouVa = My.Settings.OptyMaxDeTouVa And Not My.Settings.MyxDeTouVaStrict
            My_Settings_OptyStricDeTouVa = My.Settings.OptyMaxDeTouVa And My.Settings.MyxDeTouVaStrict
            If MorfYll IsNot Nothing Then MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
            If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_StatTouVa() : MorfYnt.Bullaide_MaxDeTouVa()
        End If

        ' The button's own look and tooltip are refreshed after the settings, so they show the
        ' toggled strict state.
        Rafraichir_BttnTouVaStrict()
        BullAide_BttnTouVa()

    End Sub

#End Region


#Region "CheckExpress"

    ''' <summary>
    ''' In Visual Basic, And binds tighter than Or. The test therefore reads (ModAll And ModeDeepA)
    ''' Or (Not ModAll And ModeDeepY), so only the current mode's deep flag picks black and cyan
    ''' rather than gray and white.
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
    ''' Uses fixed colours that ignore the mode and the deep flags.
    ''' </summary>
    Private Sub ColorInv_CheckExpress()

        CheckExpress.BackColor = Color.LightGray
        CheckExpress.ForeColor = Color.Cyan

    End Sub

#End Region

#Region "Express Durée Déf & Aide"

    ''' <summary>
    ''' Sets the current mode's deep speed to 100 and moves TBarDurée to 19. SaisieActive is cleared
    ''' around the Value change, so handlers guarded by that flag ignore it. The label is then
    ''' refreshed straight from the speed value rather than from the trackbar.
    ''' </summary>
    Private Sub BttnDéfExpress_Click(sender As System.Object, e As System.EventArgs)

        ' initialiser la durée max par défaut du cycle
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
    ''' FormAID is created only once, as an MDI child of FormParent. Later clicks reuse the same
    ''' instance and just call Voir_Aide(4).
    ''' </summary>
    Private Sub BttnAide_Click(sender As System.Object, e As System.EventArgs) Handles BttnAidExpress.Click

        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(4)

    End Sub

#End Region


#Region "Bouton Durée"

    ''' <summary>
    ''' The trackbar becomes the palette target only when WhitBG is set and ExceptParam is not.
    ''' Otherwise the next palette choice goes to Panel2.
    ''' </summary>
    Private Sub TBarDurée_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TBarDurée.MouseDown

        If My.Settings.WhitBG And Not My.Settings.ExceptParam Then
            ControlNameSelected = "TBarDurée"
        Else
            ControlNameSelected = "Panel2"
        End If

    End Sub

    ''' <summary>
    ''' Only one AutoDeep setting exists for both modes. When it is on, the trackbar is disabled and
    ''' its label hidden. INIT_MaxElapsed then runs only on the current mode's Kls object.
    ''' </summary>
    Private Sub CheckAutoDeep_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckAutoDeep.CheckedChanged

        If SaisieActive Then
            My.Settings.AutoDeep = CheckAutoDeep.Checked
            TBarDurée.Enabled = Not My.Settings.AutoDeep
            LblDurée.Visible = Not My.Settings.AutoDeep
            If ModAll Then
                KlsAll.INIT_MaxElapsed()
            Else
                KlsYll.INIT_MaxElapsed()
            End If
        End If

    End Sub

#End Region


#Region "Boutton-Relance"

    Private Sub UpDoRelance_ValueChanged(sender As Object, e As System.EventArgs) Handles UpDoRelance.ValueChanged

        If SaisieActive Then

            ' Value snapping happens only on a decrease, compared with Old_UpDoRelance. Each of
            ' these reassignments raises ValueChanged again, but with SaisieActive false that
            ' nested call does nothing.
            If Old_UpDoRelance > UpDoRelance.Value Then

                ' A drop from 60 to 0 is snapped to 50. A drop to 0 from any other value stays at
                ' 0.
                If UpDoRelance.Value = 0 Then
                    SaisieActive = False
                    If Old_UpDoRelance = 60 Then
                        UpDoRelance.Value = 50
                    End If
                    SaisieActive = True
                End If

                ' A drop from 30 to 20 is snapped to 25. Other drops to 20 are kept.
                If UpDoRelance.Value = 20 Then
                    SaisieActive = False
                    If Old_UpDoRelance = 30 Then
                        UpDoRelance.Value = 25
                    End If
                    SaisieActive = True
                End If

                ' Any decrease that lands on 500 is moved to 540, whatever the previous value was.
                If UpDoRelance.Value = 500 Then
                    SaisieActive = False
                    UpDoRelance.Value = 540
                    SaisieActive = True
                End If

            End If

            ' The value is multiplied by 1000 and stored for the current mode. If that mode's
            ' stopwatch exists, StartRelance is pushed to its elapsed milliseconds plus this
            ' delay, so the countdown restarts now. For example, a value of 25 with 120000 ms
            ' elapsed gives 145000.
            If ModAll Then
                My_Settings_RelanceA = CInt(UpDoRelance.Value * 1000)
                My.Settings.RelanceA = My_Settings_RelanceA
                If KhronoAllQuest IsNot Nothing Then KlsAll.StartRelance = KhronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
            Else
                My_Settings_RelanceY = CInt(UpDoRelance.Value * 1000)
                My.Settings.RelanceY = My_Settings_RelanceY
                If KhronoYllQuest IsNot Nothing Then KlsYll.StartRelance = KhronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
            End If

            Colorer_UpDoRelance()

            BullAide_Relance()

            INIT_Incrément_UpDoRelance()

            ' Old_UpDoRelance is updated last, so the next event compares against the value after
            ' snapping.
            Old_UpDoRelance = CInt(UpDoRelance.Value)

        End If

    End Sub

    Private Sub UpDoBifur_ValueChanged(sender As Object, e As System.EventArgs) Handles UpDoBifur.ValueChanged

        ' This snapping runs only while SaisieActive is true. 10 to 0 becomes 9, and 100 to 0
        ' becomes 90.
        If SaisieActive And Old_UpDoBifur > UpDoBifur.Value Then

            If UpDoBifur.Value = 0 Then
                SaisieActive = False
                If Old_UpDoBifur = 10 Then
                    UpDoBifur.Value = 9
                End If
                If Old_UpDoBifur = 100 Then
                    UpDoBifur.Value = 90
                End If
                SaisieActive = True
            End If

        End If

        ' The value is saved as the up-down returns it, with no CInt, in the current mode's BifurA
        ' or BifurY field and setting.
        If SaisieActive Then

            If ModAll Then
                My_Settings_BifurA = UpDoBifur.Value
                My.Settings.BifurA = My_Settings_BifurA
            Else
                My_Settings_BifurY = UpDoBifur.Value
                My.Settings.BifurY = My_Settings_BifurY
            End If

            Colorer_UpDoBifur()

            BullAide_Bifur()

            INIT_Incrément_UpDoBifur()

            ' Stored after the recolouring and the Incrément setup, so the next decrease test uses
            ' the value as it stands after snapping.
            Old_UpDoBifur = CInt(UpDoBifur.Value)

        End If

    End Sub

    Private Sub Bttn_Relance_Click(sender As System.Object, e As System.EventArgs) Handles Bttn_Relance.Click


    End Sub

#End Region

#Region "Bouton agrandir la zone d'info"

    Private Sub BttnExtens_Click(sender As System.Object, e As System.EventArgs) Handles BttnExtens.Click

        ' Extens cycles through 0, 1, 2 and 3, so 3 wraps to (3 + 1) Mod 4 = 0. The value is saved
        ' for the current mode before construire rebuilds the form with it.
        Extens = (Extens + 1) Mod 4

        If ModAll Then
            My.Settings.ExtensA = Extens
        Else
            My.Settings.ExtensY = Extens
        End If
        construire()

    End Sub

#End Region

End Class
