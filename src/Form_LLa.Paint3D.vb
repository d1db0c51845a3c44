' Scales the form's controls by a factor and draws raised 3D borders for buttons and panels from
' their paint handlers.
Imports System.Windows.Forms
Imports System.Drawing
Partial Class Form_LLa
    Inherits System.Windows.Forms.Form

    Private Sub Redim_Controls(ByVal Coeff As Double)
        ' A factor of exactly 1.0 skips both recursive passes.
        If Not (Coeff = 1.0R) Then
            OBase.InitControlSizesRecursive(Me.Controls)
            OBase.ResizeControlsRecursive(Me.Controls, Coeff)
        End If
    End Sub

    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Width and Height are late-bound on the Object sender.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    Private Sub Panel_PaintRaised(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' RaisedInner draws a lighter border than the buttons' Raised style.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.RaisedInner)
    End Sub
End Class
