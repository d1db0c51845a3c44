' Sets the step sizes of two up-down controls so that each step grows with the value, opens one of
' two quota routines, and records in ControlNameSelected which control or panel was last pressed.
' Each step routine compares the control's current value with a stored previous value
' (Old_UpDoBifur, Old_UpDoRelance) to tell the direction of change. It reads those stored values
' but never sets them.
Imports System.Math

Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses three tiers with bounds at 10 and 100. For example, a value of 42 gives a step of 10 in
    ''' either direction. An equal old and new value takes the decreasing branch.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoBifur()
        If Old_UpDoBifur < UpDoBifur.Value Then
            ' QUAND LA VALEUR AUGMENTE
            If UpDoBifur.Value >= 100 Then
                UpDoBifur.Increment = 100
            Else
                If UpDoBifur.Value >= 10 Then
                    UpDoBifur.Increment = 10
                Else
                    UpDoBifur.Increment = 1
                End If
            End If
        Else
            ' QUAND LA VALEUR BAISSE
            If UpDoBifur.Value < 10 Then
                UpDoBifur.Increment = 1
            Else
                If UpDoBifur.Value < 100 Then
                    UpDoBifur.Increment = 10
                Else
                    UpDoBifur.Increment = 100
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses four tiers with bounds at 30, 60 and 600, giving steps of 5, 10, 60 and 100. For
    ''' example, a rise to 60 sets a step of 60, while a fall to 59 sets 10. Equal values take the
    ''' decreasing branch.
    ''' </summary>
    Private Sub INIT_Incrément_UpDoRelance()
        If Old_UpDoRelance < UpDoRelance.Value Then
            ' QUAND LA VALEUR AUGMENTE
            If UpDoRelance.Value >= 600 Then
                UpDoRelance.Increment = 100
            Else
                If UpDoRelance.Value >= 60 Then
                    UpDoRelance.Increment = 60
                Else
                    If UpDoRelance.Value >= 30 Then
                        UpDoRelance.Increment = 10
                    Else
                        UpDoRelance.Increment = 5
                    End If
                End If
            End If
        Else
            ' QUAND LA VALEUR BAISSE
            If UpDoRelance.Value < 30 Then
                UpDoRelance.Increment = 5
            Else
                If UpDoRelance.Value < 60 Then
                    UpDoRelance.Increment = 10
                Else
                    If UpDoRelance.Value < 600 Then
                        UpDoRelance.Increment = 60
                    Else
                        UpDoRelance.Increment = 100
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub BttnQuotas_Click(sender As System.Object, e As System.EventArgs) Handles BttnQuotas.Click
        ' OBase.ModAll alone decides whether QuotAll or QuotYll runs on Form_AIN.
        If OBase.ModAll Then
            Form_AIN.QuotAll()
        Else
            Form_AIN.QuotYll()
        End If
    End Sub
    ''' <summary>
    ''' Each mouse-down handler below stores a fixed label, not the control's Name. For example,
    ''' CheckMinHeb stores "MinHeb", and the panels store their own names.
    ''' </summary>
    Private Sub CheckMaxDeTouVa_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles CheckMaxDeTouVa.MouseDown
        ControlNameSelected = "MaxDeTouVa"
    End Sub
    Private Sub Panel2_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        ControlNameSelected = "Panel2"
    End Sub
    Private Sub Panel3_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseDown
        ControlNameSelected = "Panel3"
    End Sub
    Private Sub Panel4_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel4.MouseDown
        ControlNameSelected = "Panel4"
    End Sub
    Private Sub Check_MinHeb_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles CheckMinHeb.MouseDown
        ControlNameSelected = "MinHeb"
    End Sub
    Private Sub CheckVacADispo_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles CheckVacADispo.MouseDown
        ControlNameSelected = "VacADispo"
    End Sub
    Private Sub BttnDefZone_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles BttnDefZone.MouseDown
        ControlNameSelected = "DefZone"
    End Sub
End Class
