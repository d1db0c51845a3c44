' Two numeric up-down controls set a restart delay and a branching value, and each value is saved
' to either the "A" or the "Y" settings pair depending on ModAll. A quotas button hands off to
' Form_AIN, and the mouse-down handlers record which control was pressed. Both ValueChanged
' handlers exit while SaisieActive is False. They clear it around their own Value changes so that
' the re-raised event is ignored, then set it again. After saving, each handler refreshes through
' its Colorer_, BullAide_ and INIT_Incrément_ routines and stores the value in its Old_ field for
' the next direction check.
Imports WindowsApplication.Form_AIN
Imports WindowsApplication.CLS_Date

Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form

    Private Sub UpDoRelance_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoRelance.ValueChanged
        If Not SaisieActive Then Exit Sub
        ' Snapping happens only on a decrease. For example, stepping from 60 down to 0 gives 50,
        ' from 30 to 20 gives 25, and landing on 500 gives 540.
        If Old_UpDoRelance > UpDoRelance.Value Then
            If UpDoRelance.Value = 0 Then ' Seul cas où on a besoin de répercuter la modif un le contrôle.
                SaisieActive = False
                If Old_UpDoRelance = 60 Then
                    UpDoRelance.Value = 50
                End If
                SaisieActive = True
            End If
            If UpDoRelance.Value = 20 Then
                SaisieActive = False
                If Old_UpDoRelance = 30 Then
                    UpDoRelance.Value = 25
                End If
                SaisieActive = True
            End If
            If UpDoRelance.Value = 500 Then
                SaisieActive = False
                UpDoRelance.Value = 540
                SaisieActive = True
            End If
        End If

        If ModAll Then
            ' The control value is multiplied by 1000 to match ElapsedMilliseconds, so a value of
            ' 25 is stored as 25000.
            My_Settings_RelanceA = UpDoRelance.Value * 1000
            My.Settings.RelanceA = My_Settings_RelanceA
            If ChronoAllQuest IsNot Nothing Then
                ' The next restart is due one delay after the current stopwatch reading. This is
                ' skipped when no stopwatch exists yet.
                ClsAll.StartRelance = ChronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
            End If
        Else
            My_Settings_RelanceY = UpDoRelance.Value * 1000
            My.Settings.RelanceY = My_Settings_RelanceY
            If ChronoYllQuest IsNot Nothing Then
                ClsYll.StartRelance = ChronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
            End If
        End If
        Colorer_UpDoRelance()
        BullAide_Relance()
        INIT_Incrément_UpDoRelance()
        Old_UpDoRelance = UpDoRelance.Value
    End Sub

    Private Sub UpDoBifur_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoBifur.ValueChanged
        If Not SaisieActive Then Exit Sub
        ' Snapping runs after the SaisieActive check, so it applies only while input is active.
        If Old_UpDoBifur > UpDoBifur.Value Then
            ' A drop to 0 from 10 becomes 9, and a drop from 100 becomes 90. A drop to 0 from any
            ' other value stays at 0.
            If UpDoBifur.Value = 0 Then ' Seul cas où on a besoin de répercuter la modif un le contrôle.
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

        If Not SaisieActive Then Exit Sub

        If ModAll Then
            ' The branching value is stored unscaled, unlike the restart delay.
            My_Settings_BifurA = UpDoBifur.Value
            My.Settings.BifurA = My_Settings_BifurA
        Else
            My_Settings_BifurY = UpDoBifur.Value
            My.Settings.BifurY = My_Settings_BifurY
        End If
        Colorer_UpDoBifur()
        BullAide_Bifur()
        INIT_Incrément_UpDoBifur()
        Old_UpDoBifur = UpDoBifur.Value
    End Sub

    Private Sub BttnQuotas_Click(sender As Object, e As EventArgs) Handles BttnQuotas.Click
        ' The quota routine that runs depends on the same ModAll mode that selects the settings
        ' pair.
        If ModAll Then
            Form_AIN.QuotAll()
        Else
            Form_AIN.QuotYll()
        End If
    End Sub

    Private Sub BttnDefWE_Click(sender As Object, e As EventArgs)
        Form_AIN.Définition_Du_WE()
    End Sub

    ''' <summary>
    ''' Each mouse-down handler overwrites the shared ControlNameSelected string with a key for its
    ''' own control.
    ''' </summary>
    Private Sub CheckMaxDeWET_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckMaxDeWET.MouseDown
        ControlNameSelected = "MaxDeWET"
    End Sub

    Private Sub CheckMaxDeWELC_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckMaxDeWELC.MouseDown
        ControlNameSelected = "MaxDeWELC"
    End Sub

    Private Sub CheckMaxDeWECT_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckMaxDeWECT.MouseDown
        ControlNameSelected = "MaxDeWECT"
    End Sub

    Private Sub Check_MinHeb_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckMinHeb.MouseDown
        ControlNameSelected = "MinHeb"
    End Sub

    Private Sub CheckVacADispo_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckVacADispo.MouseDown
        ControlNameSelected = "VacADispo"
    End Sub

    Private Sub BttnDefZone_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnDefZone.MouseDown
        ControlNameSelected = "DefZone"
    End Sub

End Class
