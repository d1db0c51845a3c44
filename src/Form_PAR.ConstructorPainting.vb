' Draws the 3D borders of the buttons and the form window, sets up the form's control arrays and
' default layout sizes, and fills its combo boxes. The constructor allocates the arrays and sets
' the base dimensions. It then calls InitializeComponent, hooks the Cancel button's border
' painter, scales dimensions through InitDim and places the form over FormAll or FormYll depending
' on ModAll. SaisieActive is the shared guard. It is cleared while code changes control values so
' the change handlers ignore those updates, and set again afterwards. With Option Strict Off,
' calls such as sender.Width and sender.name are resolved at run time.
Option Strict Off
Option Explicit On


Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form


    ' Trace le bord
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The sender's Width and Height are looked up at run time. If the sender lacks them, the
        ' exception is swallowed and no border is painted.
        Try
            ControlPaint.DrawBorder3D(e.Graphics,
                New Rectangle(0, 0, sender.Width, sender.Height),
                Border3DStyle.Raised)
        Catch ex As Exception

        End Try
    End Sub

    ' Trace le bord
    Private Sub Bttn_PaintD3(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Same as Bttn_Paint3D but with the etched style.
        Try
            ControlPaint.DrawBorder3D(e.Graphics,
                    New Rectangle(0, 0, sender.Width, sender.Height),
                    Border3DStyle.Etched)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' GetWindowDC gives a device context for the whole window, including title bar and frame, so
    ''' (0, 0) is the outer top-left corner and Me.Width/Height is the full outer size.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try

            ' Obtenir le DC de la fenêtre
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)

            ' Trace le bord de la fenêtre
            If hDC <> IntPtr.Zero Then
                ' The Graphics built on the DC is disposed by Using before ReleaseDC runs, so it
                ' no longer holds the DC when the DC is handed back.
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim drawRect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, drawRect, Border3DStyle.Raised)
                End Using
                ' The DC is released only when GetWindowDC returned a non-zero handle.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' A sunken border is drawn around the client area first, then the raised frame around the
    ''' whole window, so both are renewed on every repaint of the form.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Trace le bord
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.Sunken)
        Redraw3DBorder()
    End Sub

    Public Sub InitDim()
        ' The width is recomputed from the base value 80 set in the constructor, so it does not
        ' compound. For example, CoeffDistAff = 1.25 gives 100.
        Lar_TitVac = 80 * CoeffDistAff
    End Sub

    Public Sub New()
        MyBase.New()

        BullAide = Nothing
        ' A VB array bound is the upper index, so (19) makes 20 elements numbered 0 to 19 and (20)
        ' makes 21.
        ChartTask = New System.Windows.Forms.DataVisualization.Charting.Chart(19) {}
        RadDgtAll = New RadioButton(20) {}
        RadAll_Name = New String(20) {}
        LblDgtAll = New Label(99) {}
        BttnAll_planif = New Button(99) {}
        BttnAll_Name = New String(99) {}
        LblVacTot = New Label(21) {}
        LblMaxHeb = New Label(20) {}
        LblConsec = New Label(20) {}
        TitRepDeTask = New Label(19) {}
        ' Two-dimensional grid of 21 by 20 labels.
        LblRepDeTask = New Label(20, 19) {}
        LegPartTask = New Label(19) {}
        LblTotRep = New Label(20) {}
        LblCptTot = New Label(20) {}
        LblMaxTol = New Label(20) {}
        LblMinReq = New Label(20) {}
        ComboDYll = New ComboBox(20) {}
        ComboDYll_Name = New String(20) {}
        ' MaxModZoom must be set before the four zoom arrays below, which each get MaxModZoom + 1
        ' = 8 slots. The last slot is the master slider used in TrackBarZoomMod_change.
        MaxModZoom = 7
        TrackBarZoomMod = New TrackBar(MaxModZoom) {}
        LblZoomMod = New Label(MaxModZoom) {}
        LblValZoomMod = New Label(MaxModZoom) {}
        TrackBarZoomMod_Name = New String(MaxModZoom) {}
        Lar_BttnAll = 130
        MargeRad = 25
        BlcEnCours = Nothing
        LblJrs = New Label(6) {}
        BttnPrs = New Button(6) {}
        Lar_TitVac = 80
        Ecart_CptTot = 20
        Lar_CptTot = 100
        Lar_MaxHeb = 120
        MargeHauThèmes = 42
        EcarTitRepart = 25
        Inter_LblDgt = 6
        Marge_Fond = 40

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
        ' Runs after InitializeComponent because BttnCan is created there.
        BttnCan.BackColor = Color.Gainsboro
        BttnCan.ForeColor = Color.Black
        AddHandler BttnCan.Paint, AddressOf Bttn_Paint3D

        ' Change handlers stay inert until input is enabled again.
        SaisieActive = False
        InitDim()

        ' The page-size spinner allows at most SemParCyc + 2.
        UpDoTaillePage.Maximum = SemParCyc + 2


        EcarBord = 20
        marge = 20
        ChoixModel = 0

        ' The form opens at the location of the matching parent form, or at (40, 40) when that
        ' form is Nothing.
        If ModAll Then
            If FormAll IsNot Nothing Then
                Me.Location = New System.Drawing.Point(FormAll.Location.X, FormAll.Location.Y)
            Else
                Me.Location = New System.Drawing.Point(40, 40)
            End If
        Else
            If FormYll IsNot Nothing Then
                Me.Location = New System.Drawing.Point(FormYll.Location.X, FormYll.Location.Y)
            Else
                Me.Location = New System.Drawing.Point(40, 40)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Five slots, 0 to 4. ModBttnLLc_Paint3D only has cases for the names Bttn1 to Bttn4.
    ''' </summary>
    Dim ModBttnLLC(4) As Button

    ''' <summary>
    ''' Finds a slider by comparing its Name with the stored names and returns its index, or -1 when
    ''' no name matches.
    ''' </summary>
    Private Function Index_TrackBarZoomMod(ByRef Sender As Object) As Integer
        Dim I As Integer
        For I = 0 To MaxModZoom
            If TrackBarZoomMod_Name(I) = Sender.name Then
                Return I
            End If
        Next I
        Return -1
    End Function

    Private Sub TrackBarZoomMod_change(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim I As Integer
        If SaisieActive Then
            I = Index_TrackBarZoomMod(sender)
            If I > -1 Then
                ' The label shows the value followed by two spaces and a percent sign, e.g. "75
                ' %".
                LblValZoomMod(I).Text = TrackBarZoomMod(I).Value.ToString & "  %"

                ' Moving the master slider copies its value to sliders 0 to MaxModZoom - 1.
                ' SaisieActive is cleared meanwhile so those Value changes are ignored by this
                ' handler instead of re-entering it.
                If I = MaxModZoom Then
                    SaisieActive = False
                    Dim J As Integer
                    For J = 0 To MaxModZoom - 1
                        TrackBarZoomMod(J).Value = TrackBarZoomMod(MaxModZoom).Value
                        LblValZoomMod(J).Text = TrackBarZoomMod(J).Value.ToString & "  %"
                    Next J
                    SaisieActive = True
                End If
                ' Runs once per accepted change, after the master sync when there is one.
                TestAllTrackBar()
            End If
        End If
    End Sub


    Public Sub Colorer_PanelWarning()
        PanelWarning.BackColor = Color.LightGray
        PanelWarning.ForeColor = Color.Black

    End Sub

    Private Sub ModBttnLLc_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' The button name picks the border style: Bttn1 sunken, Bttn2 bump, Bttn3 raised,
            ' Bttn4 a hand-drawn gradient bevel.
            Select Case sender.name
                Case "Bttn1"
                    ControlPaint.DrawBorder3D(e.Graphics,
                        New Rectangle(0, 0, sender.Width, sender.Height),
                        Border3DStyle.Sunken)

                Case "Bttn2"
                    ControlPaint.DrawBorder3D(e.Graphics,
                        New Rectangle(0, 0, sender.Width, sender.Height),
                        Border3DStyle.Bump)

                Case "Bttn3"
                    ControlPaint.DrawBorder3D(e.Graphics,
                        New Rectangle(0, 0, sender.Width, sender.Height),
                        Border3DStyle.Raised)

                Case "Bttn4"
                    'Trace la barre
                    Dim bx As Integer = sender.Width
                    Dim by As Integer = sender.Height
                    Dim ep = 1
                    ' Bevel thickness: 1 pixel up to height 20, 2 up to height 40, 3 above. A
                    ' 40-pixel button from Creer_ModBttnLLC gets 2.
                    If by > 20 Then ep = 2
                    If by > 40 Then ep = 3
                    Dim coul As Color
                    ' ClairBordA selects a gray shadow end instead of black.
                    If My.Settings.ClairBordA Then
                        coul = Color.Gray

                    Else
                        coul = Color.Black

                    End If

                    With e.Graphics
                        ' The highlight fills ep-pixel strips along the top and left edges with a
                        ' vertical white-to-light-gray gradient.
                        Using bdeg = New System.Drawing.Drawing2D.LinearGradientBrush(
                                    New Rectangle(0, 0, bx, by),
                                    Color.White, Color.LightGray,
                                    System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                            .FillRectangle(bdeg, New Rectangle(0, 0, bx - 1, ep))
                            .FillRectangle(bdeg, New Rectangle(0, 0, ep, by - 1))
                        End Using
                        ' The shadow draws the bottom and right edges with a light-gray-to-shadow
                        ' gradient. Each extra thickness level adds one more line moved one pixel
                        ' inward.
                        Using bdeg = New System.Drawing.Drawing2D.LinearGradientBrush(
                                    New Rectangle(0, 0, bx, by),
                                    Color.LightGray, coul,
                                    System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                            Using pbdeg = New Pen(bdeg)
                                .DrawLine(pbdeg, 0, by - 1, bx, by - 1)   ' bas
                                .DrawLine(pbdeg, 1, by - 2, bx - 1, by - 2)   ' bas-décal
                                .DrawLine(pbdeg, bx - 1, 0, bx - 1, by - 1)   ' droit
                                .DrawLine(pbdeg, bx - 2, 1, bx - 2, by - 2)   ' droit-décal
                                If ep > 1 Then
                                    .DrawLine(pbdeg, 2, by - 3, bx - 2, by - 3)   ' bas-décal
                                    .DrawLine(pbdeg, bx - 3, 2, bx - 3, by - 3)   ' droit-décal
                                End If

                                If ep > 2 Then
                                    .DrawLine(pbdeg, 3, by - 4, bx - 3, by - 4)   ' bas-décal
                                    .DrawLine(pbdeg, bx - 4, 3, bx - 4, by - 4)   ' droit-décal
                                End If

                                If ep > 3 Then
                                    .DrawLine(pbdeg, 4, by - 5, bx - 4, by - 5)   ' bas-décal
                                    .DrawLine(pbdeg, bx - 5, 4, bx - 5, by - 5)   ' droit-décal
                                End If
                            End Using
                        End Using
                    End With
            End Select
        Catch ex As Exception
            ' Any painting error resets the 3D style to 0, both in the saved settings and in the
            ' copy kept in My_Settings_Style3DA.
            My.Settings.Style3DA = 0
            My_Settings_Style3DA = 0

        End Try
    End Sub

    Private Sub Creer_ModBttnLLC(i As Integer)
        ModBttnLLC(i) = New Button
        With ModBttnLLC(i)
            .AutoSize = False
            ' The buttons form a column 60 pixels right of the label and BttnRad_1, starting 8
            ' pixels above the label. Each index moves down by BttnRad_1's height plus 30; with a
            ' height of 20 the step is 50.
            .Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + BttnRad_1.Size.Width + 60, Lbl_Const01_12pt.Location.Y - 8 + i * (BttnRad_1.Size.Height + 30))
            .Size = New Size(50, 40)
            .Name = "Bttn" & i
        End With
        AddHandler ModBttnLLC(i).Paint, AddressOf ModBttnLLc_Paint3D
        Me.Controls.Add(ModBttnLLC(i))
        ' Set_BttnSys is applied after the button is added to the form's controls.
        Set_BttnSys(ModBttnLLC(i), Color.Lavender)
    End Sub

    Sub IniText_BttnZoomCell()
        Dim ILLc As Integer = 0
        Dim LarLLc As Integer = 0
        ' With AutoSize and GrowAndShrink on, PreferredSize follows the text. Each name is put in
        ' the button in turn to measure it, keeping the index of the widest.
        With BttnLLcDeRef
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink


            .Font = New Font("century", 10, FontStyle.Regular)

            If ModAll Then
                ' Index 0 is never measured. If no name is wider than 0, or none is activated in
                ' the other mode, ILLc stays 0 and lstVac(0) is shown.
                For I = 1 To ClsVac.lstVac.Count - 1
                    .Text = ClsVac.lstVac(I).NomVac
                    If .PreferredSize.Width > LarLLc Then
                        LarLLc = .PreferredSize.Width
                        ILLc = I
                    End If
                Next I
            Else
                For I = 1 To ClsVac.lstVac.Count - 1
                    ' Outside ModAll mode, only activated entries compete for the widest name.
                    If ClsVac.lstVac(I).EstActivée() Then
                        .Text = ClsVac.lstVac(I).NomVac
                        If .PreferredSize.Width > LarLLc Then
                            LarLLc = .PreferredSize.Width
                            ILLc = I
                        End If
                    End If
                Next I
            End If
            ' The widest name is left in the measuring button, so its size fits that name.
            .Text = ClsVac.lstVac(ILLc).NomVac
        End With

        'set the button size to the value. Fond pour bttnLLc - nouveau
        With BttnLLcDeRefVis
            .AutoSize = False
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = Windows.Forms.FlatStyle.Flat

            .Font = New Font("century", 10, FontStyle.Regular)
            If ModAll Then
                .Size = New Size(BttnAllLLc_Lar, BttnAllLLc_Hau)
                .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            Else
                .Size = New Size(BttnYllLLc_Lar, BttnYllLLc_Hau)
                .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            End If
            .Text = ClsVac.lstVac(ILLc).NomVac
            .FlatAppearance.BorderColor = Color.LightGray
            .FlatAppearance.BorderSize = 2

        End With
    End Sub


    ''' <summary>
    ''' Both people combos get the same list, read through IdDgt_Lin, which maps each row index to
    ''' an entry of ClsDgt.lstDgt. Each entry is shown as first name, two spaces, last name. The
    ''' first entry is selected when the list is not empty.
    ''' </summary>
    Private Sub Rafraichir_ComboDgt()
        SaisieActive = False
        ComboDgt1.Items.Clear()
        ComboDgt2.Items.Clear()
        If ModAll Then
            For I = 0 To LiDAllMax - 1
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(I))
                    ComboDgt1.Items.Add(.PrenomDgt & "  " & .NomDgt)
                    ComboDgt2.Items.Add(.PrenomDgt & "  " & .NomDgt)
                End With
            Next I
            If LiDAllMax > 0 Then
                ComboDgt1.Text = ComboDgt1.Items(0)
                ComboDgt2.Text = ComboDgt2.Items(0)
            End If
        Else
            For I = 0 To LiDYllMax - 1
                With ClsDgt.lstDgt(ClsYll.IdDgt_Lin(I))
                    ComboDgt1.Items.Add(.PrenomDgt & "  " & .NomDgt)
                    ComboDgt2.Items.Add(.PrenomDgt & "  " & .NomDgt)
                End With
            Next I
            If LiDYllMax > 0 Then
                ComboDgt1.Text = ComboDgt1.Items(0)
                ComboDgt2.Text = ComboDgt2.Items(0)
            End If
        End If
        ' Input handlers are enabled again only after both combos are filled.
        SaisieActive = True
    End Sub
    Private Sub Rafraichir_ComboLang()
        SaisieActive = False
        ComboLangue.Items.Clear()
        ComboLangue.Items.Add("  Français")
        ComboLangue.Items.Add("  English")
        ComboLangue.Items.Add("  Español")
        ComboLangue.Items.Add("  Deutsche")
        ComboLangue.Items.Add("  Italiano")
        ComboLangue.Items.Add("  Русский")
        ComboLangue.Items.Add("  Türkçe")

        ' ChoixLangue is used as an index into the list, so it must follow the order of the items
        ' added above, 0 to 6.
        ComboLangue.Text = ComboLangue.Items(My.Settings.ChoixLangue)
        SaisieActive = True
    End Sub

End Class
