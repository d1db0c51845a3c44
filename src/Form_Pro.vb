''' <summary>
''' Shows a progress window with a raised 3D frame drawn over its outer window area on every Paint.
''' When it closes, it clears the shared progress-bar and progress references for each of the All
''' and Yll series. Which task objects it checks depends on CycleHebdo, and a series is kept while
''' its task still runs and no close was requested for it. Three indicator buttons start hidden.
''' Callers then alternate them by passing a counter whose parity picks the visible button.
''' </summary>
Public Class Form_Pro

#Region "DESSINER LE BORDURE DE LA FORM"
    ' Importation de la fonction GetWindowDC
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' GetWindowDC covers the whole window, title bar and borders included, so a rectangle from 0,0
    ''' of Me.Width by Me.Height traces the outer edge. Drawing errors are swallowed, so painting is
    ''' never interrupted.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            ' Récupération du handle du contexte graphique
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)

            ' Si hDC est IntPtr.Zero alors on sort de la sub
            If hDC = IntPtr.Zero Then Exit Sub

            ' Using pour ne pas avoir besoin d'appeler dispose du Graphics que l'on va créer par la suite
            Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHdc(hDC)
                Dim myNewRect = New System.Drawing.Rectangle(0, 0, Me.Width, Me.Height)

                ' Redessin du bord
                ControlPaint.DrawBorder3D(g, myNewRect, Border3DStyle.Raised)
            End Using

            ' Libération du contexte graphique
            ReleaseDC(Me.Handle, hDC)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Repainting the client area can leave the outer frame stale, so the frame is redrawn after
    ''' each paint.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub
#End Region

#Region "FERMETURE DE LA FORM"

    Private Sub Form_Pro_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If CycleHebdo Then
            ' A series is released when its close was requested, or when its task is no longer
            ' running.
            If BarreProAll_Closing Or Not KlsAll.TachEnCours Then
                BarreProAll = Nothing
                ProgressAll = Nothing
            End If
            If BarreProYll_Closing Or Not KlsYll.TachEnCours Then
                BarreProYll = Nothing
                ProgressYll = Nothing
            End If
        Else
            If BarreProAll_Closing Or Not ClsAll.TachEnCours Then
                BarreProAll = Nothing
                BarreProAll = Nothing
            End If
            If BarreProYll_Closing Or Not ClsYll.TachEnCours Then
                BarreProYll = Nothing
                BarreProYll = Nothing
            End If
        End If
    End Sub
#End Region

#Region "CODE DE DESIGN"
    ''' <summary>
    ''' All three indicator buttons start hidden until a caller decides which one blinks.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.BttnE0.Visible = False
        Me.BttnE1.Visible = False
        Me.BttnE2.Visible = False
    End Sub
    ''' <summary>
    ''' The parity of tempo picks the button: tempo 3 gives 3 Mod 2 = 1, so BttnE0 hides and BttnE1
    ''' shows. Tempo 4 shows BttnE0 instead.
    ''' </summary>
    Public Sub Allumer_BttnEuréka(ByVal tempo As Integer)
        Me.BttnE0.Visible = If(tempo Mod 2, False, True)
        Me.BttnE1.Visible = If(Me.BttnE0.Visible, False, True)
        If Me.BttnE0.Visible Then
            Me.BttnE0.Refresh()
        Else
            Me.BttnE1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Same alternation with BttnE2 as the partner. Refresh errors are ignored here.
    ''' </summary>
    Public Sub Allumer_BttnEurékaDeep(ByVal tempo As Integer)
        Me.BttnE0.Visible = If(tempo Mod 2, False, True)
        Me.BttnE2.Visible = If(Me.BttnE0.Visible, False, True)
        Try
            If Me.BttnE0.Visible Then
                Me.BttnE0.Refresh()
            Else
                Me.BttnE2.Refresh()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fixes BttnE0 on and BttnE1 off, leaving BttnE2 untouched.
    ''' </summary>
    Public Sub Montrer_BttnEuréka()
        Me.BttnE0.Visible = True
        Me.BttnE1.Visible = False
    End Sub
#End Region

    Private Sub Form_Pro_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ProBar_Click(sender As Object, e As EventArgs) Handles ProBar.Click

    End Sub
End Class
