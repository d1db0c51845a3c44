''' <summary>
''' A statistics window: for a date period it shows up to twenty rows of counts taken from ClsAll
''' and ClsVac, with a weighted total per row, a grand total and a 3D pie chart of how the weight is
''' shared. Every period change, whether from the month buttons or from closing a picker, goes
''' through Valider_La_Période. That method clamps the day offsets PremZoll and DernZoll against
''' ClsAll.JrsZon and then calls Rafraichir, which lays out the rows, fills them through
''' Rafraichir_VAttribs and Rafraichir_CptApt, sizes the form and redraws the chart. The row
''' controls are created once in the constructor and are then only moved, filled and shown or
''' hidden. SaisieActive is false while code writes the pickers, so their CloseUp handlers
''' revalidate only after user input; AffichOpt picks which counts feed the totals.
''' </summary>
Public Class Form_STA
    Private BullAide As ToolTip
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' First day of the current month: on the 17th, AddDays(-17 + 1) goes back 16 days to the 1st.
    ''' BttnPréc and BttnSuiv shift it one month at a time.
    ''' </summary>
    Dim DébutDeMois As Date = Today.AddDays(-Today.Day + 1)
    ''' <summary>
    ''' Current entry of ClsDgt.lstDgt, refetched at the start of each Rafraichir; its VacApt names
    ''' label the rows and the chart slices.
    ''' </summary>
    Dim DgtId As Stc_Dgt
    Dim EstActif As Boolean
    ''' <summary>
    ''' Tells Valider_La_Période which picker was closed last, so that end is kept when the two
    ''' dates cross.
    ''' </summary>
    Dim PeriodIsDeb As Boolean
    ''' <summary>
    ''' Parallel per-row arrays indexed 0 to 19: a name label followed by four count labels, whose
    ''' counts are kept in the matching NbrVAttrib arrays below.
    ''' </summary>
    Dim LblVac(19), LblVacAttrib(19), LblVacAttribInd(19), LblVacAttribExt(19), LblVacAttribFor(19) As Label
    Dim NbrVAttrib(19), NbrVAttribInd(19), NbrVAttribExt(19), NbrVAttribFor(19) As Integer
    Dim LblCptApt(19) As Label, CptApt(19) As Integer
    Dim Bttn_CompType As Button
    Dim Lbl_TotCptApt As Label
    Dim TotCptApt As Integer
    ''' <summary>
    ''' Total mode from 0 to 4. Bttn_CompType cycles it, and it decides what Rafraichir_CptApt and
    ''' the grand total add up.
    ''' </summary>
    Dim AffichOpt As Integer
    Dim Ecart_CptZon_LocX As Integer
    Dim LarLblVac As Integer = 80, HauLblVac As Integer = 20, VEcart As Integer
    Dim LarVAttrib As Integer = 40, LarGroupVAttrib As Integer = 3 * LarVAttrib + 2 * VEcart
    ''' <summary>
    ''' LocX_LblCptApt is the left X of the weighted-total column, computed in the constructor.
    ''' </summary>
    Dim LarLblCptApt As Integer = 60, LocX_LblCptApt
    Dim HauBttnOk As Integer = 26
    Dim BCoulFormStaCpt As Color, FCoulFormStaCpt As Color
    ''' <summary>
    ''' True only while a user edit of a picker should trigger revalidation; cleared around every
    ''' programmatic change of the dates.
    ''' </summary>
    Dim SaisieActive As Boolean
    Dim CoeffAff As Single
    ''' <summary>
    ''' Draws a raised 3D border over the whole button after its normal paint. Both Bttn_EnCours and
    ''' Bttn_CompType use this handler, and Width and Height are read late-bound from sender.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Draws a raised border on the window DC, which includes the non-client area, across the full
    ''' form bounds. The Using block disposes the Graphics before ReleaseDC frees the DC, and any
    ''' exception is swallowed so painting is not interrupted.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim windowDC As IntPtr = GetWindowDC(Me.Handle)
            If windowDC <> IntPtr.Zero Then
                Using graphics As Graphics = Graphics.FromHdc(windowDC)
                    Dim clientRect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(graphics, clientRect, Border3DStyle.Raised)
                End Using
                ReleaseDC(Me.Handle, windowDC)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Etched border inside the client area first, then the raised frame around the whole
        ' window.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.Etched)
        Redraw3DBorder()
    End Sub
    ''' <summary>
    ''' Rebuilds the tooltips. The old ToolTip is disposed first so repeated calls do not stack
    ''' handlers, and none is created when the InfoBulles setting is off. A MacroArchives value
    ''' other than 27, 40, 53, 105 or 157 leaves the archive-span part of the text empty.
    ''' </summary>
    Sub BullAide_init()
        Dim StgBullAide As String = ""
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            Select Case My.Settings.MacroArchives
                Case 27 : StgBullAide = Les6derniersmois_Txt
                Case 40 : StgBullAide = Les9derniersmois_Txt
                Case 53 : StgBullAide = Ladernièreannée_Txt
                Case 105 : StgBullAide = Les2dernieresannées_Txt
                Case 157 : StgBullAide = Les3dernieresannées_Txt
            End Select
            With BullAide
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                ' The same combined text, archive span plus a menu path, goes on both pickers and
                ' Bttn_EnCours; the other controls get their own text.
                StgBullAide = FormSTAT_ChgtDonn_Txt & " : " & StgBullAide & "." & ControlChars.NewLine & ControlChars.NewLine & Menu_Txt & Form_AIN_MenuInit_txt & "  ⌲  " & Form_AIN_Chargement_des_données_Txt
                .SetToolTip(DTPPeriodDeb, StgBullAide)
                .SetToolTip(DTPPeriodFin, StgBullAide)
                .SetToolTip(Bttn_EnCours, StgBullAide)
                .SetToolTip(BttnPréc, Form_AIN_MoisPréc_Txt)
                .SetToolTip(BttnSuiv, Form_AIN_MoisSuiv_Txt)
                .SetToolTip(Bttn_CompType, FormSTAT_ChgtType_Txt)
                .SetToolTip(TitrBilCharts, DivDuTrav_Aid_Txt)
                .SetToolTip(Chart2, DivDuTrav_Aid_Txt)
                .IsBalloon = True
            End With
        End If
    End Sub
    Sub Colorer_Me()
        ' Either a stretched background image from BGList, or the theme's background and
        ' foreground colours; the labels below are made transparent so either shows through.
        If My.Settings.WhitBG Then
            BackgroundImage = BGList(My.Settings.NoBGa)
            BackgroundImageLayout = ImageLayout.Stretch
        Else
            BackgroundImage = Nothing
            BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModA
            ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
        End If
        With LblDu
            .BackColor = Color.Transparent
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
        End With
        With LblAu
            .BackColor = Color.Transparent
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
        End With
        For T = 0 To 19
            With LblVac(T)
                .BackColor = Color.Transparent
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
            End With
            With LblCptApt(T)
                .BackColor = Color.Transparent
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
            End With
        Next
        With Chart2
            .BackColor = Color.Transparent
            .ForeColor = Me.BackColor
            ' The chart area is transparent too, but its axis labels stay black whatever the
            ' theme.
            With .ChartAreas(0)
                .BackColor = Color.Transparent
                .AxisX.LabelStyle.ForeColor = Color.Black
                .AxisY.LabelStyle.ForeColor = Color.Black
            End With
        End With
        With TitrBilCharts
            .BackColor = Color.Transparent
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
        End With
    End Sub
    Sub IniLang()
        Text = "  " & FormSTA_MainTit_Txt
        TitrBilCharts.Text = ConFORM_DivDuTrav_Txt
        Bttn_EnCours.Text = Lemoisactuel_Txt
        LblDu.Text = Lbl_Du_Txt
        LblAu.Text = Lbl_au_Txt
        ' Same per-mode button text that Actu_Lbl_TotCptApt sets.
        Select Case AffichOpt
            Case 0 : Bttn_CompType.Text = FormSTAT_Total0_Txt
            Case 1 : Bttn_CompType.Text = FormSTAT_Total1_Txt
            Case 2 : Bttn_CompType.Text = FormSTAT_Total2_Txt
            Case 3 : Bttn_CompType.Text = FormSTAT_Total3_Txt
            Case 4 : Bttn_CompType.Text = FormSTAT_Total4_Txt
        End Select
    End Sub
    ''' <summary>
    ''' Order matters here. The picker sizes feed LocX_LblCptApt, which Creer_Bttn_CompType uses for
    ''' the button width. BullAide_init needs Bttn_CompType to exist, and Actu_Lbl_TotCptApt needs
    ''' both the button and Lbl_TotCptApt. Valider_La_Période then runs the first Rafraichir, using
    ''' PremZoll and DernZoll as the initial period.
    ''' </summary>
    Sub New()
        InitializeComponent()
        Set_BttnSys(Bttn_EnCours, Color.Gainsboro)
        AddHandler Bttn_EnCours.Paint, AddressOf Bttn_Paint3D
        CoeffAff = CoeffPersAff
        VEcart = 8
        LblDu.Font = New System.Drawing.Font("Constantia", 11, Drawing.FontStyle.Regular)
        LblAu.Font = New System.Drawing.Font("Constantia", 11, Drawing.FontStyle.Regular)
        DTPPeriodDeb.Font = New System.Drawing.Font("Cambria", 11, Drawing.FontStyle.Regular)
        DTPPeriodFin.Font = New System.Drawing.Font("Cambria", 11, Drawing.FontStyle.Regular)
        Bttn_EnCours.Font = New System.Drawing.Font("Lucida Bright", 9, Drawing.FontStyle.Regular)
        ' Scaled by CoeffAff with implicit Single-to-Integer rounding: with 1.25 the size becomes
        ' 338 by 31, since 337.5 rounds to even.
        DTPPeriodDeb.Size = New System.Drawing.Size(270 * CoeffAff, 25 * CoeffAff)
        DTPPeriodFin.Size = New System.Drawing.Size(DTPPeriodDeb.Size.Width, DTPPeriodDeb.Size.Height)
        ' Places the right edge of the weighted-total column 6 px past the right edge of the end
        ' picker.
        LocX_LblCptApt = DTPPeriodFin.Location.X + DTPPeriodFin.Size.Width + 6 - LarLblCptApt
        BCoulFormStaCpt = Color.BlueViolet
        FCoulFormStaCpt = Color.White
        LblDu.Location = New Point(9, 14)
        ' The pickers sit 20 px right of the "from" label and 4 px higher, so their text lines up
        ' with the label text.
        DTPPeriodDeb.Location = New Point(LblDu.Location.X + LblDu.Size.Width + 20, LblDu.Location.Y - 4)
        LblAu.Location = New Point(LblDu.Location.X, LblDu.Location.Y + LblDu.Size.Height + 15)
        DTPPeriodFin.Location = New Point(DTPPeriodDeb.Location.X, LblAu.Location.Y - 4)
        BttnPréc.Location = New System.Drawing.Point(DTPPeriodFin.Location.X, DTPPeriodFin.Location.Y + DTPPeriodFin.Size.Height + 10)
        BttnSuiv.Location = New System.Drawing.Point(DTPPeriodFin.Location.X + DTPPeriodFin.Size.Width - BttnSuiv.Size.Width, BttnPréc.Location.Y)
        Bttn_EnCours.Location = New System.Drawing.Point(BttnPréc.Location.X + BttnPréc.Size.Width + 5, BttnPréc.Location.Y)
        ' Fills the space between BttnPréc and BttnSuiv with a 5 px gap on each side; it subtracts
        ' BttnPréc's width twice.
        Bttn_EnCours.Size = New System.Drawing.Size(DTPPeriodDeb.Size.Width - 2 * BttnPréc.Size.Width - 10, BttnPréc.Size.Height)
        ' Count labels start 4 px after the fixed-width name column.
        Ecart_CptZon_LocX = LblAu.Location.X + LarLblVac + 4
        For T = 0 To 19
            Creer_LblVac(T)
            Creer_GroupeVAttribs(T)
            Creer_LblCptApt(T)
        Next
        Creer_Bttn_CompType()
        Creer_Lbl_TotCptApt()
        BullAide_init()
        Actu_Lbl_TotCptApt()
        ClsAll.EtaNoAll()
        SaisieActive = False
        DTPPeriodDeb.Value = ClsAll.JrsZon(PremZoll)
        DTPPeriodFin.Value = ClsAll.JrsZon(DernZoll)
        Valider_La_Période()
        AffichOpt = 0
        IniLang()
        Colorer_Me()
        AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub
    Private Sub Creer_LblVac(i As Integer)
        LblVac(i) = New Label
        With LblVac(i)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 10, Drawing.FontStyle.Regular)
            .Size = New System.Drawing.Size(LarLblVac, HauLblVac)
            .Name = "LblVac" & i
            .Text = ""
        End With
        Me.Controls.Add(LblVac(i))
    End Sub
    ''' <summary>
    ''' Creates the four count labels of row i, coloured with the theme's LLibre, Indispo, Externe
    ''' and Forced pairs. Their texts are overwritten by Rafraichir_VAttribs before any of them is
    ''' shown.
    ''' </summary>
    Private Sub Creer_GroupeVAttribs(i As Integer)
        LblVacAttrib(i) = New Label
        With LblVacAttrib(i)
            .AutoSize = False
            .Size = New System.Drawing.Size(LarVAttrib, HauLblVac)
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 10, Drawing.FontStyle.Regular)
            .Name = "VAttrib" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
        End With
        Me.Controls.Add(LblVacAttrib(i))
        LblVacAttribInd(i) = New Label
        With LblVacAttribInd(i)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 10, Drawing.FontStyle.Regular)
            .Size = New System.Drawing.Size(LarVAttrib, HauLblVac)
            .Name = "VAttribind" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
        End With
        Me.Controls.Add(LblVacAttribInd(i))
        LblVacAttribExt(i) = New Label
        With LblVacAttribExt(i)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 10, Drawing.FontStyle.Regular)
            .Size = New System.Drawing.Size(LarVAttrib, HauLblVac)
            .Name = "VAttribext" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = i
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
        End With
        Me.Controls.Add(LblVacAttribExt(i))
        LblVacAttribFor(i) = New Label
        With LblVacAttribFor(i)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 10, Drawing.FontStyle.Regular)
            .Size = New System.Drawing.Size(LarVAttrib, HauLblVac)
            .Name = "VAttribfor" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = i
            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
        End With
        Me.Controls.Add(LblVacAttribFor(i))
    End Sub
    Private Sub Creer_LblCptApt(i As Integer)
        LblCptApt(i) = New Label
        With LblCptApt(i)
            .AutoSize = False
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 10, Drawing.FontStyle.Regular)
            .Size = New System.Drawing.Size(LarLblCptApt, HauLblVac)
            .Name = "LblCptApt" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Cpt " & i
        End With
        Me.Controls.Add(LblCptApt(i))
    End Sub
    ''' <summary>
    ''' Weighted total of one row. Modes 0 and 4 sum NbrVAttrib, plus NbrVAttribInd when AfficheCP
    ''' is set and NbrVAttribExt when AffichExt is set. Mode 1 uses only Ind, mode 2 only Ext, and
    ''' mode 3 gives 0 because that total comes only from annexes. Forced counts are never included.
    ''' For example, 3 plus Ind 1 with AfficheCP, Ext ignored, and HTGlobal 420 gives (3 + 1) × 420
    ''' = 1680.
    ''' </summary>
    Private Sub Rafraichir_CptApt(No As Integer)
        Select Case AffichOpt
            Case 0, 4
                CptApt(No) = NbrVAttrib(No)
                If ClsAll.AfficheCP Then CptApt(No) = CptApt(No) + NbrVAttribInd(No)
                If ClsAll.AffichExt Then CptApt(No) = CptApt(No) + NbrVAttribExt(No)
            Case 1 : CptApt(No) = NbrVAttribInd(No)
            Case 2 : CptApt(No) = NbrVAttribExt(No)
            Case 3 : CptApt(No) = 0
        End Select
        ' Looks up the entry by the row's displayed name, so LblVac(No).Text must already be set;
        ' Rafraichir sets it before calling Rafraichir_VAttribs.
        CptApt(No) = CptApt(No) * ClsVac.RefVac(LblVac(No).Text).HTGlobal
        ' A zero total hides the row's total label.
        LblCptApt(No).Visible = CptApt(No) > 0
        LblCptApt(No).Text = MnsEnString(CptApt(No))
    End Sub
    ''' <summary>
    ''' Reads the four counts of row No for the current entry's line. When Lin_DgtZon returns -1
    ''' there is no line, so all four counts are zeroed. Labels with a zero count are hidden, and
    ''' the row total is recomputed last, so CptApt(No) is up to date when the method returns, which
    ''' Rafraichir relies on.
    ''' </summary>
    Sub Rafraichir_VAttribs(No As Integer)
        Dim IdLinDgt As Integer = ClsAll.Lin_DgtZon(DgtId)
        Dim IDVac As Integer = ClsVac.IdAptDansLstVac(No)
        If IdLinDgt > -1 Then
            NbrVAttrib(No) = ClsAll.VAttrib_nonFor_SurZon_verZ(IdLinDgt, IDVac)
            NbrVAttribInd(No) = ClsAll.VAttribInd_SurZon_verZ(IdLinDgt, IDVac)
            NbrVAttribExt(No) = ClsAll.VAttribExt_SurZon_verZ(IdLinDgt, IDVac)
            NbrVAttribFor(No) = ClsAll.VAttrib_For_SurZon_verZ(IdLinDgt, IDVac)
        Else
            NbrVAttrib(No) = 0
            NbrVAttribInd(No) = 0
            NbrVAttribExt(No) = 0
            NbrVAttribFor(No) = 0
        End If
        LblVacAttrib(No).Text = NbrVAttrib(No).ToString
        ' The main count label takes the row's own colour from ColorPoints rather than a theme
        ' colour, as Rafraichir_CoulVAttribs does.
        LblVacAttrib(No).BackColor = ColorPoints(No)
        LblVacAttribInd(No).Text = NbrVAttribInd(No).ToString
        LblVacAttribInd(No).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
        LblVacAttribExt(No).Text = NbrVAttribExt(No).ToString
        LblVacAttribExt(No).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
        LblVacAttribFor(No).Text = NbrVAttribFor(No).ToString
        LblVacAttribFor(No).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced

        LblVacAttrib(No).Visible = NbrVAttrib(No) > 0
        LblVacAttribInd(No).Visible = NbrVAttribInd(No) > 0
        LblVacAttribExt(No).Visible = NbrVAttribExt(No) > 0
        LblVacAttribFor(No).Visible = NbrVAttribFor(No) > 0
        Rafraichir_CptApt(No)
    End Sub
    ''' <summary>
    ''' Recomputes every row total and the grand total after a mode change from the stored count
    ''' arrays, without asking ClsAll for the counts again. Mode 3 replaces the sum with the annex
    ''' count, and mode 4 adds the annex count to it.
    ''' </summary>
    Sub Rafraichir_AllCptApt()
        Dim IdLinDgt As Integer = ClsAll.Lin_DgtZon(DgtId)
        TotCptApt = 0
        For n = 0 To ClsVac.RangDerAct
            LblCptApt(n).Visible = False
            If EstActif Then Rafraichir_CptApt(n)
            TotCptApt = TotCptApt + CptApt(n)
        Next
        Select Case AffichOpt
            Case 3 : TotCptApt = ClsAll.Cpt_Annexes_verZ(IdLinDgt, 0)
            Case 4 : TotCptApt = TotCptApt + ClsAll.Cpt_Annexes_verZ(IdLinDgt, 0)
        End Select
        Lbl_TotCptApt.Text = MnsEnString(TotCptApt)
    End Sub
    ''' <summary>
    ''' Gives the total label and the mode button the same colour pair per mode; mode 4 uses the
    ''' fixed BlueViolet on White set in the constructor.
    ''' </summary>
    Private Sub Actu_Lbl_TotCptApt()
        Select Case AffichOpt
            Case 0
                With Lbl_TotCptApt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End With
                With Bttn_CompType
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                    .Text = FormSTAT_Total0_Txt
                End With
            Case 1
                With Lbl_TotCptApt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                End With
                With Bttn_CompType
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                    .Text = FormSTAT_Total1_Txt
                End With
            Case 2
                With Lbl_TotCptApt
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                End With
                With Bttn_CompType
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                    .Text = FormSTAT_Total2_Txt
                End With
            Case 3
                With Lbl_TotCptApt
                    .BackColor = QlsClr.ThèmEnCours.BCoulLLcAnnexePos
                    .ForeColor = QlsClr.ThèmEnCours.FCoulLLcAnnexe
                End With
                With Bttn_CompType
                    .BackColor = QlsClr.ThèmEnCours.BCoulLLcAnnexePos
                    .ForeColor = QlsClr.ThèmEnCours.FCoulLLcAnnexe
                    .Text = FormSTAT_Total3_Txt
                End With
            Case 4
                With Lbl_TotCptApt
                    .BackColor = BCoulFormStaCpt
                    .ForeColor = FCoulFormStaCpt
                End With
                With Bttn_CompType
                    .BackColor = BCoulFormStaCpt
                    .ForeColor = FCoulFormStaCpt
                    .Text = FormSTAT_Total4_Txt
                End With
        End Select
    End Sub
    Private Sub Creer_Lbl_TotCptApt()
        Lbl_TotCptApt = New Label
        With Lbl_TotCptApt
            .AutoSize = False
            .Size = New System.Drawing.Size(LarLblCptApt, HauLblVac)
            .Name = "TotCptV"
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = COMForm_Total_Txt
        End With
        Me.Controls.Add(Lbl_TotCptApt)
    End Sub
    ''' <summary>
    ''' Cycles 0 → 1 → 2 → 3 → 4 → 0. Colours and texts are updated before the totals are
    ''' recomputed. It is attached to MouseClick without parameters, through a relaxed delegate.
    ''' </summary>
    Private Sub Bttn_CompType_Clicked()
        AffichOpt += 1
        If AffichOpt > 4 Then AffichOpt = 0
        Actu_Lbl_TotCptApt()
        Rafraichir_AllCptApt()
    End Sub
    Private Sub Creer_Bttn_CompType()
        Bttn_CompType = New Button
        With Bttn_CompType
            .AutoSize = False
            .Font = New System.Drawing.Font("tahoma", 9, Drawing.FontStyle.Regular)
            ' The button spans from the left margin to 4 px before the total column, and is 4 px
            ' taller than a row.
            .Size = New System.Drawing.Size(LocX_LblCptApt - LblAu.Location.X - 4, HauLblVac + 4)
            .Name = "Bttn_Type"
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_CompType.MouseClick, AddressOf Bttn_CompType_Clicked
        AddHandler Bttn_CompType.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CompType)
    End Sub
    Sub Rafraichir_CoulVAttribs()
        ' Recolours the main count labels only when the current entry is zonified.
        If ClsAll.Dgt_EstZonifié(ClsDgt.lstDgt(ClsDgt.Id_Dgt)) Then
            For n = 0 To ClsVac.RangDerAct
                LblVacAttrib(n).BackColor = ColorPoints(n)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Pie of each row's share of NbrVAttrib × HTGlobal, whatever the total mode; Ind, Ext and
    ''' forced counts are not included. A palette error only shows a message, and the chart is still
    ''' filled. When every weight is zero the chart is hidden instead.
    ''' </summary>
    Sub Rafraichir_BilanCharts()
        Dim BoolBilanIsGood As Boolean = False
        If ClsVac.RangDerAct > -1 Then
            Try
                Chart2.PaletteCustomColors = CoulTâches
            Catch ex As Exception
                MessageBox.Show("Anomalie avec Chart2:PaletteCustomColors.")
            End Try
            Dim StgLabels(ClsVac.RangDerAct) As String
            Dim IdVac As Integer
            Dim NbrJTVac(ClsVac.RangDerAct) As Integer
            Dim TotJtsTrav As Integer = 0
            For i = 0 To ClsVac.RangDerAct
                IdVac = ClsVac.IdAptDansLstVac(i)
                NbrJTVac(i) = NbrVAttrib(i) * ClsVac.lstVac(IdVac).HTGlobal
                TotJtsTrav = TotJtsTrav + NbrJTVac(i)
            Next
            If TotJtsTrav > 0 Then
                Chart2.Visible = True
                Chart2.Series(0).Points.Clear()
                For i = 0 To ClsVac.RangDerAct
                    If NbrJTVac(i) > 0 Then
                        ' Only rows with a non-zero weight get a name and percentage label; with
                        ' weights 300 and 100 the labels read 75 % and 25 %.
                        StgLabels(i) = DgtId.VacApt(i).NomApt & " : " & Math.Round(100 * NbrJTVac(i) / TotJtsTrav).ToString & " %"
                    Else
                        StgLabels(i) = ""
                    End If
                    ' Converts the weight to degrees in an Integer array, so it is rounded:
                    ' weights 300 and 100 give 270 and 90.
                    NbrJTVac(i) = 360 * NbrJTVac(i) / TotJtsTrav
                Next
                Chart2.Series(0).Points.DataBindXY(StgLabels, NbrJTVac)
            Else
                Chart2.Visible = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Full redraw for the current entry and period. Each row is first hidden and then filled when
    ''' the entry is zonified. Rows past RangDerAct are hidden. The total line is placed under the
    ''' last row, and the form height follows the table, while the chart size follows that height.
    ''' </summary>
    Sub Rafraichir()
        SaisieActive = False
        DgtId = ClsDgt.lstDgt(ClsDgt.Id_Dgt)
        EstActif = ClsAll.Dgt_EstZonifié(DgtId)
        TotCptApt = 0
        Dim HauFrm As Integer
        Dim i As Integer = 0
        Dim LimInfTable As Integer
        For n = 0 To ClsVac.RangDerAct
            ' Rows are stacked under the navigation buttons: with VEcart 8 and HauLblVac 20, row i
            ' sits 24 + 28·i px below BttnPréc's bottom edge.
            LblVac(n).Location = New System.Drawing.Point(LblAu.Location.X, BttnPréc.Location.Y + BttnPréc.Size.Height + 3 * VEcart + i * (VEcart + HauLblVac))
            LblVacAttrib(n).Location = New System.Drawing.Point(Ecart_CptZon_LocX, LblVac(n).Location.Y)
            ' Each count label is LarVAttrib + 4 = 44 px right of the previous one.
            LblVacAttribInd(n).Location = New Point(LblVacAttrib(n).Location.X + LarVAttrib + 4, LblVac(n).Location.Y)
            LblVacAttribExt(n).Location = New Point(LblVacAttribInd(n).Location.X + LarVAttrib + 4, LblVac(n).Location.Y)
            LblVacAttribFor(n).Location = New Point(LblVacAttribExt(n).Location.X + LarVAttrib + 4, LblVac(n).Location.Y)
            LblCptApt(n).Location = New System.Drawing.Point(LocX_LblCptApt, LblVac(n).Location.Y)
            i += 1
            LimInfTable = LblVac(n).Location.Y
            LblVac(n).Text = DgtId.VacApt(n).NomApt
            LblVac(n).Visible = True
            LblCptApt(n).Visible = False
            LblVacAttrib(n).Visible = False
            LblVacAttribInd(n).Visible = False
            LblVacAttribExt(n).Visible = False
            LblVacAttribFor(n).Visible = False
            If EstActif Then
                ' This fills CptApt(n) as well, so the sum on the next line uses the fresh value.
                Rafraichir_VAttribs(n)
                TotCptApt = TotCptApt + CptApt(n)
            End If
        Next
        For n = ClsVac.RangDerAct + 1 To 19
            LblVac(n).Visible = False
            LblCptApt(n).Visible = False
            LblVacAttrib(n).Visible = False
            LblVacAttribInd(n).Visible = False
            LblVacAttribExt(n).Visible = False
            LblVacAttribFor(n).Visible = False
        Next
        Bttn_CompType.Visible = EstActif
        Lbl_TotCptApt.Visible = EstActif
        If EstActif Then
            Select Case AffichOpt
                Case 3 : TotCptApt = ClsAll.Cpt_Annexes_verZ(ClsAll.Lin_DgtZon(DgtId), 0)
                Case 4 : TotCptApt = TotCptApt + ClsAll.Cpt_Annexes_verZ(ClsAll.Lin_DgtZon(DgtId), 0)
            End Select
            Lbl_TotCptApt.Text = MnsEnString(TotCptApt)
            ' Places the mode button two gaps below the last row and the total label in the total
            ' column; the form height ends 45 px below the button.
            Bttn_CompType.Location = New System.Drawing.Point(LblAu.Location.X, LimInfTable + HauLblVac + VEcart * 2)
            Lbl_TotCptApt.Location = New System.Drawing.Point(LocX_LblCptApt, Bttn_CompType.Location.Y + 1)
            HauFrm = Bttn_CompType.Location.Y + Bttn_CompType.Size.Height + 45
        Else
            ' With no active entry the form stops 45 px below the end picker.
            HauFrm = DTPPeriodFin.Location.Y + DTPPeriodFin.Size.Height + 45
        End If
        ' Default width when no chart is shown; the chart branch widens the form to 10 px past the
        ' chart.
        Dim LarFrm As Integer = DTPPeriodDeb.Location.X + DTPPeriodDeb.Size.Width + 32
        If ClsVac.RangDerAct > -1 And EstActif Then
            With Chart2
                .Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Pie
                .ChartAreas(0).Area3DStyle.Enable3D = True
                .ChartAreas(0).Area3DStyle.Inclination = 40
                .Location = New Point(DTPPeriodDeb.Location.X + DTPPeriodDeb.Size.Width + 20, DTPPeriodDeb.Location.Y - 7)
                ' The square chart is 10 px smaller than the form height, so it grows with the
                ' number of rows.
                .Size = New Size(HauFrm - 10, HauFrm - 10)
                Rafraichir_BilanCharts()
            End With
            LarFrm = Chart2.Location.X + Chart2.Size.Width + 10
            With TitrBilCharts
                .AutoSize = False
                .Size = New System.Drawing.Size(Chart2.Size.Width, LblLLC_Hau)
                .Location = New Point(Chart2.Location.X, DTPPeriodDeb.Location.Y)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Constantia", 12, Drawing.FontStyle.Regular)
                .Visible = True
            End With
        End If
        Me.Size = New Size(LarFrm, HauFrm)
        ' Moves focus off the pickers.
        LblAu.Focus()
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Has ClsAll recompute every line from 0 to LiDAllMax - 1 over the given column range, then
    ''' redraws the window.
    ''' </summary>
    Sub Rafraichir_FromALL(ColDeb As Integer, ColFin As Integer)
        For L = 0 To LiDAllMax - 1
            ClsAll.Rafraichir_LinZon(ColDeb, ColFin, L)
        Next
        Rafraichir()
    End Sub
    ''' <summary>
    ''' Jumps to the whole current month: from the 1st, AddMonths(1).AddDays(-1) gives the last day,
    ''' for example 1 Feb → 1 Mar → 28 or 29 Feb.
    ''' </summary>
    Private Sub Bttn_EnCours_Click(sender As Object, e As EventArgs) Handles Bttn_EnCours.Click
        SaisieActive = False
        DébutDeMois = Today.AddDays(-Today.Day + 1)
        DTPPeriodDeb.Value = DébutDeMois
        DTPPeriodFin.Value = DébutDeMois.AddMonths(1).AddDays(-1)
        Valider_La_Période()
    End Sub
    Private Sub BttnPréc_Click(sender As Object, e As EventArgs) Handles BttnPréc.Click
        SaisieActive = False
        DébutDeMois = DébutDeMois.AddMonths(-1)
        ' A month starting before JrsZon(0) is refused: the shift is undone and the period is left
        ' as it was.
        If DateDiff(DateInterval.Day, ClsAll.JrsZon(0), DébutDeMois) < 0 Then
            DébutDeMois = DébutDeMois.AddMonths(1)
            SaisieActive = True
        Else
            DTPPeriodDeb.Value = DébutDeMois
            DTPPeriodFin.Value = DébutDeMois.AddMonths(1).AddDays(-1)
            Valider_La_Période()
        End If
    End Sub
    Private Sub BttnSuiv_Click(sender As Object, e As EventArgs) Handles BttnSuiv.Click
        SaisieActive = False
        DébutDeMois = DébutDeMois.AddMonths(1)
        ' Refused when the new month's last day would lie more than ColMaxZon days after
        ' JrsZon(0).
        If DateDiff(DateInterval.Day, ClsAll.JrsZon(0), DébutDeMois.AddMonths(1).AddDays(-1)) > ColMaxZon Then
            DébutDeMois = DébutDeMois.AddMonths(-1)
            SaisieActive = True
        Else
            DTPPeriodDeb.Value = DébutDeMois
            DTPPeriodFin.Value = DébutDeMois.AddMonths(1).AddDays(-1)
            Valider_La_Période()
        End If
    End Sub
    ''' <summary>
    ''' CloseUp fires only when the calendar drop-down closes, so dates typed with the keyboard do
    ''' not trigger validation here.
    ''' </summary>
    Private Sub DTPPeriodDeb_CloseUp(sender As Object, e As EventArgs) Handles DTPPeriodDeb.CloseUp
        If SaisieActive Then
            PeriodIsDeb = True
            Valider_La_Période()
        End If
    End Sub
    Private Sub DTPPeriodFin_CloseUp(sender As Object, e As EventArgs) Handles DTPPeriodFin.CloseUp
        If SaisieActive Then
            PeriodIsDeb = False
            Valider_La_Période()
        End If
    End Sub
    Private Sub Form_STA_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FormSta = Nothing
    End Sub
    ''' <summary>
    ''' Converts both picker dates to day offsets from JrsZon(0) and clamps each to the range 0 to
    ''' ColMaxZon. If the start then lies after the end, the end the user just closed wins: with
    ''' start 40 and end 30 after editing the start, both become 40. Writing the pickers back shows
    ''' the clamped dates, with SaisieActive off during the writes, and Rafraichir redraws.
    ''' </summary>
    Sub Valider_La_Période()
        PremZoll = DateDiff(DateInterval.Day, ClsAll.JrsZon(0), DTPPeriodDeb.Value)
        DernZoll = DateDiff(DateInterval.Day, ClsAll.JrsZon(0), DTPPeriodFin.Value)
        If PremZoll < 0 Then
            PremZoll = 0
        ElseIf PremZoll > ColMaxZon Then
            PremZoll = ColMaxZon
        End If
        If DernZoll < 0 Then
            DernZoll = 0
        ElseIf DernZoll > ColMaxZon Then
            DernZoll = ColMaxZon
        End If
        If PremZoll > DernZoll Then
            If PeriodIsDeb Then
                DernZoll = PremZoll
            Else
                PremZoll = DernZoll
            End If
        End If
        SaisieActive = False
        DTPPeriodDeb.Value = ClsAll.JrsZon(PremZoll)
        DTPPeriodFin.Value = ClsAll.JrsZon(DernZoll)
        SaisieActive = True
        Rafraichir()
    End Sub
    Private Sub BttnActual_Click(sender As Object, e As EventArgs)
        ' Recomputes the columns from ClsBlp.PreColOtt to ClsBlp.DerColOtt for every line before
        ' redrawing.
        Rafraichir_FromALL(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
    End Sub
End Class
