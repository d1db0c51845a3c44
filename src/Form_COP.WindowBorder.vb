' Draws the form's 3D borders and rescales its controls. Paint draws a sunken border inside the
' client area and then a raised one over the whole window. Scaling first records the original
' control sizes, then applies the coefficient.
#Region "Imports"
Imports System.Math
Imports System.Runtime
#End Region

Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form

    Private Sub Redim_Controls(ByVal Coeff As Double)
        ' A coefficient of 1 would leave every size unchanged, so nothing is done.
        If Coeff = 1 Then Return
        ' On enregistre d'abord toutes les tailles/positions originales
        OBase.InitControlSizesRecursive(Me.Controls)
        ' Puis on applique la mise à l'échelle
        OBase.ResizeControlsRecursive(Me.Controls, Coeff)
    End Sub

    Public Sub Redraw3DBorder()
        Try
            ' GetWindowDC covers the non-client frame too, so the rectangle at 0,0 spans the full
            ' window size.
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                Using G As Graphics = Graphics.FromHdc(hdc)
                    Dim R As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(G, R, Border3DStyle.Raised)
                End Using
                ' The device context is released only after the Graphics object using it has been
                ' disposed.
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        ' The client rectangle starts at 0,0 in client coordinates.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.Sunken)
        Redraw3DBorder()
    End Sub
End Class
