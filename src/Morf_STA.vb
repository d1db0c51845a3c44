' A Windows Forms statistics window for the current digit over a chosen date range. It shows, for
' each vacation row, four assignment counts, a weighted total, and a 3D pie chart of the shares. A
' change of dates goes through Valider_La_Période, which turns the two picker dates into column
' indices OBase.PremZoll and OBase.DernZoll, clamps them, writes them back to the pickers and
' calls Rafraichir. Rafraichir lays out up to 20 pre-built label rows, fills them through
' Rafraichir_VAttribs and Rafraichir_CptApt, draws the chart and resizes the form. AffichOpt
' chooses which counts go into the weighted totals, and SaisieActive stops the picker handlers
' from reacting while the code itself is writing the dates.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting
Public Class Morf_STA
    ''' <summary>
    ''' Rebuilt on each call to BullAide_init, and Nothing when the InfoBulles setting is off.
    ''' </summary>
    Dim BullAide As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Monday at 08:00 of the week shown. The week buttons move it by 7 days and put it back if the
    ''' new week falls outside the columns.
    ''' </summary>
    Dim DébutDeSem As Date
    Dim DgtId As BBase.Stk_Dgt
    Dim EstActif As Boolean   'True si zonification active pour le digit
    ''' <summary>
    ''' Records which picker the user closed last. When the start column ends up after the end
    ''' column, Valider_La_Période keeps this picker's value and moves the other one.
    ''' </summary>
    Dim PeriodIsDeb As Boolean

    '---- Gestion des étiquettes pour le nombre d'affectations
    Private LblVac(19) As Label
    ''' <summary>
    ''' All the per-row arrays have 20 slots (0 to 19) and are built once in New. The loops that run
    ''' to BBase.Klsvac.RangDerAct need it to stay at or below 19.
    ''' </summary>
    Private LblVacAttrib(19) As Label
    Private LblVacAttribInd(19) As Label
    Private LblVacAttribExt(19) As Label
    Private LblVacAttribFor(19) As Label

    ''' <summary>
    ''' These four arrays run parallel to the label arrays and hold the raw counts for each row.
    ''' Rafraichir_CptApt and Rafraichir_BilanCharts read them, so Rafraichir_VAttribs must fill
    ''' them first.
    ''' </summary>
    Private NbrVAttrib(19) As Integer
    Private NbrVAttribInd(19) As Integer
    Private NbrVAttribExt(19) As Integer
    Private NbrVAttribFor(19) As Integer

    Private LblCptApt(19) As Label
    ''' <summary>
    ''' Weighted count for each row: the counts chosen by AffichOpt, multiplied by the row's
    ''' HTCompta.
    ''' </summary>
    Private CptApt(19) As Integer

    Private Bttn_CompType As Button
    Private Lbl_TotCptApt As Label
    Private TotCptApt As Integer
    ''' <summary>
    ''' Takes the values 0, 1 and 2 only, stepped in turn by Bttn_CompType_Clicked. It decides the
    ''' colours, the button text and which counts go into CptApt.
    ''' </summary>
    Private AffichOpt As Integer

    ''' <summary>
    ''' Left X of the first count label in each row: the row-name label's X, plus its width, plus a
    ''' 4-pixel gap. With LblAu at X 9 this gives 93.
    ''' </summary>
    Private Ecart_CptZon_LocX As Integer
    Private LarLblVac As Integer = 80
    Private HauLblVac As Integer = 20
    Private VEcart As Integer
    Private LarVAttrib As Integer = 40
    Private LarGroupVAttrib As Integer = 3 * LarVAttrib + 2 * VEcart
    Private LarLblCptApt As Integer = 60
    ''' <summary>
    ''' Left X shared by the weighted-count labels and the total label. It is set in New from the
    ''' end picker's right edge plus 6, less the label width, so the labels line up with that edge.
    ''' </summary>
    Private LocX_LblCptApt
    Private HauBttnOk As Integer = 26

    Private BCoulFormStaCpt As Color
    Private FCoulFormStaCpt As Color
    ''' <summary>
    ''' False while the code changes the picker dates itself. The CloseUp handlers do nothing unless
    ''' it is True.
    ''' </summary>
    Dim SaisieActive As Boolean
    ''' <summary>
    ''' Scale factor read once from OBase.CoeffPersAff and used for the picker size. The Single
    ''' result is converted to Integer, so 270 × 1.25 = 337.5 becomes 338.
    ''' </summary>
    Dim CoeffAff As Single

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, including the title bar and
    ''' frame, so Redraw3DBorder can draw outside the client area. Each context it returns has to be
    ''' given back with ReleaseDC.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetWindowDC")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="ReleaseDC")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

