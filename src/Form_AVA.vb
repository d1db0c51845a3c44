' Shows a fixed-size OK dialog with up to four message labels stacked 30 pixels apart. IniLang
' fills the texts, hides the unused labels and calls Dimmensionner, which places the button and
' locks the form size. Painting adds a flat border inside the client area and a raised border over
' the whole window.
Imports System.Runtime.InteropServices

Public Class Form_AVA

    <DllImport("user32.dll", EntryPoint:="GetWindowDC")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseDC")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Attached to the OK button's Paint event in the constructor; it frames the button's full
    ''' bounds with a raised 3D border, reading the size late-bound from sender.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    Public Sub Redraw3DBorder()
        Try
            ' GetWindowDC covers the whole window, non-client frame included, so a rectangle of
            ' Me.Width by Me.Height lands on the outer edge. The Using block disposes the Graphics
            ' before ReleaseDC returns the context. A zero handle skips both the drawing and the
            ' release.
            Dim ancienDC As IntPtr = GetWindowDC(Me.Handle)
            If ancienDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(ancienDC)
                    Dim nouveauRectangle As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, nouveauRectangle, Border3DStyle.Raised)
                End Using
                ReleaseDC(Me.Handle, ancienDC)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every repaint: the flat border uses client coordinates, then the raised border is
    ''' drawn over the window frame.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.Flat)
        Redraw3DBorder()
    End Sub

    Public Sub New()
        InitializeComponent()
        Set_BttnSys(Bttn_Ok, Color.Gainsboro)
        AddHandler Bttn_Ok.Paint, AddressOf Bttn_Paint3D
        ' Ces lignes positionnent le label sur la fiche.
        LblInfo1.Location = New Point(15, 15)
        LblInfo2.Location = New Point(15, 45)
        LblInfo3.Location = New Point(15, 75)
        LblInfo4.Location = New Point(15, 105)
    End Sub
    ''' <summary>
    ''' Puts the OK button 98 pixels right of the widest of the first N_Mess labels, level with
    ''' label N_Mess. It then fixes the form at that width plus 190 and the button top plus 65.
    ''' Example: N_Mess 2 with widths 200 and 250 puts the button at (348, 45) and gives a 440 by
    ''' 110 form.
    ''' </summary>
    Public Sub Dimmensionner(ByVal N_Mess As Integer)
        Dim X1 As Integer = LblInfo1.Size.Width
        Select Case N_Mess
            Case 1
                Bttn_Ok.Location = New Point(X1 + 98, LblInfo1.Location.Y)
            Case 2
                If LblInfo2.Size.Width > X1 Then X1 = LblInfo2.Size.Width
                Bttn_Ok.Location = New Point(X1 + 98, LblInfo2.Location.Y)
            Case 3
                If LblInfo2.Size.Width > X1 Then X1 = LblInfo2.Size.Width
                If LblInfo3.Size.Width > X1 Then X1 = LblInfo3.Size.Width
                Bttn_Ok.Location = New Point(X1 + 98, LblInfo3.Location.Y)
            Case 4
                If LblInfo2.Size.Width > X1 Then X1 = LblInfo2.Size.Width
                If LblInfo3.Size.Width > X1 Then X1 = LblInfo3.Size.Width
                If LblInfo4.Size.Width > X1 Then X1 = LblInfo4.Size.Width
                Bttn_Ok.Location = New Point(X1 + 98, LblInfo4.Location.Y)
        End Select
        X1 += 190
        Dim Y1 As Integer = Bttn_Ok.Location.Y + 65
        Me.Size = New Size(X1, Y1)
        Me.MaximumSize = New Size(X1, Y1)
        Me.MinimumSize = New Size(X1, Y1)
        Me.Invalidate()
    End Sub
    Public Sub IniLang()
        ' N_Mess is fixed at 2, so labels 3 and 4 always end up hidden even though their texts are
        ' set.
        Dim N_Mess As Integer = 2
        LblInfo1.Text = FormInfo_Lbl1_Txt
        LblInfo2.Text = FormInfo_Lbl2_Txt
        LblInfo3.Text = FormInfo_Lbl3_Txt
        LblInfo4.Text = FormInfo_Lbl4_Txt
        Select Case N_Mess
            Case 1
                LblInfo2.Visible = False
                LblInfo3.Visible = False
                LblInfo4.Visible = False
            Case 2
                LblInfo3.Visible = False
                LblInfo4.Visible = False
            Case 3
                LblInfo4.Visible = False
        End Select
        Dimmensionner(N_Mess)
    End Sub
    Private Sub Bttn_Ok_Click(sender As System.Object, e As System.EventArgs) Handles Bttn_Ok.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
