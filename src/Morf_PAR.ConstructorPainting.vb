' Builds and paints parts of a settings form. The constructor hooks a raised-border painter to the
' cancel button, sets starting sizes and places the form where one of two other forms sits, picked
' by ModAll. Paint handlers draw 3D borders on buttons and on the form itself. The Rafraichir_*
' routines refill combo boxes with SaisieActive cleared, so change handlers skip those updates,
' and set it back when done. The zoom trackbars are found by name, and moving the last one copies
' its value to all the others.
Imports System.Drawing.Drawing2D


Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

    ' Paramétres système
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' sender is typed Object, so Width and Height are found by late binding. Any
            ' exception, such as a sender without those members, is swallowed so painting never
            ' throws.
            System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Windows.Forms.Border3DStyle.Raised)
        Catch ex As Exception

        End Try
    End Sub ' PaintBttn3D

    ''' <summary>
    ''' Same as Bttn_Paint3D, but draws an etched border.
    ''' </summary>
    Private Sub Bttn_PaintD3(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Windows.Forms.Border3DStyle.Etched)
        Catch ex As Exception

        End Try
    End Sub ' PaintBttnE3D

    ''' <summary>
    ''' GetWindowDC returns a DC for the whole window, non-client area included, so the rectangle
    ''' uses Me.Width and Me.Height rather than ClientSize.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim DeviceDC As IntPtr = GetWindowDC(Me.Handle)
            If DeviceDC <> IntPtr.Zero Then
                ' Draw the border.
                Using g As Graphics = Graphics.FromHdc(DeviceDC)
                    Dim r As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, r, Windows.Forms.Border3DStyle.Raised)
                End Using
                ' The DC is released only after the Graphics built on it has been disposed by End
                ' Using.
                ReleaseDC(Me.Handle, DeviceDC)
            End If
        Catch ex As Exception

        End Try
    End Sub ' Redraw3DBorder

    Public Sub New()
        InitializeComponent()
        BttnCan.BackColor = Color.Gainsboro
        BttnCan.ForeColor = Color.Black
        AddHandler BttnCan.Paint, AddressOf Bttn_Paint3D
        ' Input stays off while the form is built, so change handlers ignore events raised during
        ' setup.
        SaisieActive = False

        ' InitDim runs after InitializeComponent and before the margins are set.
        InitDim()
        EcarBord = 20
        marge = 20
        ChoixModel = 0
        ' In All mode the form opens where MorfAll sits, otherwise where MorfYll sits. When that
        ' form does not exist, it opens at (40, 40).
        If ModAll Then
            If MorfAll Is Nothing Then
                Me.Location = New Point(40, 40)
            Else
                Me.Location = New Point(MorfAll.Location.X, MorfAll.Location.Y)
            End If
        Else
            If MorfYll Is Nothing Then
                Me.Location = New Point(40, 40)
            Else
                Me.Location = New Point(MorfYll.Location.X, MorfYll.Location.Y)
            End If
        End If
    End Sub

    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' A sunken border goes around the client area, then Redraw3DBorder draws a raised one
        ' around the outer window edge.
        System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Windows.Forms.Border3DStyle.Sunken)
        Redraw3DBorder()
    End Sub ' Form_Paint



    Public Sub Colorer_PanelWarning()
        PanelWarning.BackColor = Color.LightGray
        PanelWarning.ForeColor = Color.Black
    End Sub ' Colorer_PanelWarning

    Public Sub InitDim()
        ' Scales the base width by CoeffDistAff; for example, a coefficient of 1.25 gives 100.
        Lar_TitVac = CInt(80.0F * CoeffDistAff)
    End Sub ' InitDim

    ' Modules indexés
    Private Function Index_TrackBarZoomMod(ByRef Sender As Object) As Integer
        ' Linear search of names 0 to MaxModZoom against the sender's late-bound name. It returns
        ' -1 when nothing matches.
        For i = 0 To MaxModZoom
            If TrackBarZoomMod_Name(i) = Sender.name Then Return i
        Next i
        Return -1
    End Function ' Index_TrackBarZoomMod

    Private Sub TrackBarZoomMod_change(sender As Object, e As System.EventArgs)
        ' Acts only on user changes, not on values set by code while SaisieActive is False.
        If SaisieActive Then
            Dim index As Integer = Index_TrackBarZoomMod(sender)
            If index > -1 Then
                LblValZoomMod(index).Text = TrackBarZoomMod(index).Value.ToString & "  %"
                ' The last trackbar, index MaxModZoom, is the master: its value is copied to
                ' trackbars 0 to MaxModZoom - 1. SaisieActive is cleared during the copy, so the
                ' Value changes it causes do not re-enter this handler.
                If index = MaxModZoom Then
                    SaisieActive = False
                    For i = 0 To MaxModZoom - 1
                        TrackBarZoomMod(i).Value = TrackBarZoomMod(MaxModZoom).Value
                        LblValZoomMod(i).Text = TrackBarZoomMod(i).Value.ToString & "  %"
                    Next i
                    SaisieActive = True
                End If
                ' Runs after any indexed trackbar changes, master or not.
                TestAllTrackBar()
            End If
        End If
    End Sub ' TrackBarZoomMod_change

    Private Sub ModBttnLLc_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            ' The border style is chosen by control name. Creer_ModBttnLLC names buttons "Bttn" &
            ' i, so a button named Bttn0 matches no case and gets no border.
            Select Case sender.name
                Case "Bttn1"
                    System.Windows.Forms.ControlPaint.DrawBorder3D _
                        (e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Windows.Forms.Border3DStyle.Sunken)
                Case "Bttn2"
                    System.Windows.Forms.ControlPaint.DrawBorder3D _
                        (e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Windows.Forms.Border3DStyle.Bump)
                Case "Bttn3"
                    System.Windows.Forms.ControlPaint.DrawBorder3D _
                        (e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Windows.Forms.Border3DStyle.Raised)
                Case "Bttn4"
                    Dim w As Integer = sender.Width
                    Dim h As Integer = sender.Height
                    ' The second If is nested inside the first on this single line, so it is
                    ' tested only when h > 20. For example, h = 15 gives 1, h = 40 gives 2 and h =
                    ' 45 gives 3.
                    Dim g As Integer = 1 : If h > 20 Then g = 2 : If h > 40 Then g = 3
                    Dim c As Color
                    ' The ClairBordA setting picks the dark end of the lower-right gradient: gray
                    ' or black.
                    If My.Settings.ClairBordA Then
                        c = Color.Gray
                    Else
                        c = Color.Black
                    End If
                    With e.Graphics
                        Using bHG As New Drawing2D.LinearGradientBrush _
                          (New Rectangle(0, 0, w, h), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                            ' Top and left bands, g pixels thick, are filled with a
                            ' white-to-light-gray gradient spanning the full button height.
                            .FillRectangle(bHG, New Rectangle(0, 0, (w - 1), g))
                            .FillRectangle(bHG, New Rectangle(0, 0, g, (h - 1)))
                        End Using
                        Using bBD As New Drawing2D.LinearGradientBrush _
                           (New Rectangle(0, 0, w, h), Color.LightGray, c, LinearGradientMode.Vertical)
                            Using p As New Pen(bBD)
                                ' Bottom and right edges are drawn as one-pixel lines, each extra
                                ' level of g stepping one pixel inward.
                                .DrawLine(p, 0, (h - 1), w, (h - 1))
                                .DrawLine(p, 1, (h - 2), (w - 1), (h - 2))
                                .DrawLine(p, (w - 1), 0, (w - 1), (h - 1))
                                .DrawLine(p, (w - 2), 1, (w - 2), (h - 2))
                                If g > 1 Then
                                    .DrawLine(p, 2, (h - 3), (w - 2), (h - 3))
                                    .DrawLine(p, (w - 3), 2, (w - 3), (h - 3))
                                End If
                                If g > 2 Then
                                    .DrawLine(p, 3, (h - 4), (w - 3), (h - 4))
                                    .DrawLine(p, (w - 4), 3, (w - 4), (h - 4))
                                End If
                                If g > 3 Then
                                    .DrawLine(p, 4, (h - 5), (w - 4), (h - 5))
                                    .DrawLine(p, (w - 5), 4, (w - 5), (h - 5))
                                End If
                            End Using
                        End Using
                    End With
            End Select
        Catch ex As Exception
            ' Any painting failure resets the Style3DA setting and its mirrored variable to 0.
            My.Settings.Style3DA = 0 : My_Settings_Style3DA = 0
        End Try
    End Sub ' ModBttnLLc_Paint3D

    Private Sub Creer_ModBttnLLC(ByVal i As Integer)
        ModBttnLLC(i) = New Button : With ModBttnLLC(i)
            .AutoSize = False
            ' x sits past the label and a radio button plus 60 pixels. y starts 8 pixels above the
            ' label and steps down by the radio height plus 30 for each index.
            .Location = New Point(Lbl_Const01_12pt.Location.X + Lbl_Const01_12pt.Size.Width + BttnRad_1.Size.Width + 60, (Lbl_Const01_12pt.Location.Y - 8) + i * (BttnRad_1.Size.Height + 30))
            .Size = New System.Drawing.Size(50, 40)
            ' This name decides which border ModBttnLLc_Paint3D draws.
            .Name = "Bttn" & i
        End With
        ' Each button is registered with the shared painter before it is added to the form.
        AddHandler ModBttnLLC(i).Paint, AddressOf ModBttnLLc_Paint3D
        Me.Controls.Add(ModBttnLLC(i))
        Set_BttnSys(ModBttnLLC(i), Color.Lavender)
    End Sub ' Creer_ModBttnLLC

    Public Sub IniText_BttnZoomCell()
        Dim IdMax As Integer = 0
        Dim LarMax As Integer = 0
        ' The auto-sizing button is used as a ruler: each name is assigned in turn and its
        ' PreferredSize.Width compared, keeping the index of the widest. The loops start at 1; if
        ' no name is measured, IdMax stays 0 and entry 0's name is used.
        With BttnLLcDeRef
            .AutoSize = True
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            .Font = New System.Drawing.Font("century", 10, FontStyle.Regular)
            If ModAll Then
                For i = 1 To Klsvac.LstVak.Count - 1
                    .Text = Klsvac.LstVak(i).NomVac
                    If .PreferredSize.Width > LarMax Then LarMax = .PreferredSize.Width : IdMax = i
                Next i
            Else
                ' In Yll mode only entries for which EstActivée returns True are measured.
                For i = 1 To Klsvac.LstVak.Count - 1
                    If Klsvac.LstVak(i).EstActivée() Then
                        .Text = Klsvac.LstVak(i).NomVac
                        If .PreferredSize.Width > LarMax Then LarMax = .PreferredSize.Width : IdMax = i
                    End If
                Next i
            End If
            .Text = Klsvac.LstVak(IdMax).NomVac
        End With
        ' The visible button gets a fixed size and font for the current mode, and shows the widest
        ' name found above.
        With BttnLLcDeRefVis
            .AutoSize = False
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
            .Font = New System.Drawing.Font("century", 10, FontStyle.Regular)
            If ModAll Then
                .Size = New Size(BttnAllLLc_Lar, BttnAllLLc_Hau)
                .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            Else
                .Size = New Size(BttnYllLLc_Lar, BttnYllLLc_Hau)
                .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            End If
            .Text = Klsvac.LstVak(IdMax).NomVac
            .FlatAppearance.BorderColor = System.Drawing.Color.LightGray
            .FlatAppearance.BorderSize = 2
        End With
    End Sub ' IniText_BttnZoomCell

    Private Sub Rafraichir_ComboDgt()
        SaisieActive = False
        ComboDgt1.Items.Clear() : ComboDgt2.Items.Clear()
        If ModAll Then
            For i = 0 To LiDAllMax - 1
                ' IdDgt_Lin maps a line index to an index in Klsdgt.lstDgt. Both combos receive
                ' the same "first name  last name" text.
                Dim dgt As Stk_Dgt = Klsdgt.lstDgt(KlsAll.IdDgt_Lin(i))
                ComboDgt1.Items.Add(dgt.PrenomDgt & "  " & dgt.NomDgt)
                ComboDgt2.Items.Add(dgt.PrenomDgt & "  " & dgt.NomDgt)
            Next i
            ' Both assignments after Then belong to the single-line If, so neither combo is
            ' selected when there are no lines.
            If LiDAllMax > 0 Then ComboDgt1.Text = ComboDgt1.Items(0) : ComboDgt2.Text = ComboDgt2.Items(0)
        Else
            For i = 0 To LiDYllMax - 1
                Dim dgt As Stk_Dgt = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(i))
                ComboDgt1.Items.Add(dgt.PrenomDgt & "  " & dgt.NomDgt)
                ComboDgt2.Items.Add(dgt.PrenomDgt & "  " & dgt.NomDgt)
            Next i
            If LiDYllMax > 0 Then ComboDgt1.Text = ComboDgt1.Items(0) : ComboDgt2.Text = ComboDgt2.Items(0)
        End If
        SaisieActive = True
    End Sub ' Rafraichir_ComboDgt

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

        ' ChoixLangue is used as an index into the seven entries above, so it must be between 0
        ' and 6.
        ComboLangue.Text = ComboLangue.Items(My.Settings.ChoixLangue)
        SaisieActive = True
    End Sub ' Rafraichir_ComboLang

    Private Sub Rafraichir_ComboThème()
        SaisieActive = False
        ComboThème.Items.Clear()
        For i = 0 To QlsClr.lstClr.Count - 1
            ComboThème.Items.Add(QlsClr.lstClr(i).NomClr.Trim(" "c))
        Next i
        ' Id_Thème must be a valid index into lstClr. Names are trimmed the same way as the list
        ' items so the text matches one of them.
        ComboThème.Text = QlsClr.lstClr(QlsClr.Id_Thème).NomClr.Trim(" "c)
        SaisieActive = True
    End Sub ' Rafraichir_ComboThème

    Private Sub Rafraichir_ComboBG()
        SaisieActive = False
        With ComboBG
            .Items.Clear()
            For i = 0 To BGList.Count - 1
                ' Numbers are padded to two digits: i = 0 gives "- 01" and i = 9 gives "- 10".
                If (i + 1) < 10 Then
                    .Items.Add("  " & Form_AIN_MenuModèle_txt & " - 0" & (i + 1).ToString())
                Else
                    .Items.Add("  " & Form_AIN_MenuModèle_txt & " - " & (i + 1).ToString())
                End If
            Next i
            ' NoBGa and NoBGy are stored as zero-based indices into the entries just added.
            If ModAll Then
                .Text = .Items(My.Settings.NoBGa)
            Else
                .Text = .Items(My.Settings.NoBGy)
            End If
        End With
        SaisieActive = True
    End Sub ' Rafraichir_ComboBG

    Private Sub Rafraichir_ComboFrom()
        SaisieActive = False
        ComboFrom.Items.Clear()
        ' Lists the same trimmed color names as the theme combo, but sets no selection.
        For i = 0 To QlsClr.lstClr.Count - 1
            ComboFrom.Items.Add(QlsClr.lstClr(i).NomClr.Trim(" "c))
        Next i
        SaisieActive = True
    End Sub ' Rafraichir_ComboFrom

    ' Variables globales
    Private MorfExcel As Form_Excel
    ''' <summary>
    ''' Five buttons, indices 0 to 4, filled by Creer_ModBttnLLC(i).
    ''' </summary>
    Private ModBttnLLC(4) As Button

    Private ChartTask(19) As DataVisualization.Charting.Chart   ' Tableau des chart temps réel

    ' PLANNING EN FONCTION DE LA DEMANDE
    Private RadDgtAll(20) As RadioButton                        ' Tableau des radioboutons du dgt d'All
    Private RadAll_Name(20) As String
    Private LblDgtAll(99) As Label                              ' Tableau des labels du dgt d'All
    Private BttnAll_planif(99) As Button                        ' Tableau des boutons d'All
    Private BttnAll_Name(99) As String                          ' Tableau des noms des boutons d'All

    Private LblVacTot(21) As Label
    Private LblMaxJour(20) As Label
    Private LblConsec(20) As Label                              ' Tableau des labels du dgt d'All
    Private TitRepDeTask(19) As Label                           ' Tableau des task par répartition
    ''' <summary>
    ''' Two-dimensional: 21 rows by 20 columns of labels.
    ''' </summary>
    Private LblRepDeTask(20, 19) As Label                              ' Tableau des répartitions par dgt
    Private LegPartTask(19) As Label                           ' Tableau des répartitions par dgt
    Private LblTotRep(20) As Label
    Private LblCptTot(20) As Label
    Private LblMaxTol(20) As Label
    Private LblMinReq(20) As Label

    Private ComboDYll(20) As ComboBox
    Private ComboDYll_Name(20) As String
    ''' <summary>
    ''' Sizes the four arrays below to 8 elements each (0 to 7). Index 7 is the master trackbar.
    ''' </summary>
    Private MaxModZoom As Integer = 7

    Private TrackBarZoomMod(MaxModZoom) As TrackBar
    Private LblZoomMod(MaxModZoom) As Label
    Private LblValZoomMod(MaxModZoom) As Label
    Private TrackBarZoomMod_Name(MaxModZoom) As String
    Private ParamModule As Boolean
    Private Lar_BttnAll As Integer = 130
    Private MargeRad As Integer = 25
    ''' <summary>
    ''' One label and one button per day, sized from JrsParSem.
    ''' </summary>
    Private LblJrs(JrsParSem - 1) As Label
    Private BttnPrs(JrsParSem - 1) As Button

    Private Ecart_CptTot As Integer = 20
    Private Lar_CptTot As Integer = 100
    Private Lar_MaxHeb As Integer = 120             ' largeur du maximum hebdomadaire
    Private MargeHauThèmes As Integer = 42
    Private EcarTitRepart As Integer = 25
    Private Inter_LblDgt As Integer = 6
    Private Marge_Fond As Integer = 40

End Class ' Morf_PAR