#Region "PAINT"

    ''' <summary>
    ''' Shared Paint handler for Bttn_EnCours and Bttn_CompType. It draws a raised 3D border over
    ''' the full size of the control after the button has painted. The sender is used late-bound to
    ''' read Width and Height.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Draws a raised border around the whole window, frame included. Any exception is swallowed so
    ''' painting never fails.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hdc As IntPtr = GetWindowDC(Handle)
            If hdc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    ' Define the rectangle for the border (here using the whole form)
                    Dim borderRect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
                    ' Draw the – now visible – 3D border:
                    ControlPaint.DrawBorder3D(g, borderRect, Border3DStyle.Raised)
                End Using
                ' The device context is released after the Graphics object has been disposed, and
                ' only when GetWindowDC returned a non-zero handle.
                ReleaseDC(Handle, hdc)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' An etched border is drawn inside the client area first, then the raised border is drawn
    ''' around the full window on each paint.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0,
                                  Me.ClientSize.Width, Me.ClientSize.Height),
                                  Border3DStyle.Etched)
        Redraw3DBorder()
    End Sub

#End Region

#Region "Initialisation"
    ''' <summary>
    ''' Called at the end of New, after Bttn_CompType has been created, because a tooltip is
    ''' attached to that button. Any earlier ToolTip is disposed first, so calling this again when
    ''' settings change does not pile up instances.
    ''' </summary>
    Public Sub BullAide_init()
        '=========================================================
        ' Infos Bulles d'help
        '=========================================================

        Dim Txt As String = ""

        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If

        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New System.Windows.Forms.ToolTip()

            ' The MicroArchives setting picks the period wording used in the tooltip. Any value
            ' not listed here leaves Txt empty.
            Select Case My.Settings.MicroArchives
                Case = 35
                    Txt = LBase.Lasemaineactuelle_Txt
                Case = 42
                    Txt = LBase.Les15derniersjours_Txt
                Case = 63
                    Txt = LBase.Lederniermois_Txt
                Case = 119
                    Txt = LBase.Les3derniersmois_Txt
                Case = 385
                    Txt = LBase.Les12derniersmois_Txt
            End Select

            With BullAide
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500

                ' Messages d'Informations
                Txt = LBase.FormSTAT_ChgtDonn_Txt & " : " & Txt & "." & vbNewLine & vbNewLine & LBase.Menu_Txt & LBase.Form_AIN_MenuInit_txt & "  ⌲  " & LBase.Form_AIN_Chargement_des_données_Txt
                ' One shared message on both pickers and the current-week button. It names the
                ' loading period and the menu path for reloading data.
                .SetToolTip(Me.DTPPeriodDeb, Txt)
                .SetToolTip(Me.DTPPeriodFin, Txt)
                .SetToolTip(Me.Bttn_EnCours, Txt)
                .SetToolTip(Me.BttnPréc, LBase.Form_AIN_SemPréc_Txt)
                .SetToolTip(Me.BttnSuiv, LBase.Form_AIN_SemSuiv_Txt)
                .SetToolTip(Me.Bttn_CompType, LBase.FormSTAT_ChgtType_Txt)

                .SetToolTip(Me.TitrBilCharts, LBase.DivDuTrav_Aid_Txt)
                .SetToolTip(Me.Chart2, LBase.DivDuTrav_Aid_Txt)

                .IsBalloon = True
            End With

        End If
    End Sub

    ''' <summary>
    ''' When WhitBG is set, the background image from OBase.BGList at NoBGa is stretched over the
    ''' form. Otherwise the theme colours are applied. In both cases the text labels are made
    ''' transparent so the background shows through.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModA
            Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
        End If

        With LblDu
            .BackColor = Color.Transparent
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
        End With
        With LblAu
            .BackColor = Color.Transparent
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
        End With

        Dim Lbl_V As Label   ' Label temporaire
        Dim Lbl_C As Label   ' Label temporaire

        ' Only the row-name and weighted-count labels are recoloured here. The four count labels
        ' get their colours when created and again in Rafraichir_VAttribs.
        For i = 0 To 19
            Lbl_V = LblVac(i)
            With Lbl_V
                .BackColor = Color.Transparent
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
            End With
            Lbl_V = Nothing
            Lbl_C = LblCptApt(i)
            With Lbl_C
                .BackColor = Color.Transparent
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
            End With
            Lbl_C = Nothing
        Next

        With Chart2
            .BackColor = Color.Transparent
            ' The chart's fore colour is set to the form's back colour, and the axis labels are
            ' forced to black whatever the theme.
            .ForeColor = Me.BackColor
            .ChartAreas.Item(0).BackColor = Color.Transparent
            .ChartAreas.Item(0).AxisX.LabelStyle.ForeColor = Color.Black
            .ChartAreas.Item(0).AxisY.LabelStyle.ForeColor = Color.Black
        End With
        With TitrBilCharts
            .BackColor = Color.Transparent
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
        End With
    End Sub

    ''' <summary>
    ''' Sets every localized text on the form. The total button's caption follows AffichOpt, so this
    ''' has to run after AffichOpt is set.
    ''' </summary>
    Public Sub IniLang()

        Me.Text = "  " & LBase.FormSTA_MainTit_Txt

        TitrBilCharts.Text = LBase.ConFORM_DivDuTrav_Txt

        Bttn_EnCours.Text = LBase.Lasemaineactuelle_Txt
        LblDu.Text = LBase.Lbl_Du_Txt
        LblAu.Text = LBase.Lbl_au_Txt
        Select Case AffichOpt
            Case 0
                Bttn_CompType.Text = LBase.FormSTAT_Total0H_Txt
            Case 1
                Bttn_CompType.Text = LBase.FormSTAT_Total1_Txt
            Case 2
                Bttn_CompType.Text = LBase.FormSTAT_Total2_Txt
        End Select
    End Sub

    ''' <summary>
    ''' Builds all dynamic controls, sets the fixed layout of the date area, then runs the first
    ''' period check, which fills the form through Rafraichir. The designer controls exist only
    ''' after InitializeComponent.
    ''' </summary>
    Public Sub New()
        Dim Lin_Dém As Integer
        Const FuMb As Integer = DayOfWeek.Monday

        ' DayOfWeek counts Sunday as 0. Moving Sunday to 7 makes the offset FuMb − Lin_Dém always
        ' land on the Monday of the current week. On a Wednesday it is 1 − 3 = −2, and on a Sunday
        ' it is 1 − 7 = −6.
        Lin_Dém = Today.DayOfWeek

        '----------------------
        InitializeComponent()

        OBase.Set_BttnSys(Bttn_EnCours, Color.Gainsboro)
        AddHandler Bttn_EnCours.Paint, AddressOf Bttn_Paint3D

        CoeffAff = OBase.CoeffPersAff
        VEcart = 8

        LblDu.Font = New Font("Constantia", 11, FontStyle.Regular)
        LblAu.Font = New Font("Constantia", 11, FontStyle.Regular)

        DTPPeriodDeb.Font = New Font("Cambria", 11, FontStyle.Regular)
        DTPPeriodFin.Font = New Font("Cambria", 11, FontStyle.Regular)
        Bttn_EnCours.Font = New Font("Lucida Bright", 9, FontStyle.Regular)

        ' The end picker copies the start picker's size, so their right edges line up.
        ' LocX_LblCptApt and the chart position depend on that.
        DTPPeriodDeb.Size = New Size(270 * CoeffAff, 25 * CoeffAff)
        DTPPeriodFin.Size = New Size(DTPPeriodDeb.Size.Width, DTPPeriodDeb.Size.Height)

        If Lin_Dém = 0 Then Lin_Dém = 7
        DébutDeSem = Today.AddDays(FuMb - Lin_Dém).AddHours(8)

        LocX_LblCptApt = DTPPeriodFin.Location.X + DTPPeriodFin.Size.Width + 6 - LarLblCptApt

        BCoulFormStaCpt = Color.BlueViolet
        FCoulFormStaCpt = Color.White

        ' Labels Principaux
        LblDu.Location = New Point(9, 14)
        ' DTPs Principaux
        DTPPeriodDeb.Location = New Point(LblDu.Location.X + LblDu.Size.Width + 20, LblDu.Location.Y - 4)
        ' Label Au
        LblAu.Location = New Point(LblDu.Location.X, LblDu.Location.Y + LblDu.Size.Height + 15)
        ' DTP Fin
        DTPPeriodFin.Location = New Point(DTPPeriodDeb.Location.X, LblAu.Location.Y - 4)

        ' Boutons de navigation
        BttnPréc.Location = New Point(DTPPeriodFin.Location.X, DTPPeriodFin.Location.Y + DTPPeriodFin.Size.Height + 10)
        BttnSuiv.Location = New Point(DTPPeriodFin.Location.X + DTPPeriodFin.Size.Width - BttnSuiv.Size.Width, BttnPréc.Location.Y)
        Bttn_EnCours.Location = New Point(BttnPréc.Location.X + BttnPréc.Size.Width + 5, BttnPréc.Location.Y)
        ' The current-week button fills the gap between the two arrow buttons, leaving 5 pixels on
        ' each side.
        Bttn_EnCours.Size = New Size(DTPPeriodDeb.Size.Width - 2 * BttnPréc.Size.Width - 10, BttnPréc.Size.Height)

        '=========================================================
        ' Zone d'affichage du nombre d'affectations par zonificateur
        '=========================================================
        Ecart_CptZon_LocX = LblAu.Location.X + LarLblVac + 4

        ' All 20 rows are created now but left unplaced. Rafraichir positions and shows only the
        ' rows that are in use.
        For i As Integer = 0 To 19
            Creer_LblVac(i)
            Creer_GroupeVAttribs(i)     ' Nombre d'affectations du zonificateur
            Creer_LblCptApt(i)          ' Label affectations potentielles
        Next

        Creer_Bttn_CompType()
        Creer_Lbl_TotCptApt()
        '-------------
        BullAide_init()

        ' This call comes after Creer_Bttn_CompType and Creer_Lbl_TotCptApt, since it styles both
        ' controls.
        Actu_Lbl_TotCptApt()


        '=========================================================
        BBase.KlsAll.EtaNoAll()
        ' SaisieActive stays False while the pickers are loaded from the current column range.
        ' Valider_La_Période then clamps that range and sets the flag back to True.
        SaisieActive = False
        DTPPeriodDeb.Value = BBase.KlsAll.Hrs_Zon(OBase.PremZoll)
        DTPPeriodFin.Value = BBase.KlsAll.Hrs_Zon(OBase.DernZoll)
        Valider_La_Période()

        AffichOpt = 0
        IniLang()
        Colorer_Me()
        Me.AutoSizeMode = AutoSizeMode.GrowAndShrink
    End Sub
