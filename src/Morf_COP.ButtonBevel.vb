' Two Paint handlers give a button a raised look, sized from the sender's Width and Height, which
' are read late-bound. Bttn_Paint3D draws the standard raised 3D border. Bttn_Biseau draws a
' custom bevel whose thickness grows with the control's height.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form


#Region "DessinBoutonsPanneau1"

    Private Sub Bttn_Paint3D(sender As Object, e As System.Windows.Forms.PaintEventArgs)

        ' The rectangle starts at 0,0 because the Paint graphics use the control's own client
        ' coordinates.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)

    End Sub
    Private Sub Bttn_Biseau(sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        Try

            Dim xEx As Integer = sender.Width
            Dim yEx As Integer = sender.Height
            ' Bevel thickness steps with height: 1 pixel up to 20, 2 from 21 to 40, and 3 above
            ' 40; for example, a height of 30 gives 2.
            Dim EpBordure As Integer = 1
            If yEx > 20 Then EpBordure = 2
            If yEx > 40 Then EpBordure = 3
            With e.Graphics
                ' The brush spans the whole control, so the top and left strips take their
                ' white-to-light-gray shading from the full height.
                Using DégradéBordure As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, xEx, yEx), System.Drawing.Color.White, System.Drawing.Color.LightGray, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    .FillRectangle(DégradéBordure, New Rectangle(0, 0, xEx - 1, EpBordure))
                    .FillRectangle(DégradéBordure, New Rectangle(0, 0, EpBordure, yEx - 1))
                End Using
                Using DégradéBordure As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, xEx, yEx), System.Drawing.Color.LightGray, System.Drawing.Color.Gray, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    Using blackPen As New Pen(DégradéBordure)
                        ' The bottom and right edges always get two lines. Each extra pair below
                        ' is drawn one pixel further inward and one pixel shorter, so the shaded
                        ' edges meet along a diagonal at the corners.
                        .DrawLine(blackPen, 0, yEx - 1, xEx, yEx - 1)
                        .DrawLine(blackPen, 1, yEx - 2, xEx - 1, yEx - 2)
                        .DrawLine(blackPen, xEx - 1, 0, xEx - 1, yEx - 1)
                        .DrawLine(blackPen, xEx - 2, 1, xEx - 2, yEx - 2)
                        If EpBordure > 1 Then
                            .DrawLine(blackPen, 2, yEx - 3, xEx - 2, yEx - 3)
                            .DrawLine(blackPen, xEx - 3, 2, xEx - 3, yEx - 3)
                        End If
                        If EpBordure > 2 Then
                            .DrawLine(blackPen, 3, yEx - 4, xEx - 3, yEx - 4)
                            .DrawLine(blackPen, xEx - 4, 3, xEx - 4, yEx - 4)
                        End If
                        If EpBordure > 3 Then
                            .DrawLine(blackPen, 4, yEx - 5, xEx - 4, yEx - 5)
                            .DrawLine(blackPen, xEx - 5, 4, xEx - 5, yEx - 5)
                        End If
                    End Using
                End Using

            End With

        Catch ex As Exception

        End Try
    End Sub


#End Region

End Class
