''' <summary>
''' Shows, for a zone of cells, the anomaly count of six checks (LblDéfautReg, Att, Cpt, Her, Occ,
''' Lib), and has four buttons that rerun the check on the selection, BttnLoc's unit, the line or
''' the whole cycle. The constructor styles the buttons, makes the form an MDI child and calls
''' Construire, which sets fonts, texts, title, positions, scaling, theme colours and tooltips in
''' that order. Callers push results through the MessaContrôl* methods: they store a title choice
''' and the six counts, then refresh the title, the count labels and the fixed window size. Each
''' button sends the request to MorfAll, MorfYll, FormAll or FormYll, chosen by CycleHebdo and
''' ModAll, and closing the form clears the shared FormMES reference.
''' </summary>
Public Class Form_MES
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' Tooltip for BttnLin and BttnLoc; it stays Nothing while My.Settings.InfoBulles is off, and
    ''' BullAide_init rebuilds it on each call.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    ''' <summary>
    ''' Index into Klsdgt.lstDgt or ClsDgt.lstDgt, whose name is added to the title; it is only read
    ''' after a bounds check in Colorer_BttnZon, so a stale or negative value just drops the name.
    ''' </summary>
    Private RangDgt As Integer
    Private Sub Redim_Controls(ByVal Coeff As Double)
        ' A factor of 1 leaves the layout as built; any other factor runs the two OBase passes
        ' over the whole control tree, the Init pass before the Resize pass.
        If Coeff = 1 Then Return
        OBase.InitControlSizesRecursive(Me.Controls)
        OBase.ResizeControlsRecursive(Me.Controls, Coeff)
    End Sub
    ''' <summary>
    ''' Attached in the constructor to the four zone buttons; it draws a raised 3D frame over each
    ''' button's full bounds, on top of the button's own painting.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, CInt(sender.Width), CInt(sender.Height)), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, title bar and frame included, so
    ''' the rectangle Me.Width × Me.Height puts the raised border on the outer edge of the window
    ''' and not on the client area.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' The Graphics is disposed when the Using block ends, before the DC is handed
                ' back.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' An etched border runs round the inside of the client area, and the raised outer frame is
        ' then drawn on each repaint.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.Etched)
        Redraw3DBorder()
    End Sub
    Public Sub BullAide_init()
        ' Disposes any earlier tooltip before replacing it, so repeated calls do not leave several
        ' ToolTip objects attached to the same buttons.
        If Not BullAide Is Nothing Then BullAide.Dispose()
        BullAide = Nothing

        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' ToolTip delays are in milliseconds: the balloon shows after 2 s, stays 4 s and
                ' comes back after 0.5 s when moving between the two buttons.
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                .SetToolTip(Me.BttnLin, LBase.FormMES_BttnLin_Aid_Txt)
                ' BttnLoc's help text follows OBase.CycleHebdo, matching the day/week label that
                ' IniLang gives the button.
                If OBase.CycleHebdo Then
                    .SetToolTip(Me.BttnLoc, LBase.FormMES_BttnLoc_H_Aid_Txt)
                Else
                    .SetToolTip(Me.BttnLoc, LBase.FormMES_BttnLoc_Aid_Txt)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Colours LblControlLib from the theme when the relevant option is set, or else makes it
    ''' transparent with the form's fore colour. With CycleHebdo either the Max or the Stric option
    ''' turns the colour on, and without it only the Max option does; ModAll picks the Opta settings
    ''' and A colours over the Opty settings and Y colours.
    ''' </summary>
    Public Sub Colorer_ControlLib()
        With LblControlLib
            If ModAll Then
                If CycleHebdo Then
                    If My_Settings_OptaMaxDeTouVa Or My_Settings_OptaStricDeTouVa Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
                    Else
                        .BackColor = Color.Transparent
                        ' Copies Me.ForeColor, so Colorer_Me must run first; Rafraichir_Thème
                        ' keeps that order.
                        .ForeColor = Me.ForeColor
                    End If
                Else
                    If My_Settings_OptaMaxDeTouVa Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
                    Else
                        .BackColor = Color.Transparent
                        .ForeColor = Me.ForeColor
                    End If
                End If
            Else
                If CycleHebdo Then
                    If My_Settings_OptyMaxDeTouVa Or My_Settings_OptyStricDeTouVa Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
                    Else
                        .BackColor = Color.Transparent
                        .ForeColor = Me.ForeColor
                    End If
                Else
                    If My_Settings_OptyMaxDeTouVa Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
                    Else
                        .BackColor = Color.Transparent
                        .ForeColor = Me.ForeColor
                    End If
                End If

            End If
        End With
    End Sub
    ''' <summary>
    ''' Under CycleHebdo, LblControlOcc is coloured only when the CrenConsec option for the current
    ''' mode is set. In any other cycle it always takes the LLibre theme colours of FormAll or
    ''' FormYll.
    ''' </summary>
    Public Sub Colorer_ControlOcc()
        With LblControlOcc
            If CycleHebdo Then
                If ModAll Then
                    If My_Settings_OptaCrenConsec Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACrenCons
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACrenCons
                    Else
                        .BackColor = Color.Transparent
                        .ForeColor = Me.ForeColor
                    End If
                Else
                    If My_Settings_OptyCrenConsec Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCrenCons
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCrenCons
                    Else
                        .BackColor = Color.Transparent
                        .ForeColor = Me.ForeColor
                    End If

                End If
            Else
                If ModAll Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                End If

            End If
        End With
    End Sub
    ''' <summary>
    ''' Under CycleHebdo, LblControlCpt is coloured only when the MaxAmplit option for the current
    ''' mode is set. In any other cycle it always takes the MaxHrConsec colours of the A or Y
    ''' palette.
    ''' </summary>
    Public Sub Colorer_ControlCpt()
        With LblControlCpt
            If CycleHebdo Then
                If ModAll Then
                    If My_Settings_OptaMaxAmplit Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWECT
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWECT
                    Else
                        .BackColor = Color.Transparent
                        .ForeColor = Me.ForeColor
                    End If
                Else
                    If My_Settings_OptyMaxAmplit Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
                    Else
                        .BackColor = Color.Transparent
                        .ForeColor = Me.ForeColor
                    End If

                End If
            Else
                If ModAll Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxHrConsec
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxHrConsec
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxHrConsec
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxHrConsec
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Sets the form's own look, then gives the four LblControl labels shared by every mode a
    ''' transparent background and the form's fore colour. LblControlCpt, Lib and Occ are left to
    ''' their own Colorer_ methods.
    ''' </summary>
    Public Sub Colorer_Me()
        ' The background image path is taken only when WhitBG is on and ExceptControl is off; this
        ' path leaves Me.BackColor and Me.ForeColor unchanged.
        If My.Settings.WhitBG And Not My.Settings.ExceptControl Then
            If ModAll Then
                ' My.Settings.NoBGa or NoBGy is used directly as the index into BGList.
                Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Else
                Me.BackgroundImage = BGList(My.Settings.NoBGy)
            End If
            Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            If ModAll Then
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            Else
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End If
        Me.LblZonSelect.BackColor = Color.Transparent
        Me.LblZonSelect.ForeColor = Me.ForeColor

        Me.LblControlReg.BackColor = Color.Transparent
        Me.LblControlReg.ForeColor = Me.ForeColor

        Me.LblControlAtt.BackColor = Color.Transparent
        Me.LblControlAtt.ForeColor = Me.ForeColor

        Me.LblControlHer.BackColor = Color.Transparent
        Me.LblControlHer.ForeColor = Me.ForeColor

        ' Only the fore colours are set here; the LblDéfaut* back colours are made transparent
        ' once, in the constructor.
        Me.LblDéfautReg.ForeColor = Me.ForeColor
        Me.LblDéfautAtt.ForeColor = Me.ForeColor
        Me.LblDéfautCpt.ForeColor = Me.ForeColor
        Me.LblDéfautHer.ForeColor = Me.ForeColor
        Me.LblDéfautOcc.ForeColor = Me.ForeColor
        Me.LblDéfautLib.ForeColor = Me.ForeColor

    End Sub
    ''' <summary>
    ''' Colorer_Me runs first because the three Colorer_Control* methods copy Me.ForeColor into
    ''' labels they leave uncoloured.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_ControlCpt()
        Colorer_ControlLib()
        Colorer_ControlOcc()
    End Sub
    ''' <summary>
    ''' Border colours of the three flat buttons beside the label rows; in the shown code only the
    ''' constructor calls it, and Rafraichir_Thème does not.
    ''' </summary>
    Public Sub Colorer_BttnControl()
        Bttn_Regle.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
        Bttn_Attrib.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
        Bttn_Param.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
    End Sub
    ''' <summary>
    ''' InitializeComponent has to run first so the designer controls exist before they are styled
    ''' and laid out; Construire runs last, once the handlers, MDI parent and label back colours are
    ''' set.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Button styling and painting
        OBase.Set_BttnSys(Me.BttnSel, Color.Gainsboro)
        OBase.Set_BttnSys(Me.BttnLoc, Color.Gainsboro)
        OBase.Set_BttnSys(Me.BttnLin, Color.Gainsboro)
        OBase.Set_BttnSys(Me.BttnCyc, Color.Gainsboro)

        ' Ties the four zone buttons to Bttn_Paint3D so each repaint adds the raised frame.
        AddHandler BttnSel.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnLoc.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnLin.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnCyc.Paint, AddressOf Bttn_Paint3D

        MdiParent = OBase.FormParent
        ' The form is built hidden; it only appears once a caller shows it.
        Me.Visible = False

        Me.LblDéfautReg.BackColor = Color.Transparent
        Me.LblDéfautAtt.BackColor = Color.Transparent
        Me.LblDéfautCpt.BackColor = Color.Transparent
        Me.LblDéfautHer.BackColor = Color.Transparent
        Me.LblDéfautOcc.BackColor = Color.Transparent
        Me.LblDéfautLib.BackColor = Color.Transparent

        Colorer_BttnControl()

        Construire()
    End Sub
    ''' <summary>
    ''' Sets fixed fonts before Construire lays controls out, since later positions are worked out
    ''' from the controls' current sizes.
    ''' </summary>
    Public Sub FontInit()
        Me.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblZonSelect.Font = New Font("Constantia", 11, FontStyle.Bold)

        BttnLoc.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        BttnLin.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        BttnCyc.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        BttnSel.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

        LblControlReg.Font = New Font("Palatino Linotype", 11, FontStyle.Regular)
        LblControlAtt.Font = New Font("Palatino Linotype", 11, FontStyle.Regular)
        LblControlCpt.Font = New Font("Palatino Linotype", 11, FontStyle.Regular)
        LblControlHer.Font = New Font("Palatino Linotype", 11, FontStyle.Regular)
        LblControlOcc.Font = New Font("Palatino Linotype", 11, FontStyle.Regular)
        LblControlLib.Font = New Font("Palatino Linotype", 11, FontStyle.Regular)

        LblDéfautReg.Font = New Font("Palatino Linotype", 12, FontStyle.Regular)
        LblDéfautAtt.Font = New Font("Palatino Linotype", 12, FontStyle.Regular)
        LblDéfautCpt.Font = New Font("Palatino Linotype", 12, FontStyle.Regular)
        LblDéfautHer.Font = New Font("Palatino Linotype", 12, FontStyle.Regular)
        LblDéfautOcc.Font = New Font("Palatino Linotype", 12, FontStyle.Regular)
        LblDéfautLib.Font = New Font("Palatino Linotype", 12, FontStyle.Regular)
    End Sub
    ''' <summary>
    ''' Fixes the window size: the width is the rightmost right edge among the six LblDéfaut labels
    ''' and BttnCyc, plus a 22-pixel margin. The height depends only on the row layout. Min, max and
    ''' current size are all set to the same value, so the user cannot resize the form.
    ''' </summary>
    Public Sub Dimensionner()
        Dim Larg As Integer = LblDéfautReg.Location.X + LblDéfautReg.Size.Width
        ' Six row pitches below the first row, scaled by CoeffCellAff, plus 46. With the
        ' Construire values (55 and 35) and a factor of 1 this gives 55 + 210 + 46 = 311; with 1.2
        ' it gives CInt(318) + 46 = 364. It needs Construire to have set EcarBttnCell and
        ' InterBttnCell first.
        Dim Haut As Integer = CInt((EcarBttnCell + 6 * InterBttnCell) * CoeffCellAff + (14 + 32))
        If LblDéfautAtt.Location.X + LblDéfautAtt.Size.Width > Larg Then
            Larg = LblDéfautAtt.Location.X + LblDéfautAtt.Size.Width
        End If
        If LblDéfautCpt.Location.X + LblDéfautCpt.Size.Width > Larg Then
            Larg = LblDéfautCpt.Location.X + LblDéfautCpt.Size.Width
        End If
        If LblDéfautHer.Location.X + LblDéfautHer.Size.Width > Larg Then
            Larg = LblDéfautHer.Location.X + LblDéfautHer.Size.Width
        End If
        If LblDéfautOcc.Location.X + LblDéfautOcc.Size.Width > Larg Then
            Larg = LblDéfautOcc.Location.X + LblDéfautOcc.Size.Width
        End If
        If LblDéfautLib.Location.X + LblDéfautLib.Size.Width > Larg Then
            Larg = LblDéfautLib.Location.X + LblDéfautLib.Size.Width
        End If
        If BttnCyc.Location.X + BttnCyc.Size.Width > Larg Then
            Larg = BttnCyc.Location.X + BttnCyc.Size.Width
        End If

        Larg += 22

        Me.Size = New Size(Larg, Haut)
        Me.MaximumSize = New Size(Larg, Haut)
        Me.MinimumSize = New Size(Larg, Haut)
    End Sub
    ''' <summary>
    ''' Fills every caption from LBase, picking cycle-dependent words: under CycleHebdo,
    ''' BttnLoc/BttnCyc read day/week; otherwise they read week and then month or cycle, depending
    ''' on CycleMensuel.
    ''' </summary>
    Public Sub IniLang()
        LblZonSelect.Text = LBase.ZoneContrôlée_Txt

        BttnLin.Text = LBase.La_Ligne_Txt
        BttnSel.Text = LBase.La_Sélection_Txt
        If CycleHebdo Then
            BttnLoc.Text = LBase.La_Journée_Txt
            BttnCyc.Text = LBase.La_Semaine_Txt
        Else
            BttnLoc.Text = LBase.La_Semaine_Txt
            If CycleMensuel Then
                BttnCyc.Text = LBase.Le_Mois_Txt
            Else
                BttnCyc.Text = LBase.Le_Cycle_Txt
            End If
        End If

        ' Fills the count labels from the current counts; on first build all six are 0, so each
        ' label reads ":  Ok.".
        Rafraichir_Défs()

        LblControlReg.Text = LBase.Form_AIN_ControlReg_Txt
        LblControlAtt.Text = LBase.Form_AIN_ControlAtt_Txt
        If CycleHebdo Then
            LblControlCpt.Text = LBase.Form_AIN_ControlAmp_Txt
        Else
            LblControlCpt.Text = LBase.Form_AIN_ControlCpt_Txt
        End If

        If CycleHebdo Then
            LblControlHer.Text = LBase.Form_AIN_ControlJou_Txt
        Else
            LblControlHer.Text = LBase.Form_AIN_ControlHeb_Txt
        End If
        If CycleHebdo Then
            LblControlOcc.Text = LBase.Form_AIN_ControlCrenOcc_Txt
        Else
            LblControlOcc.Text = LBase.Form_AIN_ControlJourOcc_Txt
        End If
        If CycleHebdo Then
            LblControlLib.Text = LBase.Form_AIN_ControlCrenLib_Txt
        Else
            LblControlLib.Text = LBase.Form_AIN_ControlJourLib_Txt
        End If
    End Sub
    ''' <summary>
    ''' Lays out the whole form. Buttons are chained left to right after LblZonSelect, and three
    ''' small buttons with six labels form rows at EcarBttnCell + k × InterBttnCell. Everything is
    ''' then scaled by CoeffCellAff, and each LblDéfaut label is placed after the scaled width of
    ''' its LblControl label.
    ''' </summary>
    Public Sub Construire()
        Dim Interv As Integer
        Dim LargBttnFF As Integer
        Dim HautBttnFF As Integer
        Dim TabBttnFF As Integer

        FontInit()
        IniLang()
        Colorer_BttnZon()

        ' Y of the first row; Dimensionner also reads it to compute the window height.
        EcarBttnCell = 55

        LblZonSelect.Location = New Point(6, 16)

        Interv = 28
        LargBttnFF = 30
        HautBttnFF = 25
        TabBttnFF = 4

        BttnSel.Size = New Size(110, Interv)
        BttnLoc.Size = New Size(100, Interv)
        BttnLin.Size = New Size(80, Interv)
        If CycleHebdo Then BttnCyc.Size = New Size(110, Interv) Else BttnCyc.Size = New Size(100, Interv)

        ' Each button starts 4 pixels after the previous one; BttnSel starts 6 past LblZonSelect
        ' and 4 pixels higher. If LblZonSelect is 100 wide, X runs 112, 226, 330, 414 for Sel,
        ' Loc, Lin and Cyc.
        BttnSel.Location = New Point(LblZonSelect.Location.X + LblZonSelect.Size.Width + TabBttnFF + 2, LblZonSelect.Location.Y - 4)
        BttnLoc.Location = New Point(BttnSel.Location.X + BttnSel.Size.Width + TabBttnFF, BttnSel.Location.Y)
        BttnLin.Location = New Point(BttnLoc.Location.X + BttnLoc.Size.Width + TabBttnFF, BttnSel.Location.Y)
        BttnCyc.Location = New Point(BttnLin.Location.X + BttnLin.Size.Width + TabBttnFF, BttnSel.Location.Y)

        Bttn_Regle.Size = New Size(LargBttnFF, HautBttnFF)
        Bttn_Attrib.Size = New Size(LargBttnFF, HautBttnFF)
        Bttn_Param.Size = New Size(LargBttnFF, HautBttnFF)

        ' A 35-pixel row pitch, so rows fall at Y = 55, 90, 125, 160, 195 and 230 before scaling.
        InterBttnCell = HautBttnFF + 10

        Bttn_Regle.Location = New Point(10, EcarBttnCell)
        Bttn_Attrib.Location = New Point(Bttn_Regle.Location.X, EcarBttnCell + InterBttnCell)
        Bttn_Param.Location = New Point(Bttn_Regle.Location.X, EcarBttnCell + 2 * InterBttnCell)

        ' Label column X = 10 + 30 + 10 = 50, just right of the small buttons.
        LblControlReg.Location = New Point(Bttn_Param.Location.X + Bttn_Param.Size.Width + 10, EcarBttnCell)
        LblControlAtt.Location = New Point(LblControlReg.Location.X, EcarBttnCell + 1 * InterBttnCell)
        LblControlHer.Location = New Point(LblControlReg.Location.X, EcarBttnCell + 2 * InterBttnCell)
        ' Rows are 0 Reg, 1 Att, 2 Her, 4 Lib; under CycleHebdo Cpt takes row 3 and Occ row 5, and
        ' in other cycles the two swap.
        If CycleHebdo Then
            LblControlOcc.Location = New Point(LblControlReg.Location.X, EcarBttnCell + 5 * InterBttnCell)
        Else
            LblControlOcc.Location = New Point(LblControlReg.Location.X, EcarBttnCell + 3 * InterBttnCell)
        End If
        LblControlLib.Location = New Point(LblControlReg.Location.X, EcarBttnCell + 4 * InterBttnCell)
        If CycleHebdo Then
            LblControlCpt.Location = New Point(LblControlReg.Location.X, EcarBttnCell + 3 * InterBttnCell)
        Else
            LblControlCpt.Location = New Point(LblControlReg.Location.X, EcarBttnCell + 5 * InterBttnCell)
        End If

        ' Scaling happens after the fixed layout and before the LblDéfaut labels are placed, so
        ' they line up with the scaled LblControl positions and widths.
        Redim_Controls(CoeffCellAff)

        ' Each count label sits directly after its LblControl label, on the same Y, so the two
        ' read as one line.
        LblDéfautReg.Location = New Point(LblControlReg.Location.X + LblControlReg.Size.Width, LblControlReg.Location.Y)
        LblDéfautAtt.Location = New Point(LblControlAtt.Location.X + LblControlAtt.Size.Width, LblControlAtt.Location.Y)
        LblDéfautCpt.Location = New Point(LblControlCpt.Location.X + LblControlCpt.Size.Width, LblControlCpt.Location.Y)
        LblDéfautHer.Location = New Point(LblControlHer.Location.X + LblControlHer.Size.Width, LblControlHer.Location.Y)
        LblDéfautOcc.Location = New Point(LblControlOcc.Location.X + LblControlOcc.Size.Width, LblControlOcc.Location.Y)
        LblDéfautLib.Location = New Point(LblControlLib.Location.X + LblControlLib.Size.Width, LblControlLib.Location.Y)

        Rafraichir_Thème()

        ' BullAide_init checks the same setting itself; here the test just avoids the call when
        ' tooltips are off.
        If My.Settings.InfoBulles Then BullAide_init()
    End Sub
    ''' <summary>
    ''' Builds the title and marks the active zone button. The title gets the agent's first and last
    ''' names only for ChoixTitre 0 or 5. All four button fonts are first reset to regular, keeping
    ''' their current size, and then the button matching ChoixTitre is made bold and focused.
    ''' </summary>
    Public Sub Colorer_BttnZon()
        Me.Text = "  " & LBase.Contrôle_des_cellules_Txt
        If ChoixTitre = 0 Or ChoixTitre = 5 Then
            If CycleHebdo Then
                ' A count of 3 accepts RangDgt 0 to 2; with 3 or −1 the title keeps only the base
                ' text. CycleHebdo picks which list is read.
                If RangDgt >= 0 And RangDgt <= Klsdgt.lstDgt.Count - 1 Then
                    Me.Text = Me.Text & "       • " & LBase.Lbl_pour_Txt & " " & Klsdgt.lstDgt(RangDgt).PrenomDgt & " " & Klsdgt.lstDgt(RangDgt).NomDgt
                End If
            Else
                If RangDgt >= 0 And RangDgt <= ClsDgt.lstDgt.Count - 1 Then
                    Me.Text = Me.Text & "       • " & LBase.Lbl_pour_Txt & " " & ClsDgt.lstDgt(RangDgt).PrenomDgt & " " & ClsDgt.lstDgt(RangDgt).NomDgt
                End If
            End If
        End If
        BttnSel.Font = New Font("Microsoft Sans Serif", BttnSel.Font.Size, FontStyle.Regular)
        BttnLoc.Font = New Font("Microsoft Sans Serif", BttnLoc.Font.Size, FontStyle.Regular)
        BttnLin.Font = New Font("Microsoft Sans Serif", BttnLin.Font.Size, FontStyle.Regular)
        BttnCyc.Font = New Font("Microsoft Sans Serif", BttnCyc.Font.Size, FontStyle.Regular)
        ' 0 → BttnLin, 1/2/3 → BttnCyc, 4 → BttnSel, 5 → BttnLoc; any other value leaves all four
        ' regular and moves no focus.
        Select Case ChoixTitre
            Case 0
                BttnLin.Font = New Font("Microsoft Sans Serif", BttnLin.Font.Size, FontStyle.Bold)
                BttnLin.Focus()
            Case 1
                BttnCyc.Font = New Font("Microsoft Sans Serif", BttnCyc.Font.Size, FontStyle.Bold)
                BttnCyc.Focus()
            Case 2
                BttnCyc.Font = New Font("Microsoft Sans Serif", BttnCyc.Font.Size, FontStyle.Bold)
                BttnCyc.Focus()
            Case 3
                BttnCyc.Font = New Font("Microsoft Sans Serif", BttnCyc.Font.Size, FontStyle.Bold)
                BttnCyc.Focus()
            Case 4
                BttnSel.Font = New Font("Microsoft Sans Serif", BttnSel.Font.Size, FontStyle.Bold)
                BttnSel.Focus()
            Case 5 ' case du contrôle par semaine dans acteur
                BttnLoc.Font = New Font("Microsoft Sans Serif", BttnLoc.Font.Size, FontStyle.Bold)
                BttnLoc.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Runs the same rule for each of the six counts. Above 1 it shows ":  " plus the number and
    ''' the plural text; exactly 1 shows the singular text; 0 or below shows ":  Ok.". The label is
    ''' bold only when there is an anomaly. For example, DéfReg = 3 gives ":  3" followed by
    ''' LBase.Mess_anomalies_Txt, in bold.
    ''' </summary>
    Public Sub Rafraichir_Défs()
        If DéfReg > 0 Then
            If DéfReg > 1 Then
                LblDéfautReg.Text = ":  " & DéfReg.ToString & LBase.Mess_anomalies_Txt
            Else
                LblDéfautReg.Text = ":  " & LBase.Mess_1anomalie_Txt
            End If
            LblDéfautReg.Font = New Font("Palatino Linotype", LblDéfautReg.Font.Size, FontStyle.Bold)
        Else
            LblDéfautReg.Text = ":  Ok."
            LblDéfautReg.Font = New Font("Palatino Linotype", LblDéfautReg.Font.Size, FontStyle.Regular)
        End If
        If DéfAtt > 0 Then
            If DéfAtt > 1 Then
                LblDéfautAtt.Text = ":  " & DéfAtt.ToString & LBase.Mess_anomalies_Txt
            Else
                LblDéfautAtt.Text = ":  " & LBase.Mess_1anomalie_Txt
            End If
            LblDéfautAtt.Font = New Font("Palatino Linotype", LblDéfautAtt.Font.Size, FontStyle.Bold)
        Else
            LblDéfautAtt.Text = ":  Ok."
            LblDéfautAtt.Font = New Font("Palatino Linotype", LblDéfautAtt.Font.Size, FontStyle.Regular)
        End If
        If DéfCpt > 0 Then
            If DéfCpt > 1 Then
                LblDéfautCpt.Text = ":  " & DéfCpt.ToString & LBase.Mess_anomalies_Txt
            Else
                LblDéfautCpt.Text = ":  " & LBase.Mess_1anomalie_Txt
            End If
            LblDéfautCpt.Font = New Font("Palatino Linotype", LblDéfautCpt.Font.Size, FontStyle.Bold)
        Else
            LblDéfautCpt.Text = ":  Ok."
            LblDéfautCpt.Font = New Font("Palatino Linotype", LblDéfautCpt.Font.Size, FontStyle.Regular)
        End If
        If DéfHeb > 0 Then
            If DéfHeb > 1 Then
                LblDéfautHer.Text = ":  " & DéfHeb.ToString & LBase.Mess_anomalies_Txt
            Else
                LblDéfautHer.Text = ":  " & LBase.Mess_1anomalie_Txt
            End If
            LblDéfautHer.Font = New Font("Palatino Linotype", LblDéfautHer.Font.Size, FontStyle.Bold)
        Else
            LblDéfautHer.Text = ":  Ok."
            LblDéfautHer.Font = New Font("Palatino Linotype", LblDéfautHer.Font.Size, FontStyle.Regular)
        End If
        If DéfOcc > 0 Then
            If DéfOcc > 1 Then
                LblDéfautOcc.Text = ":  " & DéfOcc.ToString & LBase.Mess_anomalies_Txt
            Else
                LblDéfautOcc.Text = ":  " & LBase.Mess_1anomalie_Txt
            End If
            LblDéfautOcc.Font = New Font("Palatino Linotype", LblDéfautOcc.Font.Size, FontStyle.Bold)
        Else
            LblDéfautOcc.Text = ":  Ok."
            LblDéfautOcc.Font = New Font("Palatino Linotype", LblDéfautOcc.Font.Size, FontStyle.Regular)
        End If
        If DéfLib > 0 Then
            If DéfLib > 1 Then
                LblDéfautLib.Text = ":  " & DéfLib.ToString & LBase.Mess_anomalies_Txt
            Else
                LblDéfautLib.Text = ":  " & LBase.Mess_1anomalie_Txt
            End If

            LblDéfautLib.Font = New Font("Palatino Linotype", LblDéfautLib.Font.Size, FontStyle.Bold)
        Else
            LblDéfautLib.Text = ":  Ok."
            LblDéfautLib.Font = New Font("Palatino Linotype", LblDéfautLib.Font.Size, FontStyle.Regular)
        End If
    End Sub
    ''' <summary>
    ''' Each click handler sends to one of four forms: CycleHebdo picks the Morf* pair over the
    ''' Form* pair, and ModAll picks All over Yll. Here the current line LinCellEC is passed with
    ''' True.
    ''' </summary>
    Private Sub BttnLin_Click(sender As Object, e As EventArgs) Handles BttnLin.Click
        If CycleHebdo Then
            If ModAll Then
                MorfAll.ContrôlLin_LLcPln(LinCellEC, True)
            Else
                MorfYll.ContrôlLin_LLcPln(LinCellEC, True)
            End If
        Else
            If ModAll Then
                FormAll.ContrôlLin_LLcPln(LinCellEC, True)
            Else
                FormYll.ContrôlLin_LLcPln(LinCellEC, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the full column range of the current mode, PreColOtt to DerColOtt, taken from
    ''' KlsAll/KlsYll under CycleHebdo and from ClsBlp/ClsByc otherwise.
    ''' </summary>
    Private Sub BttnCyc_Click(sender As Object, e As EventArgs) Handles BttnCyc.Click
        If CycleHebdo Then
            If ModAll Then
                MorfAll.ContrôlZon_LLcPln(KlsAll.PreColOtt, KlsAll.DerColOtt)
            Else
                MorfYll.ContrôlZon_LLcPln(KlsYll.PreColOtt, KlsYll.DerColOtt)
            End If
        Else
            If ModAll Then
                FormAll.ContrôlZon_LLcPln(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
            Else
                FormYll.ContrôlZon_LLcPln(ClsByc.PreColOtt, ClsByc.DerColOtt)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Under CycleHebdo it checks the day of the current cell (ContrôlLinDay), otherwise its week
    ''' (ContrôlLinWeek), both at ColCellEC/LinCellEC.
    ''' </summary>
    Private Sub BttnLoc_Click(sender As Object, e As EventArgs) Handles BttnLoc.Click
        If CycleHebdo Then
            If ModAll Then
                MorfAll.ContrôlLinDay_LLcPln(ColCellEC, LinCellEC, True)
            Else
                MorfYll.ContrôlLinDay_LLcPln(ColCellEC, LinCellEC, True)
            End If
        Else
            If ModAll Then
                FormAll.ContrôlLinWeek_LLcPln(ColCellEC, LinCellEC, True)
            Else
                FormYll.ContrôlLinWeek_LLcPln(ColCellEC, LinCellEC, True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Checks the current selection bounds, PremKoall/DernKoall or PremKoyll/DernKoyll chosen by
    ''' ModAll, whatever the cycle.
    ''' </summary>
    Private Sub BttnSel_Click(sender As Object, e As EventArgs) Handles BttnSel.Click
        If CycleHebdo Then
            If ModAll Then
                MorfAll.ContrôlZon_LLcPln(PremKoall, DernKoall)
            Else
                MorfYll.ContrôlZon_LLcPln(PremKoyll, DernKoyll)
            End If
        Else
            If ModAll Then
                FormAll.ContrôlZon_LLcPln(PremKoall, DernKoall)
            Else
                FormYll.ContrôlZon_LLcPln(PremKoyll, DernKoyll)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shared entry for every result: it stores the title choice and the six counts, then refreshes
    ''' the title and bold button, then the count texts, then the size. Dimensionner comes last
    ''' because the width is read from the count labels once their texts are set.
    ''' </summary>
    Public Sub MessaContrôl(ByVal Choix As Integer, ByVal DéfR As Integer, ByVal DéfA As Integer, ByVal DéfC As Integer, ByVal DéfH As Integer, ByVal DéfO As Integer, ByVal DéfL As Integer)
        ChoixTitre = Choix
        DéfReg = DéfR
        DéfAtt = DéfA
        DéfCpt = DéfC
        DéfHeb = DéfH
        DéfOcc = DéfO
        DéfLib = DéfL

        Colorer_BttnZon()
        Rafraichir_Défs()
        Dimensionner()
    End Sub
    ''' <summary>
    ''' RangDgt has to be set before MessaContrôl so Colorer_BttnZon can add that name to the title;
    ''' choice 5 bolds BttnLoc.
    ''' </summary>
    Public Sub MessaContrôlLoc(ByVal RanD As Integer, ByVal DéfR As Integer, ByVal DéfA As Integer, ByVal DéfC As Integer, ByVal DéfH As Integer, ByVal DéfO As Integer, ByVal DéfL As Integer)
        RangDgt = RanD
        MessaContrôl(5, DéfR, DéfA, DéfC, DéfH, DéfO, DéfL)
    End Sub
    ''' <summary>
    ''' Choice 0 bolds BttnLin and also shows the name for RangDgt in the title.
    ''' </summary>
    Public Sub MessaContrôlLin(ByVal RanD As Integer, ByVal DéfR As Integer, ByVal DéfA As Integer, ByVal DéfC As Integer, ByVal DéfH As Integer, ByVal DéfO As Integer, ByVal DéfL As Integer)
        RangDgt = RanD
        MessaContrôl(0, DéfR, DéfA, DéfC, DéfH, DéfO, DéfL)
    End Sub
    Public Sub FermForm()
        ' Clears the shared FormMES reference so it no longer points at the closed form.
        FormMES = Nothing
    End Sub
    Private Sub Form_MES_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FermForm()
    End Sub
    ''' <summary>
    ''' Choice 2 under CycleHebdo, 3 for a monthly cycle, 1 otherwise; all three bold BttnCyc and
    ''' add no name to the title.
    ''' </summary>
    Public Sub MessaContrôlCycle(ByVal DéfR As Integer, ByVal DéfA As Integer, ByVal DéfC As Integer, ByVal DéfH As Integer, ByVal DéfO As Integer, ByVal DéfL As Integer)
        If OBase.CycleHebdo Then
            MessaContrôl(2, DéfR, DéfA, DéfC, DéfH, DéfO, DéfL)
        Else
            If OBase.CycleMensuel Then
                MessaContrôl(3, DéfR, DéfA, DéfC, DéfH, DéfO, DéfL)
            Else
                MessaContrôl(1, DéfR, DéfA, DéfC, DéfH, DéfO, DéfL)
            End If
        End If

    End Sub
    Public Sub MessaContrôlZone(ByVal DéfR As Integer, ByVal DéfA As Integer, ByVal DéfC As Integer, ByVal DéfH As Integer, ByVal DéfO As Integer, ByVal DéfL As Integer)
        ' Choice 4 bolds BttnSel and adds no name to the title.
        MessaContrôl(4, DéfR, DéfA, DéfC, DéfH, DéfO, DéfL)
    End Sub

    Public PosInit As Boolean = True

    ''' <summary>
    ''' Y of the first row, set in Construire and read by Dimensionner.
    ''' </summary>
    Dim EcarBttnCell As Integer
    ''' <summary>
    ''' Row pitch, set to HautBttnFF + 10 = 35 in Construire; it is unset (0) until Construire has
    ''' run.
    ''' </summary>
    Dim InterBttnCell As Integer
    ''' <summary>
    ''' Title and bold-button choice, 0 to 5, as mapped in Colorer_BttnZon; the MessaContrôl* entry
    ''' points set it.
    ''' </summary>
    Public ChoixTitre As Integer = 0
    ''' <summary>
    ''' The six anomaly counts shown by Rafraichir_Défs; they stay 0 until a MessaContrôl* call
    ''' stores new values.
    ''' </summary>
    Dim DéfReg As Integer
    Dim DéfAtt As Integer
    Dim DéfCpt As Integer
    Dim DéfHeb As Integer
    Dim DéfOcc As Integer
    Dim DéfLib As Integer
End Class