#End Region

#Region "CréerLblVac"

    ''' <summary>
    ''' Row-name label. Its text is the vacation name, which Rafraichir_CptApt also uses as the key
    ''' for finding HTCompta.
    ''' </summary>
    Private Sub Creer_LblVac(ByVal i As Integer)
        LblVac(i) = New Label

        With LblVac(i)
            .AutoSize = False
            .Size = New Size(LarLblVac, HauLblVac)
            .Name = "LblVac" & i
            .Text = ""
        End With

        Call Me.Controls.Add(LblVac(i))
    End Sub

    ''' <summary>
    ''' Builds the four count labels for row i: the main count, the unavailable count, the external
    ''' count and the forced count. Each has its own theme colour. Rafraichir lays them out 44
    ''' pixels apart (40 wide plus a 4-pixel gap).
    ''' </summary>
    Private Sub Creer_GroupeVAttribs(ByVal i As Integer)

        ' affect- total potentielles soit :
        '       legales + potentielles + forcée
        LblVacAttrib(i) = New Label

        With LblVacAttrib(i)
            .AutoSize = False
            .Size = New Size(LarVAttrib, HauLblVac)
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            .Name = "VAttrib" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
        End With

        Call Me.Controls.Add(LblVacAttrib(i))

        ' affect- indisponible  soit :
        '       potentielles + forcée
        LblVacAttribInd(i) = New Label

        With LblVacAttribInd(i)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            .Size = New Size(LarVAttrib, HauLblVac)
            .Name = "VAttribind" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ""
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
        End With

        Call Me.Controls.Add(LblVacAttribInd(i))

        ' affect- externes
        LblVacAttribExt(i) = New Label

        With LblVacAttribExt(i)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            .Size = New Size(LarVAttrib, HauLblVac)
            .Name = "VAttribext" & i
            .TextAlign = ContentAlignment.MiddleCenter
            ' The row index is only the first text shown. Rafraichir_VAttribs replaces it with the
            ' real count.
            .Text = i & ""
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
        End With

        Call Me.Controls.Add(LblVacAttribExt(i))

        ' affect- forcées
        LblVacAttribFor(i) = New Label

        With LblVacAttribFor(i)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            .Size = New Size(LarVAttrib, HauLblVac)
            .Name = "VAttribfor" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = i & ""
            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnForced
        End With

        Call Me.Controls.Add(LblVacAttribFor(i))
    End Sub

#End Region

#Region "CréerLblCptApt"
    Private Sub Creer_LblCptApt(ByVal i As Integer)
        LblCptApt(i) = New Label

        With LblCptApt(i)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            .Size = New Size(LarLblCptApt, HauLblVac)
            .Name = "LblCptApt" & i
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "Cpt " & i
        End With

        Call Me.Controls.Add(LblCptApt(i))
    End Sub

    ''' <summary>
    ''' Builds the weighted count for a row. In mode 0 it is the main count, plus the unavailable
    ''' count if AfficheCP is on, plus the external count if AffichExt is on. Mode 1 uses only the
    ''' unavailable count and mode 2 only the external count. The result is multiplied by the
    ''' vacation's HTCompta. For example, 3 + 2 with HTCompta 60 gives 300.
    ''' </summary>
    Private Sub Rafraichir_CptApt(ByVal No As Integer)
        Select Case AffichOpt
            Case Is = 0
                CptApt(No) = NbrVAttrib(No)
                If BBase.KlsAll.AfficheCP Then
                    CptApt(No) += NbrVAttribInd(No)
                End If
                If BBase.KlsAll.AffichExt Then
                    CptApt(No) += NbrVAttribExt(No)
                End If

            Case Is = 1
                CptApt(No) = NbrVAttribInd(No)

            Case Is = 2
                CptApt(No) = NbrVAttribExt(No)

        End Select

        ' The vacation is looked up by the text of its row label, so LblVac(No) must already hold
        ' the name that Rafraichir set.
        CptApt(No) *= BBase.Klsvac.RefVac(LblVac(No).Text).HTCompta

        ' Zero or negative results hide the label instead of showing an empty value.
        LblCptApt(No).Visible = (CptApt(No) > 0)
        LblCptApt(No).Text = OBase.MnsEnString(CptApt(No))
    End Sub

#End Region

#Region "Rafraichir Affect"

    ''' <summary>
    ''' A Lin of -1 means the digit has no zoning line, so all four counts are zeroed. IdVak maps the
    ''' display row to its index in the vacation list.
    ''' </summary>
    Public Sub Rafraichir_VAttribs(ByVal No As Integer)
        ' Lin_DgtZon gives the zoning line for the digit, which is looked up by that value.
        ' IdAptDansLstVak turns the display row into the vacation index the count queries need.
        Dim Lin As Integer = BBase.KlsAll.Lin_DgtZon(DgtId)
        Dim IdVak As Integer = BBase.Klsvac.IdAptDansLstVak(No)

        If Lin > -1 Then
            NbrVAttrib(No) = BBase.KlsAll.VAttrib_nonFor_SurZon_verZ(Lin, IdVak)
            NbrVAttribInd(No) = BBase.KlsAll.VAttribInd_SurZon_verZ(Lin, IdVak)
            NbrVAttribExt(No) = BBase.KlsAll.VAttribExt_SurZon_verZ(Lin, IdVak)
            NbrVAttribFor(No) = BBase.KlsAll.VAttrib_For_SurZon_verZ(Lin, IdVak)

        Else
            NbrVAttrib(No) = 0
            NbrVAttribInd(No) = 0
            NbrVAttribExt(No) = 0
            NbrVAttribFor(No) = 0
        End If

        LblVacAttrib(No).Text = NbrVAttrib(No).ToString
        ' The main label takes the colour of point No from OBase.ColorPoints. The other three
        ' labels are reset to their theme colours on each refresh.
        LblVacAttrib(No).BackColor = OBase.ColorPoints(No)
        LblVacAttribInd(No).Text = NbrVAttribInd(No).ToString
        LblVacAttribInd(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
        LblVacAttribExt(No).Text = NbrVAttribExt(No).ToString
        LblVacAttribExt(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
        LblVacAttribFor(No).Text = NbrVAttribFor(No).ToString
        LblVacAttribFor(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnForced

        LblVacAttrib(No).Visible = (NbrVAttrib(No) > 0)
        LblVacAttribInd(No).Visible = (NbrVAttribInd(No) > 0)
        LblVacAttribExt(No).Visible = (NbrVAttribExt(No) > 0)
        LblVacAttribFor(No).Visible = (NbrVAttribFor(No) > 0)

        ' Called last, because it reads the counts just stored above.
        Rafraichir_CptApt(No)
    End Sub

    ''' <summary>
    ''' Recomputes every weighted count after AffichOpt changes. It does not reload the raw counts,
    ''' so the values from the last Rafraichir_VAttribs call are reused.
    ''' </summary>
    Public Sub Rafraichir_AllCptApt()
        Dim Lin As Integer = BBase.KlsAll.Lin_DgtZon(DgtId)

        ' The total is rebuilt from zero as the sum of CptApt over rows 0 to RangDerAct.
        TotCptApt = 0
        For i As Integer = 0 To BBase.Klsvac.RangDerAct
            LblCptApt(i).Visible = False
            If EstActif Then
                Rafraichir_CptApt(i)
            End If
            TotCptApt += CptApt(i)
        Next

        Lbl_TotCptApt.Text = OBase.MnsEnString(TotCptApt)
    End Sub

#End Region

#Region "Bttn_CompType"
    ''' <summary>
    ''' Gives the total label and the mode button matching colours and a caption for the current
    ''' AffichOpt. Mode 0 uses the free theme, mode 1 the unavailable theme and mode 2 the external
    ''' theme.
    ''' </summary>
    Private Sub Actu_Lbl_TotCptApt()
        Select Case AffichOpt
            Case Is = 0
                With Lbl_TotCptApt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End With
                With Bttn_CompType
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                    .Text = LBase.FormSTAT_Total0H_Txt
                End With

            Case Is = 1
                With Lbl_TotCptApt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                End With
                With Bttn_CompType
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                    .Text = LBase.FormSTAT_Total1_Txt
                End With

            Case Is = 2
                With Lbl_TotCptApt
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                End With
                With Bttn_CompType
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                    .Text = LBase.FormSTAT_Total2_Txt
                End With
        End Select
    End Sub

    Private Sub Creer_Lbl_TotCptApt()
        Lbl_TotCptApt = New Label

        With Lbl_TotCptApt
            .AutoSize = False
            .Size = New Size(LarLblCptApt, HauLblVac)
            .Name = "TotCptV"
            .TextAlign = ContentAlignment.MiddleCenter
            ' The text starts as a localized "total" caption. Rafraichir replaces it with the
            ' formatted sum once the digit is zoned.
            .Text = LBase.COMForm_Total_Txt
        End With

        Call Me.Controls.Add(Lbl_TotCptApt)
    End Sub
    ''' <summary>
    ''' Takes no parameters. Visual Basic relaxed delegate conversion still lets AddHandler attach
    ''' it to MouseClick. It cycles AffichOpt 0 → 1 → 2 → 0, then restyles the controls and
    ''' recomputes the totals.
    ''' </summary>
    Private Sub Bttn_CompType_Clicked()
        AffichOpt += 1
        If AffichOpt > 2 Then
            AffichOpt = 0
        End If

        Actu_Lbl_TotCptApt()
        Rafraichir_AllCptApt()

    End Sub
    Private Sub Creer_Bttn_CompType()
        Bttn_CompType = New Button

        With Bttn_CompType
            .AutoSize = False
            .FlatStyle = FlatStyle.Standard
            .Font = New Font("tahoma", 9, FontStyle.Regular)

            ' Runs from the left edge of the row labels up to 4 pixels before the total label,
            ' which shares the Y position and X column of the weighted counts.
            .Size = New Size(LocX_LblCptApt - LblAu.Location.X - 4, HauLblVac + 4)
            .Name = "Bttn_Type"
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_CompType.MouseClick, AddressOf Bttn_CompType_Clicked
        AddHandler Bttn_CompType.Paint, AddressOf Bttn_Paint3D
        Call Me.Controls.Add(Bttn_CompType)
    End Sub
#End Region


#Region "Rafraichir"
    ''' <summary>
    ''' Recolours the main count labels only when the current digit is zoned.
    ''' </summary>
    Public Sub Rafraichir_CoulVAttribs()
        If BBase.KlsAll.Dgt_EstZonifié(BBase.Klsdgt.lstDgt(BBase.Klsdgt.Id_Dgt)) Then
            For i = 0 To BBase.Klsvac.RangDerAct
                LblVacAttrib(i).BackColor = OBase.ColorPoints(i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the pie chart with each row's share of the main counts weighted by HTCompta. Only that
    ''' count is used here, whatever AffichOpt is.
    ''' </summary>
    Public Sub Rafraichir_BilanCharts()
        Dim Ok As Boolean = False

        '-----------------------------------------------------

        If BBase.Klsvac.RangDerAct > -1 Then

            Try
                Chart2.PaletteCustomColors = OBase.CoulTâches
            Catch ex As Exception
                MessageBox.Show("Anomalie avec Chart2:PaletteCustomColors.")
            End Try

            Dim VAff(BBase.Klsvac.RangDerAct) As String
            Dim PointsV(BBase.Klsvac.RangDerAct) As Integer
            Dim TotCpt As Integer = 0
            Dim AptTrié As Integer

            For i = 0 To BBase.Klsvac.RangDerAct
                AptTrié = BBase.Klsvac.IdAptDansLstVak(i)
                ' Here the vacation is reached through its sorted index in LstVak, not by its name
                ' as in Rafraichir_CptApt.
                PointsV(i) = NbrVAttrib(i) * BBase.Klsvac.LstVak(AptTrié).HTCompta
                TotCpt += PointsV(i)
            Next

            ' When the weighted total is zero, the chart is hidden. This also avoids dividing by
            ' zero below.
            If TotCpt > 0 Then
                Chart2.Visible = True
                Chart2.Series(0).Points.Clear()

                For i = 0 To BBase.Klsvac.RangDerAct
                    If PointsV(i) > 0 Then
                        ' Rows with no points get an empty label, so the pie shows no text for
                        ' them. The percentage uses Math.Round, which by default rounds halves to
                        ' the even number.
                        VAff(i) = DgtId.VakApt(i).NomApt & " : " & Math.Round((100 * PointsV(i)) / TotCpt).ToString & " %"
                    Else
                        VAff(i) = ""
                    End If
                    ' Each value becomes degrees out of 360. Weights of 100 and 300 make labels of
                    ' 25 % and 75 % and points of 90 and 270.
                    PointsV(i) = Math.Round((360 * PointsV(i)) / TotCpt)
                Next

                Chart2.Series(0).Points.DataBindXY(VAff, PointsV)
            Else
                Chart2.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Full redraw. It reads the current digit, decides whether the digit is zoned, places and
    ''' fills each active row, hides the unused rows, then sizes the chart and the form to the
    ''' content.
    ''' </summary>
    Public Sub Rafraichir()
        Dim BdY As Integer
        Dim Gch As Integer
        Dim NoL As Integer = 0
        Dim YL As Integer

        SaisieActive = False
        DgtId = BBase.Klsdgt.lstDgt(BBase.Klsdgt.Id_Dgt)
        EstActif = BBase.KlsAll.Dgt_EstZonifié(DgtId)
        TotCptApt = 0

        For i As Integer = 0 To BBase.Klsvac.RangDerAct
            ' Rows start 3·VEcart below the week buttons and sit VEcart + HauLblVac = 28 pixels
            ' apart. Row 2 is therefore 56 pixels below row 0.
            LblVac(i).Location = New Point(LblAu.Location.X, BttnPréc.Location.Y + BttnPréc.Size.Height + 3 * VEcart + NoL * (VEcart + HauLblVac))
            LblVacAttrib(i).Location = New Point(Ecart_CptZon_LocX, LblVac(i).Location.Y)
            LblVacAttribInd(i).Location = New Point(LblVacAttrib(i).Location.X + LarVAttrib + 4, LblVac(i).Location.Y)
            LblVacAttribExt(i).Location = New Point(LblVacAttribInd(i).Location.X + LarVAttrib + 4, LblVac(i).Location.Y)
            LblVacAttribFor(i).Location = New Point(LblVacAttribExt(i).Location.X + LarVAttrib + 4, LblVac(i).Location.Y)
            LblCptApt(i).Location = New Point(LocX_LblCptApt, LblVac(i).Location.Y)
            NoL += 1
            ' YL keeps the Y of the last placed row, so the mode button can be placed just below
            ' the list.
            YL = LblVac(i).Location.Y
            LblVac(i).Text = DgtId.VakApt(i).NomApt
            LblVac(i).Visible = True
            LblCptApt(i).Visible = False
            LblVacAttrib(i).Visible = False
            LblVacAttribInd(i).Visible = False
            LblVacAttribExt(i).Visible = False
            LblVacAttribFor(i).Visible = False

            ' The counts are filled only for a zoned digit. Otherwise the row shows only its name
            ' and every count label stays hidden.
            If EstActif Then
                Rafraichir_VAttribs(i)
                TotCptApt += CptApt(i)
            End If
        Next

        ' The remaining slots up to 19 are hidden, so rows left over from a digit with more
        ' vacations do not stay on screen.
        For i = BBase.Klsvac.RangDerAct + 1 To 19
            LblVac(i).Visible = False
            LblCptApt(i).Visible = False
            LblVacAttrib(i).Visible = False
            LblVacAttribInd(i).Visible = False
            LblVacAttribExt(i).Visible = False
            LblVacAttribFor(i).Visible = False
        Next i

        Bttn_CompType.Visible = EstActif
        Lbl_TotCptApt.Visible = EstActif

        If EstActif Then
            Lbl_TotCptApt.Text = OBase.MnsEnString(TotCptApt)
            Bttn_CompType.Location = New Point(LblAu.Location.X, YL + HauLblVac + VEcart * 2)
            Lbl_TotCptApt.Location = New Point(LocX_LblCptApt, Bttn_CompType.Location.Y + 1)

            If Lbl_TotCptApt.Location.X + Lbl_TotCptApt.Size.Width + 7 > Gch Then
                Gch = Lbl_TotCptApt.Location.X + Lbl_TotCptApt.Size.Width + 7
            End If

            ' The form height BdY sits 45 pixels below the lowest control: the mode button when
            ' the digit is zoned, otherwise the end picker.
            BdY = Bttn_CompType.Location.Y + Bttn_CompType.Size.Height + 45
        Else
            BdY = DTPPeriodFin.Location.Y + DTPPeriodFin.Size.Height + 45
        End If

        Gch = DTPPeriodDeb.Location.X + DTPPeriodDeb.Size.Width + 32

        If BBase.Klsvac.RangDerAct > -1 And EstActif Then
            Chart2.Series(0).ChartType = SeriesChartType.Pie
            Chart2.ChartAreas(0).Area3DStyle.Enable3D = True
            Chart2.ChartAreas(0).Area3DStyle.Inclination = 40
            Chart2.Location = New Point(DTPPeriodDeb.Location.X + DTPPeriodDeb.Size.Width + 20, DTPPeriodDeb.Location.Y - 7)
            ' The chart is a square with side BdY − 10, so its height follows the height of the
            ' list.
            Chart2.Size = New Size(BdY - 10, BdY - 10)

            Rafraichir_BilanCharts()

            Gch = Chart2.Location.X + Chart2.Size.Width + 10

            With TitrBilCharts
                .AutoSize = False
                .Size = New Size(Chart2.Size.Width, OBase.LblLLC_Hau)
                .Location = New Point(Chart2.Location.X, DTPPeriodDeb.Location.Y)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Constantia", 12, FontStyle.Regular)
                .Visible = True
            End With
        End If

        ' AutoSizeMode was set to GrowAndShrink in New. This size is then applied as the layout of
        ' this refresh works it out.
        Me.Size = New Size(Gch, BdY)
        LblAu.Focus()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Recomputes the zoning of every line, 0 to LiDAllMax − 1, for the columns ColDeb to ColFin,
    ''' then redraws the form from the new data.
    ''' </summary>
    Public Sub Rafraichir_FromALL(ByVal ColDeb As Integer, ByVal ColFin As Integer)
        For i As Integer = 0 To OBase.LiDAllMax - 1
            BBase.KlsAll.Rafraichir_LinZon(ColDeb, ColFin, i)
        Next
        Rafraichir()
    End Sub
#End Region

#Region "Date"
    ''' <summary>
    ''' Goes back to the current week, using the same Monday 08:00 formula as New. The end date is
    ''' the Sunday, six days after the start.
    ''' </summary>
    Private Sub Bttn_EnCours_Click(sender As Object, e As EventArgs) Handles Bttn_EnCours.Click
        Dim Lin_Dém As Integer
        Const FuMb As Integer = DayOfWeek.Monday

        Lin_Dém = Today.DayOfWeek

        SaisieActive = False
        If Lin_Dém = 0 Then Lin_Dém = 7
        DébutDeSem = Today.AddDays(FuMb - Lin_Dém).AddHours(8)
        DTPPeriodDeb.Value = DébutDeSem
        DTPPeriodFin.Value = DébutDeSem.AddDays(6)

        Call Valider_La_Période()
    End Sub
    Private Sub BttnPréc_Click(sender As Object, e As EventArgs) Handles BttnPréc.Click
        SaisieActive = False
        DébutDeSem = DébutDeSem.AddDays(-7)
        ' The previous week is accepted only if its first column is not before column 0. Otherwise
        ' DébutDeSem is set back and input is enabled again without a refresh.
        If DateDiff(DateInterval.Day, BBase.KlsAll.Hrs_Zon(0), DébutDeSem) * BBase.EcarKren >= 0 Then
            DTPPeriodDeb.Value = DébutDeSem
            DTPPeriodFin.Value = DébutDeSem.AddDays(6)
            Valider_La_Période()
        Else
            DébutDeSem = DébutDeSem.AddDays(7)
            SaisieActive = True
        End If
    End Sub
    Private Sub BttnSuiv_Click(sender As Object, e As EventArgs) Handles BttnSuiv.Click
        SaisieActive = False
        DébutDeSem = DébutDeSem.AddDays(7)
        ' The next week is accepted only if the last column of its Sunday is within ColMaxZon.
        ' With EcarKren 3, a Sunday 10 days after the first zoning date gives column 30 + 2 = 32.
        If DateDiff(DateInterval.Day, BBase.KlsAll.Hrs_Zon(0), DébutDeSem.AddDays(6)) * BBase.EcarKren + (BBase.EcarKren - 1) <= OBase.ColMaxZon Then
            DTPPeriodDeb.Value = DébutDeSem
            DTPPeriodFin.Value = DébutDeSem.AddDays(6)
            Valider_La_Période()
        Else
            DébutDeSem = DébutDeSem.AddDays(-7)
            SaisieActive = True
        End If
    End Sub

    ''' <summary>
    ''' Only a closed drop-down that the user opened triggers a check. PeriodIsDeb records which end
    ''' was edited.
    ''' </summary>
    Private Sub DTPPeriodFin_CloseUp(sender As Object, e As EventArgs) Handles DTPPeriodFin.CloseUp
        If SaisieActive Then
            PeriodIsDeb = False
            Valider_La_Période()
        End If
    End Sub
    Private Sub DTPPeriodDeb_CloseUp(sender As Object, e As EventArgs) Handles DTPPeriodDeb.CloseUp
        If SaisieActive Then
            PeriodIsDeb = True
            Valider_La_Période()
        End If
    End Sub

    ''' <summary>
    ''' Clears the shared reference BBase.MorfSta, so other code no longer finds a closed form
    ''' there.
    ''' </summary>
    Private Sub Form_STA_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyClass.FormClosed
        BBase.MorfSta = Nothing
    End Sub

    ''' <summary>
    ''' Turns each picker date into column indices. The start is the day number times EcarKren, and
    ''' the end is the last column of its day. With EcarKren 3, day 2 to day 4 gives columns 6 to
    ''' 14. Both ends are then clamped to 0 through ColMaxZon.
    ''' </summary>
    Public Sub Valider_La_Période()

        OBase.PremZoll = DateDiff(DateInterval.Day, BBase.KlsAll.Hrs_Zon(0), DTPPeriodDeb.Value) * BBase.EcarKren
        OBase.DernZoll = DateDiff(DateInterval.Day, BBase.KlsAll.Hrs_Zon(0), DTPPeriodFin.Value) * BBase.EcarKren + (BBase.EcarKren - 1)

        If OBase.PremZoll < 0 Then
            OBase.PremZoll = 0
        Else
            If OBase.PremZoll > OBase.ColMaxZon Then
                OBase.PremZoll = OBase.ColMaxZon - BBase.EcarKren + 1
            End If
        End If

        If OBase.DernZoll < 0 Then
            OBase.DernZoll = BBase.EcarKren - 1
        Else
            If OBase.DernZoll > OBase.ColMaxZon Then
                OBase.DernZoll = OBase.ColMaxZon
            End If
        End If

        ' If the range is inverted, the end the user just edited wins, and the other end becomes
        ' one day of columns on its side.
        If OBase.PremZoll > OBase.DernZoll Then
            If PeriodIsDeb Then
                OBase.DernZoll = OBase.PremZoll + BBase.EcarKren - 1
            Else
                OBase.PremZoll = OBase.DernZoll - BBase.EcarKren + 1
            End If
        End If

        ' Writing the dates back snaps the pickers to the times of the clamped columns.
        ' SaisieActive is False while they are written.
        SaisieActive = False
        DTPPeriodDeb.Value = BBase.KlsAll.Hrs_Zon(OBase.PremZoll)
        DTPPeriodFin.Value = BBase.KlsAll.Hrs_Zon(OBase.DernZoll)
        SaisieActive = True
        Rafraichir()
    End Sub

    Private Sub BttnActual_Click(sender As Object, e As EventArgs)
        ' Recomputes all zoning over the columns PreColOtt to DerColOtt and redraws.
        Rafraichir_FromALL(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt)
    End Sub

#End Region

End Class
