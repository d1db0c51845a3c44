''' <summary>
''' Shows and edits one planning slot, KlsAll.LLcPln(ColCellEC, LinCellEC), in a fixed-size form.
''' The constructor creates twenty rows of requirement labels, filter boxes and task buttons, lays
''' them out in full or light mode, and colours them. Rafraichir then reads the slot's flags,
''' refreshes each area and ends in Dimensionner, which sizes the form from the layout's results.
''' Input handlers change the slot, store it through SaveBloc and refresh this form and other open
''' forms. SaisieActive switches the handlers off while code sets control values.
''' ControlNameSelected, set on mouse down, tells the palette menus which theme colour to edit.
''' </summary>
Public Class Morf_LLa
#Region "Déclarations de Variables..."

    ''' <summary>
    ''' Twenty task buttons, indices 0 to 19. Rafraichir_BttnsApt gives button 0 the text "...", and
    ''' the colouring walks handle it apart from the others. Task entries fill the buttons from
    ''' index 1 upward.
    ''' </summary>
    Private BttnApt(19) As Button
    ''' <summary>
    ''' Filter boxes, paired by index with Lblqrs and with the group's PrsReq rows. CheckApt_Clicked
    ''' rebuilds the slot's FiltraV bit mask from their checked states, so a box's index must keep
    ''' matching its requirement row.
    ''' </summary>
    Private CheckApt(19) As CheckBox
    ''' <summary>
    ''' Guard shared by the input handlers and the refresh routines that set control values. Those
    ''' refreshes set it False while they assign Text, Checked or items. The handlers test it first,
    ''' so they do not treat these assignments as user edits.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Vertical extension state for light mode. Construire sets it True in light mode and False in
    ''' full mode, and BttnExtensV flips it. Dimensionner uses it to show either the whole list or
    ''' only the extension button.
    ''' </summary>
    Private ExtensVOk As Boolean
    ''' <summary>
    ''' Twenty requirement labels, one per PrsReq row of the column's group. Rafraichir_LblQrs fills
    ''' and colours them, and hides the rows past NbrDeReq.
    ''' </summary>
    Private Lblqrs(19) As Label
    ''' <summary>
    ''' Tooltip provider. It stays Nothing while My.Settings.InfoBulles is off, and Rafraichir tests
    ''' for Nothing before updating the state-dependent texts.
    ''' </summary>
    Private BullAide As ToolTip
    ''' <summary>
    ''' Base pixel sizes filled by DimInit. The constructor calls DimInit before the Creer_
    ''' routines, which read these values to size the twenty rows.
    ''' </summary>
    Private LblPrs_Lar, LblPrs_Hau, BttnApt_Lar, BttnApt_Hau, CheckApt_Lar As Integer

    ''' <summary>
    ''' Vertical gaps in pixels. A label row advances by its height plus EcartH_LBlqrs, so with
    ''' 20-pixel labels the rows start 24 pixels apart.
    ''' </summary>
    Private Const EcartH_LBlqrs = 4, EcartH_BttnApt = 2
    Private Const Marge_LblPrs = 6
    ''' <summary>
    ''' Two-space prefix put before combo entries and the light-mode title. It is also the separator
    ''' between first and last name in LblDgt.
    ''' </summary>
    Private Const ComboSpace = "  "

    ''' <summary>
    ''' Layout results shared between methods. Hmrg_Bord_Bttn and Hmrg_Bord_Lbl are the bottom edges
    ''' of the button and label columns. LLa_Width is the content width computed by Construire_Full
    ''' or Construire_Light. MaxBttnApt is the count of buttons in use, from Rafraichir_BttnsApt.
    ''' Dimensionner turns these values into the form size.
    ''' </summary>
    Private Hmrg_Bord_Bttn, Hmrg_Bord_Lbl, LLa_Width, MaxBttnApt As Integer
    Private LarBttnExtens As Integer
    ''' <summary>
    ''' Theme key of the last clicked area, set by the MouseDown handlers. The palette menu handlers
    ''' read it to pick which MonThème colour to change, and MAJ_Thème resets it to an empty string.
    ''' </summary>
    Private ControlNameSelected As String

    Private BttnVac_Lar, BttnVac_Hau, ComboGnt_Lar, ComboGnt_Hau As Integer
    Private BttnAPourv_Hau As Integer
    ''' <summary>
    ''' EcartBttn and BordBas1 are vertical gaps set once in DimInit. Both layouts use them to space
    ''' the filter row and the first requirement row.
    ''' </summary>
    Private EcartBttn, BordBas1, BordBas2 As Integer
#End Region
#Region "Redimensionner Formulaire Agent Affecté..."
    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, frame included, so Redraw3DBorder
    ''' can draw over the outer edge instead of only the client area. Each context obtained this way
    ''' must be given back with ReleaseDC.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function ReleaseDC(
            ByVal hWnd As IntPtr,
            ByVal hDC As IntPtr) As Int32
    End Function

    ''' <summary>
    ''' Scales the form's whole control tree by Coeff. A coefficient of exactly 1 skips both calls;
    ''' otherwise the Init call runs just before the Resize call over the same collection.
    ''' </summary>
    Private Sub Redim_Controls(Coeff As Double)
        If Coeff <> 1 Then
            OBase.InitControlSizesRecursive(Me.Controls)
            OBase.ResizeControlsRecursive(Me.Controls, Coeff)
        End If
    End Sub
    ''' <summary>
    ''' Paint handler shared by BttnVac, BttnAPourv, both extension buttons and every task button;
    ''' it draws a raised 3D frame over the sender's full size. sender is typed Object, so Width and
    ''' Height are resolved late bound at run time.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Same frame for the four panels, with the lighter RaisedInner style.
    ''' </summary>
    Private Sub Panel_PaintRaised(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.RaisedInner)
    End Sub
    ''' <summary>
    ''' Draws a raised frame over the whole window, frame area included, on each form paint. Using
    ''' disposes the Graphics made from the context before ReleaseDC gives the context back. Any
    ''' exception is swallowed, so a failure here does not reach the paint event.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hwnd As IntPtr = GetWindowDC(Me.Handle)

            If hwnd <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hwnd)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ReleaseDC(Me.Handle, hwnd)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Form_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

#End Region

#Region "Initialiser..."
    ''' <summary>
    ''' Fixed pixel sizes before any scaling by Redim_Controls. BttnVac takes BttnApt_Hau + 2 as its
    ''' height, so it is 80 by 28, two pixels taller than a task button.
    ''' </summary>
    Public Sub DimInit()
        LarBttnExtens = 30
        BttnExtensH.Size = New Point(LarBttnExtens, BttnExtensH.Size.Height)
        BttnExtensV.Size = New Point(LarBttnExtens, BttnExtensV.Size.Height)
        EcartBttn = 6
        BordBas1 = 10
        BordBas2 = 25
        BttnVac_Lar = 80
        BttnVac_Hau = 24
        LblPrs_Lar = 64
        LblPrs_Hau = 20
        BttnApt_Lar = 70
        BttnApt_Hau = 26
        CheckApt_Lar = 20
        ComboGnt_Lar = 108
        ComboGnt_Hau = 23
        BttnAPourv_Hau = 29
        BttnVac.Size = New Point(BttnVac_Lar, BttnApt_Hau + 2)
        ComboGnt.Size = New Point(ComboGnt_Lar, ComboGnt_Hau)
    End Sub
    ''' <summary>
    ''' Fonts are set before Construire because the layouts read the controls' Size values to
    ''' compute widths and positions.
    ''' </summary>
    Public Sub FontInit()
        LblDgt.Font = New Font("Times New Roman", 12, FontStyle.Regular)
        ComboVac.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        BttnVac.Font = New Font("century", 8, FontStyle.Regular)
        CheckBloqued.Font = New Font("Georgia", 11, FontStyle.Regular)
        CheckDDispo.Font = New Font("Georgia", 11, FontStyle.Regular)
        CheckExterne.Font = New Font("Georgia", 11, FontStyle.Regular)
        CheckForced.Font = New Font("Georgia", 11, FontStyle.Regular)
        LblTitrDurée.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        LblCptDurée.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        LblTitrJournalier.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        LblCptJournalier.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        LblMaxJour.Font = New Font("Georgia", 10, FontStyle.Italic)
        ValMaxJour.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblMinJour.Font = New Font("Georgia", 10, FontStyle.Italic)
        ValMinJour.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        CheckPolyvac.Font = New Font("Georgia", 10, FontStyle.Italic)
        LblPrest.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)
        ComboGnt.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        BttnAPourv.Font = New Font("Georgia", 9, FontStyle.Regular)
        LbLFiltraV.Font = New Font("Georgia", 9, FontStyle.Regular)
        LblChoix.Font = New Font("Georgia", 9, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' The order of steps matters. Designer controls come first, then the paint handlers, base
    ''' sizes, fonts and the twenty created rows. Construire comes only after that, because its
    ''' layout reads those rows. The combos are filled after the layout, and Rafraichir_Thème
    ''' colours everything, including a first Rafraichir_BttnsApt pass that reads the current slot.
    ''' </summary>
    Sub New()

        InitializeComponent()
        ' Asks the first Construire to scale the controls by CoeffCellAff. Construire clears the
        ' flag afterwards, and both extension buttons clear it before rebuilding, so the scaling
        ' happens once.
        OBase.RedimLLaControls = True


#Region "Redimensioner Controls Par Défaut..."
        AddHandler BttnVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAPourv.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler PanelCren.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelJour.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelPrest.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelResp.Paint, AddressOf Panel_PaintRaised

#End Region
        ' Ce canevas suit le style par défaut .
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        DimInit()
        FontInit()
        ' Each index gets its label, check box and button together, so all three arrays are filled
        ' for 0 to 19 before any method that walks them runs.
        For No As Integer = 0 To 19
            Creer_LBlqrs(No)
            Creer_CheckApt(No)
            Creer_BttnApt(No)
        Next
        Construire()
        Rafraichir_ComboVac()
        Rafraichir_ComboGnt()
        Rafraichir_Thème()
        If My.Settings.InfoBulles Then
            Me.BullAide_init()
        End If

    End Sub
    ''' <summary>
    ''' Picks the state-dependent tooltip texts. The task buttons get the v2 text when the slot is
    ''' forced but not external, and the v1 text otherwise; ComboVac's text follows DDispo. Callers
    ''' run this only when BullAide exists: BullAide_init right after creating it, and Rafraichir
    ''' after a Nothing test.
    ''' </summary>
    Private Sub BullAide_Sub()
        If My.Settings.InfoBulles Then
            With BullAide
                If KlsAll.LLcPln(ColCellEC, LinCellEC).Forced And Not KlsAll.LLcPln(ColCellEC, LinCellEC).Externe Then
                    For Bttns As Integer = 0 To 19
                        .SetToolTip(BttnApt(Bttns), LBase.BullAid_BttnApt_v2_Txt)
                    Next
                Else
                    For Bttns As Integer = 0 To 19
                        .SetToolTip(BttnApt(Bttns), LBase.BullAid_BttnApt_v1_Txt)
                    Next
                End If
                If Not KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo Then
                    .SetToolTip(ComboVac, LBase.BullAid_ComboVac_v1_Txt)
                Else
                    .SetToolTip(ComboVac, LBase.BullAid_ComboVac_v2_Txt)
                End If
            End With
        End If

    End Sub
    ''' <summary>
    ''' Rebuilds the tooltip provider from scratch, disposing the previous one first so its tips are
    ''' not kept. Delays are in milliseconds: a tip appears after 2 seconds and stays for 6.
    ''' </summary>
    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip() ' l'objet est créé avant la boucle.
            With BullAide

                .AutoPopDelay = 6000 ' Durée pendant laquelle le ToolTip reste affiché.
                .InitialDelay = 2000 ' Durée avant apparition du ToolTip.
                .ReshowDelay = 500 ' Durée avant réapparition.

                For Cases As Integer = 0 To 19
                    .SetToolTip(CheckApt(Cases), LBase.BullAid_CheckApt_Txt)
                    .SetToolTip(Lblqrs(Cases), LBase.BullAid_LBlqrs_Txt)
                Next
                .SetToolTip(CheckDDispo, LBase.BullAid_CheckDDispo_Txt)
                .SetToolTip(CheckForced, LBase.BullAid_CheckForced_Txt)
                .SetToolTip(CheckExterne, LBase.BullAid_CheckExterne_Txt)
                .SetToolTip(CheckBloqued, LBase.BullAid_CheckLLibre_Txt)
                .SetToolTip(LblTitrJournalier, LBase.BullAid_LblTitrHebdo_Txt)
                .SetToolTip(ComboGnt, LBase.BullAid_ComboGnt_Txt)
                .SetToolTip(CheckPolyvac, LBase.BullAid_CheckPolyVac_Txt)

                BullAide_Sub()

                .IsBalloon = True

            End With

        End If
    End Sub

#End Region
#Region "Construire..."
    ''' <summary>
    ''' Loads every caption from LBase; the context menu's first two items get the palette captions.
    ''' Three captions depend on the slot's flags, so this reads KlsAll.LLcPln(ColCellEC, LinCellEC)
    ''' and needs that cell to exist. It also reloads the group combo and its current text.
    ''' </summary>
    Public Sub IniLang()

        ContextMS_LLa.Items.Item(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_LLa.Items.Item(1).Text = LBase.COMForm_Palette2_Txt

        Rafraichir_ComboGnt()
        Rafraichir_GntEnCours()

        If KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo Then
            CheckDDispo.Text = LBase.FormLLa_CheckDDispo_v1_Txt
        Else
            CheckDDispo.Text = LBase.FormLLa_CheckDDispo_v2_Txt
        End If
        If KlsAll.LLcPln(ColCellEC, LinCellEC).Forced Then
            CheckForced.Text = LBase.FormLLa_CheckForced_v2_Txt
        Else
            CheckForced.Text = LBase.FormLLa_CheckForced_v1_Txt
        End If
        If KlsAll.LLcPln(ColCellEC, LinCellEC).LLibre Then
            CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v1_Txt
        Else
            CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v2_Txt
        End If
        CheckPolyvac.Text = LBase.FormLLa_CheckPolyVac_Txt
        CheckExterne.Text = LBase.FormANT_Bttn_AffichExt_Txt
        LblTitrDurée.Text = LBase.FormLla_LblTitrDurée_Txt
        LblTitrJournalier.Text = LBase.FormLLa_LblTitrJour_Txt
        LblMaxJour.Text = " " & LBase.COMForm_MaxTol_Txt & " "
        LblMinJour.Text = " " & LBase.COMForm_MinReq_Txt & " "
        LblPrest.Text = LBase.Mission_du_Txt
        BttnAPourv.Text = LBase.FormLLa_BttnAPourv_Txt
        LbLFiltraV.Text = LBase.FormLLa_LbLFiltraV_Txt
        LblChoix.Text = LBase.FormLLa_LblChoix_Txt

    End Sub
    ''' <summary>
    ''' Captions are loaded first because the layout measures the captioned controls. LblDgt and
    ''' CheckDDispo are placed before the branch because both layouts anchor on them.
    ''' My.Settings.CellAFull chooses the full or light layout and the image shown by BttnExtensH.
    ''' </summary>
    Public Sub Construire()
        IniLang()
        LblDgt.Location = New Point(5, 8)
        CheckDDispo.Location = New Point(4, LblDgt.Location.Y + LblDgt.Size.Height + 12)
        ' Scaling is done at most once per request, and before the layouts measure the controls.
        If RedimLLaControls Then
            Redim_Controls(CoeffCellAff)
            RedimLLaControls = False
        End If
        If My.Settings.CellAFull Then
            ExtensVOk = False
            Construire_Full()
            BttnExtensH.ImageIndex = 2
        Else
            ExtensVOk = True
            Construire_Light()
            BttnExtensH.ImageIndex = 3
        End If
    End Sub
    ''' <summary>
    ''' Full layout. The left column holds the availability box, the task button and three panels.
    ''' The right column starts at Pol_Pas_Pol and holds the lock, external and forced boxes, the
    ''' group panel, the requirement rows and the task buttons. It only positions and sizes; the
    ''' form size is left to Dimensionner.
    ''' </summary>
    Private Sub Construire_Full()

        Dim Hau_PanelCren, Hau_PanelJour, NoBttnV, Lar_Jrs, Larg_GbxT As Integer
        Dim PrstLblMaxJour As Integer
        Dim Pol_Pas_Pol As Integer

        ' Dimensionner largeur, hauteur et ajuster les panels.
        Hau_PanelCren = Marge_LblPrs + LblTitrDurée.Size.Height + Marge_LblPrs
        ' Marge_LblPrs \ 3 is integer division, 6 \ 3 = 2. With a 100-pixel title and a 50-pixel
        ' counter, the left column is 2 + 100 + 4 + 50 + 2 = 158 wide. The checks that follow only
        ' widen it, to fit the daily panel, the availability box beside BttnVac, or CheckPolyvac.
        Lar_Jrs = Marge_LblPrs \ 3 + LblTitrDurée.Size.Width + 4 + LblCptDurée.Size.Width + 2
        ' The daily panel's height stacks title, max row and min row with 8- and 6-pixel gaps,
        ' plus a 6-pixel margin at top and bottom.
        Hau_PanelJour = Marge_LblPrs + LblTitrJournalier.Size.Height + 8 + LblMinJour.Size.Height + 6 + LblMaxJour.Size.Height + Marge_LblPrs
        Larg_GbxT = Marge_LblPrs \ 3 + LblTitrJournalier.Size.Width + 4 + LblCptJournalier.Size.Width + 2
        If Larg_GbxT > Lar_Jrs Then
            Lar_Jrs = Larg_GbxT
        End If
        If CheckDDispo.Size.Width + 4 + BttnVac.Size.Width > Lar_Jrs Then
            Lar_Jrs = CheckDDispo.Size.Width + 4 + BttnVac.Size.Width
        End If
        If CheckPolyvac.Size.Width + Marge_LblPrs + 2 > Lar_Jrs Then
            Lar_Jrs = CheckPolyvac.Size.Width + Marge_LblPrs + 2
        End If
        PanelCren.Size = New Point(Lar_Jrs, Hau_PanelCren)
        PanelJour.Size = New Point(Lar_Jrs, Hau_PanelJour)
        PanelResp.Size = New Point(Lar_Jrs, CheckPolyvac.Size.Height + 10)
        PanelCren.Location = New Point(LblDgt.Location.X, CheckDDispo.Location.Y + CheckDDispo.Size.Height + 8)
        LblTitrDurée.Location = New Point(Marge_LblPrs \ 3, Marge_LblPrs)
        LblCptDurée.Location = New Point(LblTitrDurée.Location.X + LblTitrDurée.Size.Width, LblTitrDurée.Location.Y)
        PanelJour.Location = New Point(LblDgt.Location.X, PanelCren.Location.Y + PanelCren.Size.Height + 8)
        ' Marge_LblPrs * 2 \ 3 multiplies first, giving 12 \ 3 = 4.
        LblTitrJournalier.Location = New Point(Marge_LblPrs * 2 \ 3, Marge_LblPrs)
        LblCptJournalier.Location = New Point(LblTitrJournalier.Location.X + LblTitrJournalier.Size.Width + 2, LblTitrJournalier.Location.Y)
        LblMaxJour.Location = New Point(LblTitrJournalier.Location.X, LblTitrJournalier.Location.Y + LblTitrJournalier.Size.Height + 8)
        LblMinJour.Location = New Point(LblTitrJournalier.Location.X, LblMaxJour.Location.Y + LblMaxJour.Size.Height + 6)
        ' Both values are aligned on one X: the wider of the max and min captions plus 12. The two
        ' numbers therefore start in the same column whichever caption is longer.
        PrstLblMaxJour = LblMaxJour.Size.Width
        If LblMinJour.Size.Width > PrstLblMaxJour Then
            PrstLblMaxJour = LblMinJour.Size.Width
        End If
        PrstLblMaxJour = PrstLblMaxJour + 12
        ValMaxJour.Location = New Point(LblMaxJour.Location.X + PrstLblMaxJour, LblMaxJour.Location.Y)
        ValMinJour.Location = New Point(LblMaxJour.Location.X + PrstLblMaxJour, LblMinJour.Location.Y)
        PanelResp.Location = New Point(LblDgt.Location.X, PanelJour.Location.Y + PanelJour.Size.Height + 7)

        ' Dimensionner largeur et ajuster le BttnVac et CheckBloqued.
        NoBttnV = LblDgt.Location.Y + LblDgt.Size.Height
        ' Centres BttnVac vertically between the bottom of LblDgt and the top of PanelCren, and
        ' right-aligns it on the left column. With LblDgt ending at 30, PanelCren at 70 and a
        ' 28-pixel button, Y = 30 + (70 - 30 - 28) / 2 = 36. The / here is floating division,
        ' rounded when the Point is built.
        BttnVac.Location = New Point(LblDgt.Location.X + Lar_Jrs - BttnVac.Width, NoBttnV + (PanelCren.Location.Y - NoBttnV - BttnVac.Size.Height) / 2)
        ' X of the right column: 8 pixels past the left column's right edge.
        Pol_Pas_Pol = LblDgt.Location.X + Lar_Jrs + 8
        CheckBloqued.Location = New Point(Pol_Pas_Pol, LblDgt.Location.Y - 2)
        PanelPrest.Location = New Point(Pol_Pas_Pol, PanelCren.Location.Y)
        ' Minimum width wanted for the group panel: its caption, the combo and 10 pixels. It may
        ' widen LLa_Width below.
        Larg_GbxT = LblPrest.Size.Width + ComboGnt.Size.Width + 10

        ' Dimensionner Checkboxes V (Filtres AValoir).
        CheckExterne.Location = New Point(Pol_Pas_Pol, CheckDDispo.Location.Y)
        Dim Hau_Prest As Integer = LblPrest.Size.Height + 16
        BttnAPourv.Location = New Point(Pol_Pas_Pol, PanelPrest.Location.Y + Hau_Prest + EcartBttn)
        ' The filter-row button is as wide as a requirement label plus 12, so 64 + 12 = 76 before
        ' scaling.
        BttnAPourv.Size = New Point(Lblqrs(0).Size.Width + 12, BttnAPourv_Hau)
        LbLFiltraV.Location = New Point(BttnAPourv.Location.X + BttnAPourv.Size.Width + 4, BttnAPourv.Location.Y + EcartBttn)
        LblChoix.Location = New Point(LbLFiltraV.Location.X + LbLFiltraV.Size.Width + 6, BttnAPourv.Location.Y + EcartBttn)

        ' Positionner Lblqrs et Forcer à leur juste taille.
        For NoQrs As Integer = 0 To 19
            ' Row NoQrs starts below BttnAPourv plus BordBas1 and steps by label height plus
            ' EcartH_LBlqrs. With 20-pixel labels, row 3 is 3 * 24 = 72 pixels below row 0. The
            ' check box of the same row shares its Y.
            Lblqrs(NoQrs).Location = New Point(BttnAPourv.Location.X + 6, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + (NoQrs * (Lblqrs(NoQrs).Size.Height + EcartH_LBlqrs)))
            CheckApt(NoQrs).Location = New Point(LbLFiltraV.Location.X + 10, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + (NoQrs * (Lblqrs(NoQrs).Size.Height + EcartH_LBlqrs)))
        Next NoQrs

        ' Ajuster la largeur des BttnApt.
        Dim Larg_Choix As Integer
        ' The button column is the wider of LblChoix and a task button minus 4. Its right edge
        ' gives the first value of LLa_Width.
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            Larg_Choix = LblChoix.Size.Width
        Else
            Larg_Choix = BttnApt(0).Size.Width - 4
        End If
        LLa_Width = LblChoix.Location.X + Larg_Choix
        If Pol_Pas_Pol + Larg_GbxT > LLa_Width Then LLa_Width = Pol_Pas_Pol + Larg_GbxT ' Bord droit.

        ' Ajuster la largeur des Checkboxes.
        Dim TxtForced As String = CheckForced.Text
        ' Each of the two captions is put in turn to read the width it gives, and the box is sized
        ' for the wider one. It therefore keeps its place when the state and caption change. The
        ' caption in force is restored afterwards.
        CheckForced.Text = LBase.FormLLa_CheckForced_v1_Txt
        Dim CheckAna_Lar As Integer = CheckForced.Size.Width
        CheckForced.Text = LBase.FormLLa_CheckForced_v2_Txt
        If CheckForced.Size.Width > CheckAna_Lar Then
            CheckAna_Lar = CheckForced.Size.Width
        End If
        CheckForced.Text = TxtForced
        If Pol_Pas_Pol + CheckExterne.Size.Width + 4 + CheckAna_Lar > LLa_Width Then
            LLa_Width = Pol_Pas_Pol + CheckExterne.Size.Width + 4 + CheckAna_Lar
        End If
        ' Same two-caption measure for the lock box, which then gets its own text back.
        Dim TxtBloqued As String = CheckBloqued.Text
        CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v1_Txt
        Dim CheckBlo_Lar As Integer = CheckBloqued.Size.Width
        CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v2_Txt
        If CheckBloqued.Size.Width > CheckBlo_Lar Then
            CheckBlo_Lar = CheckBloqued.Size.Width
        End If
        CheckBloqued.Text = TxtBloqued
        If Pol_Pas_Pol + CheckBlo_Lar > LLa_Width Then
            LLa_Width = Pol_Pas_Pol + CheckBlo_Lar
        End If

        ' Ajuster largeur/position panel Prest et BttnHV.
        Larg_GbxT = LLa_Width - Pol_Pas_Pol
        ' The group panel is stretched to the final right edge. Its width is LLa_Width minus the
        ' right column's X, which is never less than the minimum found above, because LLa_Width
        ' only grows after that test.
        PanelPrest.Size = New Point(Larg_GbxT, LblPrest.Size.Height + 16)
        BttnExtensH.Location = New Point(LLa_Width - BttnExtensH.Size.Width - 2, 4)
        ' CheckForced is right-aligned on the content edge, on the same row as CheckExterne.
        CheckForced.Location = New Point(LLa_Width - CheckAna_Lar, CheckExterne.Location.Y)

        ' Ajuster largeur des BttnApt.
        For NoBttnApt As Integer = 0 To 19
            ' Buttons hang below LblChoix, starting 6 pixels left of it, and each step is the
            ' button height plus 2. With 26-pixel buttons, button 4 is 112 pixels below button 0.
            BttnApt(NoBttnApt).Location = New Point(LblChoix.Location.X - 6, LblChoix.Location.Y + LblChoix.Size.Height + 10 + NoBttnApt * (BttnApt(NoBttnApt).Size.Height + 2))
        Next NoBttnApt

        CheckPolyvac.Location = New Point(6, 6)
        LblPrest.Location = New Point(6, 8)
        ' ComboGnt's X comes from Larg_GbxT, the panel width, which puts it 6 pixels inside the
        ' panel's right edge. LblPrest and CheckPolyvac use small fixed offsets of the same kind.
        ComboGnt.Location = New Point(Larg_GbxT - ComboGnt.Width - 6, 6)
        ' Ten pixels of right margin; Dimensionner adds ten more when it sets the form width.
        LLa_Width = LLa_Width + 10
    End Sub
    ''' <summary>
    ''' Light layout: only the filter row, the requirement rows and the task buttons, placed just
    ''' under LblDgt. Dimensionner later hides the panels and state boxes.
    ''' </summary>
    Private Sub Construire_Light()

        ' Ajuster la largeur des BttnApt et Forcer à leur juste taille.
        BttnAPourv.Location = New Point(LblDgt.Location.X + 2, LblDgt.Location.Y + LblDgt.Size.Height + 2 * EcartBttn)
        BttnAPourv.Size = New Point(Lblqrs(0).Size.Width + 12, BttnAPourv_Hau)
        LbLFiltraV.Location = New Point(BttnAPourv.Location.X + BttnAPourv.Size.Width + 4, BttnAPourv.Location.Y + EcartBttn)
        LblChoix.Location = New Point(LbLFiltraV.Location.X + LbLFiltraV.Size.Width + 6, BttnAPourv.Location.Y + EcartBttn)
        For NoQrs As Integer = 0 To 19
            Lblqrs(NoQrs).Location = New Point(BttnAPourv.Location.X + 6, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + (NoQrs * (Lblqrs(NoQrs).Size.Height + EcartH_LBlqrs)))
            CheckApt(NoQrs).Location = New Point(LbLFiltraV.Location.X + 10, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + (NoQrs * (Lblqrs(NoQrs).Size.Height + EcartH_LBlqrs)))
        Next NoQrs
        Dim Larg_GbxT As Integer
        ' Same width rule as in full mode: the wider of LblChoix and a task button minus 4.
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            Larg_GbxT = LblChoix.Size.Width
        Else
            Larg_GbxT = BttnApt(0).Size.Width - 4
        End If
        LLa_Width = LblChoix.Location.X + Larg_GbxT
        For NoBttnApt As Integer = 0 To 19
            BttnApt(NoBttnApt).Location = New Point(LblChoix.Location.X - 4, LblChoix.Location.Y + LblChoix.Size.Height + 10 + NoBttnApt * (BttnApt(NoBttnApt).Size.Height + 2))
        Next NoBttnApt
        ' BttnExtensH ends 2 pixels past LLa_Width, so the test below is always true and the width
        ' grows by exactly 2 before the 10-pixel margin. With LLa_Width 200 the button ends at
        ' 202, and the result is 212.
        BttnExtensH.Location = New Point(LLa_Width + 2 - BttnExtensH.Size.Width, 4)
        If BttnExtensH.Location.X + BttnExtensH.Size.Width > LLa_Width Then LLa_Width = BttnExtensH.Location.X + BttnExtensH.Size.Width
        LLa_Width = LLa_Width + 10
    End Sub
#End Region
#Region "Initialiser Création Controls..."
    ''' <summary>
    ''' Disables the group combo, the five state boxes and all twenty task buttons and filter boxes.
    ''' Déverrouillage enables exactly the same set.
    ''' </summary>
    Public Sub Verrouillage()
        ComboGnt.Enabled = False
        CheckBloqued.Enabled = False
        CheckExterne.Enabled = False
        CheckDDispo.Enabled = False
        CheckForced.Enabled = False
        CheckPolyvac.Enabled = False
        For No As Integer = 0 To 19
            BttnApt(No).Enabled = False
            CheckApt(No).Enabled = False
        Next
    End Sub
    Public Sub Déverrouillage()
        ComboGnt.Enabled = True
        CheckBloqued.Enabled = True
        CheckExterne.Enabled = True
        CheckDDispo.Enabled = True
        CheckForced.Enabled = True
        CheckPolyvac.Enabled = True
        For No As Integer = 0 To 19
            BttnApt(No).Enabled = True
            CheckApt(No).Enabled = True
        Next
    End Sub
    ''' <summary>
    ''' Shows the column's group name with input off, so the combo handler does not write it back.
    ''' Group index 12 has a special rule: the combo is enabled only when Klsgnt.MnsDebAM is not
    ''' greater than MnsDebPM, while any other group enables it. The closing SaisieActive = True
    ''' also re-enables input at the end of Rafraichir.
    ''' </summary>
    Public Sub Rafraichir_GntEnCours()
        SaisieActive = False
        ComboGnt.Text = Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).NomGnt
        If KlsAll.IdGnt_Col(ColCellEC) = 12 Then
            ComboGnt.Enabled = (Klsgnt.MnsDebAM <= Klsgnt.MnsDebPM)
        Else
            ComboGnt.Enabled = True
        End If
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Lists only the groups accepted by Klsgnt.Est_IdUtil, so combo positions need not match
    ''' lstGnt indices. The selection handler therefore maps back by name with Index_LstGnt.
    ''' </summary>
    Public Sub Rafraichir_ComboGnt()
        SaisieActive = False
        ComboGnt.Items.Clear()
        For NoGnt As Integer = 0 To Klsgnt.lstGnt.Count - 1
            If Klsgnt.Est_IdUtil(NoGnt) Then
                ComboGnt.Items.Add(Klsgnt.lstGnt(NoGnt).NomGnt)
            End If
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Builds a combo entry: two spaces, the task name, "   =   " and the task's duration through
    ''' MhrEnStringNorm. The empty task Klsvac.Id_TouVa is shown with the name of LstVak entry 0 and
    ''' no duration.
    ''' </summary>
    Private Function TextInfoVac(UnVid As Int32) As String
        TextInfoVac = " "
        If UnVid <> Klsvac.Id_TouVa Then
            Dim Dur As TimeSpan
            With Klsvac.LstVak(UnVid)
                Dur = New TimeSpan(0, .Duree.hr, .Duree.mn, 0)
                TextInfoVac = ComboSpace & .NomVac & "   =   " & MhrEnStringNorm(.Duree)
            End With
        Else
            TextInfoVac = ComboSpace & Klsvac.LstVak(0).NomVac
        End If
    End Function
    ''' <summary>
    ''' Entry 0 is the name of LstVak(0) and entry i is the text for task i, so a combo index equals
    ''' a LstVak index. ComboVac_SelectedIndexChanged depends on this, as it uses SelectedIndex
    ''' directly as the task id.
    ''' </summary>
    Public Sub Rafraichir_ComboVac()
        SaisieActive = False
        ComboVac.Items.Clear()
        ComboVac.Items.Add(ComboSpace & Klsvac.LstVak(0).NomVac)
        For NoVac As Integer = 1 To Klsvac.LstVak.Count - 1
            ComboVac.Items.Add(TextInfoVac(NoVac))
        Next
        SaisieActive = True
    End Sub

    ' BttnApt et ..ChecksApt.
    Private Sub Creer_LBlqrs(No As Integer)
        ' Labels keep a fixed size and show an ellipsis for long names; they are named Prs_0 to
        ' Prs_19. They are added straight to the form, so the layouts position them in form
        ' coordinates.
        Lblqrs(No) = New Label
        With Lblqrs(No)
            .AutoEllipsis = True
            .Font = New Font("century", 9, FontStyle.Regular)
            .Name = "Prs_" & No
            .Size = New Point(LblPrs_Lar, LblPrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lblqrs(No))
    End Sub
    Private Sub Creer_CheckApt(No As Integer)
        CheckApt(No) = New CheckBox
        With CheckApt(No)
            .Name = "CheckApt_" & No
            .Size = New Point(CheckApt_Lar, LblPrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Transparent
        End With
        Me.Controls.Add(CheckApt(No))
        ' All twenty boxes share one Click handler with no parameters, which finds the clicked box
        ' through focus.
        AddHandler CheckApt(No).Click, AddressOf CheckApt_Click
    End Sub
    Private Sub Creer_BttnApt(No As Integer)
        BttnApt(No) = New Button
        With BttnApt(No)
            .AutoEllipsis = True
            .Name = "Bttn_" & No
            .Font = New Font("century", 8, FontStyle.Regular)
            .Size = New Point(BttnApt_Lar, BttnApt_Hau)
            ' Provisional position; Construire_Full or Construire_Light moves every button
            ' afterwards.
            .Location = New Point(LblChoix.Location.X - 4, LblChoix.Location.Y + LblChoix.Size.Height + 10 + No * (BttnApt_Hau + 2))
            .TextAlign = ContentAlignment.MiddleCenter
            ' Flat style with transparent pressed and hover colours keeps the BackColor chosen by
            ' the colouring routines. The raised frame comes from Bttn_Paint3D.
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.Transparent
            .FlatAppearance.MouseOverBackColor = Color.Transparent
        End With
        AddHandler BttnApt(No).Click, AddressOf Bttnapt_Click
        AddHandler BttnApt(No).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnApt(No))
    End Sub

#End Region
#Region "Rafraichir..."
    ''' <summary>
    ''' Normal colour for task button No. The group's ModAVoW flag picks the Vow or the Jrs
    ''' background, and the foreground is always FCoulLblJrs.
    ''' </summary>
    Public Sub Colorer_NormApt(No As Integer)
        ' Ni Externe ni Forced ni NVS.
        If Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).ModAVoW Then
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
        Else
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        BttnApt(No).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
    End Sub
    ''' <summary>
    ''' Recolours the task buttons without touching text or visibility. It walks the same lists in
    ''' the same order as Rafraichir_BttnsApt, and both walks must stay in step, because colour
    ''' number k goes to whatever button number k already shows. Counting starts at 1, since button
    ''' 0 is handled apart.
    ''' </summary>
    Public Sub Colorer_BttnsApt()
        Dim No_BttnApt As Integer = 1, IdTask As Integer
        ' Colorer BttnVac.
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            If .Forced And Not .Externe Then
                BttnApt(0).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                BttnApt(0).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
            Else
                Colorer_NormApt(0)
            End If
            If .Forced And Not .Externe Then

                With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC))
                    ' Forced, non-external slot: every task in the person's VakApt list up to
                    ' Klsvac.RangDerAct gets the forced colour, except the one whose name matches
                    ' the slot's current task.
                    For No_Vac As Integer = 0 To Klsvac.RangDerAct
                        If Not String.Equals(.VakApt(No_Vac).NomApt, Klsvac.LstVak(KlsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac) Then
                            BttnApt(No_BttnApt).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                            BttnApt(No_BttnApt).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                            No_BttnApt += 1
                        End If
                    Next
                End With

            Else

                With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC))
                    If KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect Then
                        ' With rules in force, only the person's AcqForPln tasks are walked, and a
                        ' task counts only while it is still in the column's PrsPln list. Filtered
                        ' tasks get the filter colours with background and foreground swapped.
                        For NoPrs As Int32 = 0 To .Nbr_AcqPln - 1
                            IdTask = Klsvac.Index_LstVak(.AcqForPln(NoPrs).NomAcq)
                            ' Forcer les VAC filtrées en premiers suivis par les pers. situés hors groupe... 
                            If KlsAll.PrsPln(ColCellEC).Contains(IdTask) Then
                                ' Si Filtrée.
                                If KlsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IdTask) Then
                                    BttnApt(No_BttnApt).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(No_BttnApt).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                                Else
                                    ' Ni Externe ni Forced ni NVS.
                                    Colorer_NormApt(No_BttnApt)
                                End If
                                No_BttnApt += 1
                            End If
                        Next NoPrs
                    Else
                        ' C'est les VAC filtrées en premiers car No_BttnApt mélange les VAC Pres/Absent.
                        For No_Vac As Int32 = 0 To Klsvac.RangDerAct
                            IdTask = Klsvac.Index_LstVak(.VakApt(No_Vac).NomApt)
                            If KlsAll.PrsPln(ColCellEC).Contains(IdTask) Then
                                ' Si Filtrée.
                                If KlsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IdTask) Then
                                    BttnApt(No_BttnApt).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(No_BttnApt).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                                Else
                                    ' Ni Externe ni Forced ni NVS.
                                    Colorer_NormApt(No_BttnApt)
                                End If
                                No_BttnApt += 1
                            End If
                        Next No_Vac
                    End If
                End With

            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills the task buttons for the current slot and records how many are in use. Button 0 shows
    ''' "...", and buttons from 1 upward get names from one of three lists. A forced non-external
    ''' slot lists every VakApt task except its current one. Otherwise the list is the AcqForPln
    ''' tasks when CRespect holds, or all VakApt tasks when it does not, keeping only tasks still in
    ''' PrsPln(ColCellEC).
    ''' </summary>
    Public Sub Rafraichir_BttnsApt()
        SaisieActive = False

        Dim No_BttnApt As Integer = 1, IdTask As Integer
        BttnApt(0).Visible = True
        BttnApt(0).Text = "..."
        BttnApt(0).Visible = True
        BttnApt(0).Text = "..."
        ' Colorer BttnVac.
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            If .Forced And Not .Externe Then
                BttnApt(0).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                BttnApt(0).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
            Else
                Colorer_NormApt(0)
            End If
            If .Forced And Not .Externe Then
                ' Tjrs appliquer les règles de compatibilités en plus des dépendances...

                With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC))
                    For No_Vac As Integer = 0 To Klsvac.RangDerAct
                        If Not String.Equals(.VakApt(No_Vac).NomApt, Klsvac.LstVak(KlsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac) Then
                            BttnApt(No_BttnApt).Visible = True
                            BttnApt(No_BttnApt).Text = .VakApt(No_Vac).NomApt
                            BttnApt(No_BttnApt).BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                            BttnApt(No_BttnApt).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                            No_BttnApt += 1
                        End If
                    Next
                End With

            Else

                With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC))
                    If KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect Then
                        For NoPrs As Int32 = 0 To .Nbr_AcqPln - 1
                            IdTask = Klsvac.Index_LstVak(.AcqForPln(NoPrs).NomAcq)
                            ' Forcer les VAC filtrées en premiers suivis par les pers. situés hors groupe... 
                            If KlsAll.PrsPln(ColCellEC).Contains(IdTask) Then
                                BttnApt(No_BttnApt).Visible = True
                                BttnApt(No_BttnApt).Text = .AcqForPln(NoPrs).NomAcq
                                ' Si Filtrée.
                                If KlsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IdTask) Then
                                    BttnApt(No_BttnApt).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(No_BttnApt).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                                Else
                                    ' Ni Externe ni Forced ni NVS.
                                    Colorer_NormApt(No_BttnApt)
                                End If
                                No_BttnApt += 1
                            End If
                        Next NoPrs
                    Else
                        ' C'est les VAC filtrées en premiers car No_BttnApt mélange les VAC Pres/Absent.
                        For No_Vac As Int32 = 0 To Klsvac.RangDerAct
                            IdTask = Klsvac.Index_LstVak(.VakApt(No_Vac).NomApt)
                            If KlsAll.PrsPln(ColCellEC).Contains(IdTask) Then
                                BttnApt(No_BttnApt).Visible = True
                                BttnApt(No_BttnApt).Text = .VakApt(No_Vac).NomApt
                                ' Si Filtrée.
                                If KlsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IdTask) Then
                                    BttnApt(No_BttnApt).BackColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                                    BttnApt(No_BttnApt).ForeColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                                Else
                                    ' Ni Externe ni Forced ni NVS.
                                    Colorer_NormApt(No_BttnApt)
                                End If
                                No_BttnApt += 1
                            End If
                        Next No_Vac
                    End If
                End With

            End If
        End With
        ' No_BttnApt was advanced once per shown task, so it is one past the last used index. The
        ' buttons from there to 19 are hidden.
        MaxBttnApt = No_BttnApt
        For No As Integer = MaxBttnApt To 19
            BttnApt(No).Visible = False
        Next
        ' Bottom edge of the button column. With three tasks shown, MaxBttnApt is 4 (button 0
        ' included), and with 26-pixel buttons the edge lies 36 + 4 * 28 = 148 pixels below
        ' LblChoix's bottom.
        Hmrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 36 + MaxBttnApt * (BttnApt(0).Size.Height + 2)
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Rebuilds the slot's FiltraV from the filter boxes; No is the clicked row. Each row whose box
    ''' is visible and checked adds the bit RangAptDeTask of its task. A row repeating the previous
    ''' row's task is skipped, and a task of rank -1 adds nothing. Checked rows of ranks 0 and 3
    ''' give 1 + 8 = 9.
    ''' </summary>
    Private Sub CheckApt_Clicked(No As Integer)
        ' No = No_Change.
        Dim UnFak As Int32 = 0
        Dim PreIdTask As Integer = -1, IdTask As Integer
        If SaisieActive Then
            UnFak = 0
            With Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC))
                For NoAptReq As Integer = 0 To .NbrDeReq - 1
                    IdTask = Klsvac.Index_LstVak(.PrsReq(NoAptReq).NomReq)
                    If Not IdTask = PreIdTask Then
                        If CheckApt(NoAptReq).Visible And CheckApt(NoAptReq).Checked And Klsvac.RangAptDeTask(IdTask) > -1 Then
                            ' 2 ^ n is computed as a Double and converted on assignment to the
                            ' Int32 total.
                            UnFak += 2 ^ Klsvac.RangAptDeTask(IdTask)
                        End If
                    End If
                    PreIdTask = IdTask
                Next
                ' If the clicked row's task is the slot's current task, the slot is first sent
                ' through MAJ_CllEnCours with button 0. When that accepts, the slot takes the task
                ' named by button 0, and the block cell's NomVac is updated to match.
                If KlsAll.LLcPln(ColCellEC, LinCellEC).IdTask = Klsvac.Index_LstVak(.PrsReq(No).NomReq) Then
                    If MAJ_CllEnCours(0) Then
                        KlsAll.LLcPln(ColCellEC, LinCellEC).IdTask = Klsvac.Index_LstVak(BttnApt(0).Text)
                        With KlsAll.LLcPln(ColCellEC, LinCellEC).RefCll
                            KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(KlsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac
                        End With
                    End If
                End If
            End With
            ' The new mask is stored whether or not the task change above was accepted. The
            ' refresh runs only if SaveBloc returns True.
            KlsAll.LLcPln(ColCellEC, LinCellEC).FiltraV = UnFak
            If SaveBloc() Then RefreshAll_LLcEnCours()
        End If
    End Sub

    ''' <summary>
    ''' Colours requirement label No for a row whose task is not found in Rafraichir_LblQrs's copy
    ''' of PrsPln. Colorer_NormQrs_Nok below handles a row whose task is found. Both follow the
    ''' group's ModAVoW flag.
    ''' </summary>
    Public Sub Colorer_NormQrs_Ok(No As Integer)
        ' Forced/NVS.
        With Lblqrs(No)
            If Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).ModAVoW Then
                .BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            End If
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub
    Public Sub Colorer_NormQrs_Nok(No As Integer)
        ' Forced/NVS.
        With Lblqrs(No)
            If Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).ModAVoW Then
                .BackColor = QlsClr.ThèmEnCours.BCoulLblVowNk
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub
    ''' <summary>
    ''' Rows come from the group's requirement list PrsReq, and LstPrsPln is a private copy of this
    ''' column's PrsPln. Removing matches from the copy leaves KlsAll untouched.
    ''' </summary>
    Public Sub Rafraichir_LblQrs()
        ' Input is off during the refill; CheckApt_Clicked does nothing while SaisieActive is
        ' False.
        SaisieActive = False

        ' Il y avait le soucis avec IdGnt.
        Dim IdGnt As Integer, PreIdTask As Integer = -1, IdTask As Integer
        Dim LstPrsPln As List(Of Int32) = New List(Of Int32)
        LstPrsPln.Clear()
        For No As Int32 = 0 To KlsAll.PrsPln(ColCellEC).Count - 1
            LstPrsPln.Add(KlsAll.PrsPln(ColCellEC)(No))
        Next

        IdGnt = KlsAll.IdGnt_Col(ColCellEC)
        ' The filter caption shows only for a slot that is not forced, is available and is free.
        ' The same three flags govern the filter boxes below.
        LbLFiltraV.Visible = Not KlsAll.LLcPln(ColCellEC, LinCellEC).Forced And KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo And KlsAll.LLcPln(ColCellEC, LinCellEC).LLibre
        ' A group index past the end of lstGnt is clamped to the last group for display; the
        ' stored IdGnt_Col is not changed.
        If IdGnt >= Klsgnt.lstGnt.Count Then
            IdGnt = Klsgnt.lstGnt.Count - 1
        End If
        With Klsgnt.lstGnt(IdGnt)
            For NoAptReq As Integer = 0 To .NbrDeReq - 1
                Lblqrs(NoAptReq).Visible = True
                Lblqrs(NoAptReq).Text = .PrsReq(NoAptReq).NomReq
                IdTask = Klsvac.Index_LstVak(.PrsReq(NoAptReq).NomReq)
                ' Forcer les VAC filtrées en premiers suivis par les pers. situés hors groupe... 
                If LstPrsPln.Contains(IdTask) Then
                    ' Each row whose task is found in the copy is coloured Nok and removes one
                    ' occurrence, since List.Remove drops only the first match. A task listed
                    ' twice in PrsReq but once in PrsPln therefore gives a Nok first row and an Ok
                    ' second row.
                    Colorer_NormQrs_Nok(NoAptReq)
                    LstPrsPln.Remove(IdTask)
                Else
                    ' Forced/NVS.
                    Colorer_NormQrs_Ok(NoAptReq)
                End If
                ' A row's box may show only when the person holds the task in AcqForPln or the
                ' slot ignores the rules (CRespect False). A row repeating the previous task never
                ' shows a box, so each task owns one filter bit. A shown box is then set from the
                ' slot's Filtrée for that task.
                If (Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC)).AptEst_AcqForPln(IdTask) Or Not KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect) Then
                    If Not PreIdTask = IdTask Then
                        CheckApt(NoAptReq).Visible = Not KlsAll.LLcPln(ColCellEC, LinCellEC).Forced And KlsAll.LLcPln(ColCellEC, LinCellEC).LLibre And KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                    Else
                        CheckApt(NoAptReq).Visible = False
                    End If
                Else
                    CheckApt(NoAptReq).Visible = False
                End If
                If CheckApt(NoAptReq).Visible Then
                    CheckApt(NoAptReq).Checked = KlsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(IdTask)
                End If
                PreIdTask = IdTask
            Next
            For NoAptReq As Integer = .NbrDeReq To 19
                Lblqrs(NoAptReq).Visible = False
                CheckApt(NoAptReq).Visible = False
            Next
            ' Bottom edge of the label column. With 5 requirements and 20-pixel labels it lies 34
            ' + 5 * 24 = 154 pixels below BttnAPourv's bottom. Dimensionner recomputes the same
            ' value.
            Hmrg_Bord_Lbl = BttnAPourv.Location.Y + BttnAPourv.Size.Height + 34 + Klsgnt.lstGnt(IdGnt).NbrDeReq * (Lblqrs(0).Size.Height + 4)
        End With
        SaisieActive = True
    End Sub
    Public Sub Rafraichir_PanelRes()
        SaisieActive = False
        ' CheckPolyvac shows the inverse of CRespect: checked means the rules are not applied.
        CheckPolyvac.Checked = (Not KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect)
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Reads the slot's own Coll and LLin instead of ColCellEC and LinCellEC. The duration label
    ''' shows the HTCompta of the slot's task and the daily label shows the day counter, both
    ''' through MnsEnString.
    ''' </summary>
    Public Sub Rafraichir_HourPanels()
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            LblCptDurée.Text = MnsEnString(Klsvac.LstVak(KlsAll.LLcPln(.Coll, .LLin).IdTask).HTCompta)
            LblCptJournalier.Text = MnsEnString(KlsAll.CptJournalier_m(.Coll, .LLin))
        End With
    End Sub
    ''' <summary>
    ''' Updates only when the slot points at a block row (RefCll.IdLin &gt; -1); otherwise the
    ''' labels keep their previous text.
    ''' </summary>
    Public Sub Rafraichir_MaxMinJour()
        SaisieActive = False
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            If .RefCll.IdLin > -1 Then
                ValMinJour.Text = MnsEnString(KlsBlq.TabBlc(.RefCll.IdBlc).MinMnsJournalier(.RefCll.IdLin))
                ValMaxJour.Text = MnsEnString(KlsBlq.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin))
            End If
        End With
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Default colour of BttnVac by column. Inside PreColOtt to DerColOtt it takes the free colour,
    ''' or the partial-cycle colour when CyclePartiel is on and the column also lies in PreColRet to
    ''' DerColRet. Outside that range it takes the form colour.
    ''' </summary>
    Private Sub Colorer_BttnParDef(iCol As Integer, iLin As Integer)
        With BttnVac
            If iCol >= KlsAll.PreColOtt And iCol <= KlsAll.DerColOtt Then
                If KlsAll.CyclePartiel And iCol >= KlsAll.PreColRet And iCol <= KlsAll.DerColRet Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
    End Sub
    ''' <summary>
    ''' Colour-coded mode. An empty slot (Id_TouVa) takes the same range-based background as
    ''' Colorer_BttnParDef, with the foreground equal to it so the text is hidden. A slot with a
    ''' task takes ColorPoints at the task's rank, with black text.
    ''' </summary>
    Private Sub Colorer_BttnColoré(iCol As Integer, iLin As Integer)

        With BttnVac
            If KlsAll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                If iCol >= KlsAll.PreColOtt And iCol <= KlsAll.DerColOtt Then
                    If KlsAll.CyclePartiel And iCol >= KlsAll.PreColRet And iCol <= KlsAll.DerColRet Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                End If
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same as Colorer_BttnColoré for columns in the selection zone. An empty slot takes the
    ''' ZoneSel colour when KlsAll.ZoneSelect_Only is set, and the ZoneSol colour otherwise.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(iCol As Integer, iLin As Integer)

        With BttnVac
            If KlsAll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                If KlsAll.ZoneSelect_Only Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                End If
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Colours BttnVac by precedence: a filter mask wins, then unavailability, then lock, then
    ''' forced or external, then the selection zone, then the column colours. In colour-coded mode,
    ''' the zone and column cases go through the Colorer_Bttn helpers. An empty task then hides its
    ''' text.
    ''' </summary>
    Public Sub Colorer_BttnVac()

        Dim Coll_Cren As Integer = ColCellEC
        ' With My_Settings_CrenEnCom, the colour-coded helpers read the column given by
        ' KlsAll.RacineDuCren for the slot instead of the slot's own column. The state flags are
        ' still read from the slot itself.
        If My_Settings_CrenEnCom Then
            Coll_Cren = KlsAll.RacineDuCren(ColCellEC, LinCellEC)
        End If
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            If .FiltraV > 0 Then
                If .LLibre Then
                    BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                    BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                Else
                    BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                    BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                End If
            Else
                If Not .DDispo Then
                    BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                    BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                Else
                    If .LLibre Then
                        If .Forced Then
                            If .Externe Then
                                BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                                BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                            Else
                                BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                                BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                            End If
                        Else
                            If ColCellEC >= PremKoall And ColCellEC <= DernKoall Then
                                ' ZoneSelect.
                                If My.Settings.ColorBttn Then
                                    Colorer_BttnSelectColoré(Coll_Cren, LinCellEC)
                                Else
                                    If KlsAll.ZoneSelect_Only Then
                                        BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                                        BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                                    Else
                                        BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                                        BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSol
                                    End If
                                End If
                            Else
                                If My.Settings.ColorBttn Then
                                    Colorer_BttnColoré(Coll_Cren, LinCellEC)
                                Else
                                    Colorer_BttnParDef(Coll_Cren, LinCellEC)
                                End If
                            End If
                        End If
                    Else
                        BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                        BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                    End If
                End If
            End If
            ' Whichever branch set the colours, an empty slot ends with text the colour of its
            ' background.
            If .IdTask = Klsvac.Id_TouVa Then
                BttnVac.ForeColor = BttnVac.BackColor
            End If
            ' Border priority: CRespect False first, then the DéfautAttrib, DéfautCompt and
            ' DéfautReg flags, then a filter mask. With none of them, the border takes the
            ' background colour and disappears.
            If Not .CRespect Then
                BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            Else
                If .DéfautAttrib Then
                    BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
                Else
                    If .DéfautCompt Then
                        BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
                    Else
                        If .DéfautReg Then
                            BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
                        Else
                            If .FiltraV > 0 Then
                                BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                            Else
                                BttnVac.FlatAppearance.BorderColor = BttnVac.BackColor
                            End If
                        End If
                    End If
                End If
            End If
        End With

    End Sub
    ''' <summary>
    ''' Sets control visibility for the mode and slot state, then fixes the form size. The minimum
    ''' and maximum sizes are set to the same value, so the form cannot be resized by dragging.
    ''' </summary>
    Public Sub Dimensionner()

        Dim Hau_Form, IdGnt As Integer

        ' Changer la taille Max du BttnApt puis adapter la taille BttnAPourv.
        PanelJour.Visible = My.Settings.CellAFull
        PanelCren.Visible = My.Settings.CellAFull
        PanelPrest.Visible = My.Settings.CellAFull
        PanelResp.Visible = My.Settings.CellAFull

        Rafraichir_Titre()
        Rafraichir_LblDgt()
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            CheckForced.Visible = .DDispo And Not .Externe And My.Settings.CellAFull
            CheckExterne.Visible = (.DDispo And .LLibre And Not .Forced) Or (.Externe And My.Settings.CellAFull)
            CheckDDispo.Visible = Not .Forced And My.Settings.CellAFull
            CheckBloqued.Visible = Not .Forced And .DDispo And My.Settings.CellAFull
            If My.Settings.CellAFull Then
                ' And binds tighter than Or, so this reads Not DDispo Or (Forced And Externe).
                ' Those slots show ComboVac; all others show BttnVac.
                If Not .DDispo Or .Forced And .Externe Then
                    BttnVac.Visible = False
                    ComboVac.Visible = True
                Else
                    BttnVac.Visible = True
                    ComboVac.Visible = False
                End If
            Else
                BttnVac.Visible = False
                ComboVac.Visible = False
            End If
        End With

        ' Both column bottoms are recomputed here because the group, and so the number of
        ' requirements, may have changed since the last fill. MaxBttnApt still comes from the last
        ' Rafraichir_BttnsApt.
        IdGnt = (KlsAll.IdGnt_Col(ColCellEC))
        If IdGnt >= Klsgnt.lstGnt.Count Then IdGnt = Klsgnt.lstGnt.Count - 1
        Hmrg_Bord_Lbl = BttnAPourv.Location.Y + BttnAPourv.Size.Height + 34 + Klsgnt.lstGnt(IdGnt).NbrDeReq * (Lblqrs(0).Size.Height + 4)
        Hmrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 36 + MaxBttnApt * (BttnApt(0).Size.Height + 2)

        ' Both extension buttons share one spot, and only one is visible: BttnExtensV when
        ' ExtensVOk is True, BttnExtensH otherwise.
        BttnExtensV.Location = New Point(BttnExtensH.Location.X, BttnExtensH.Location.Y)

        If My.Settings.CellAFull Then
            ' Full mode height is the larger of PanelResp's bottom plus 28 and the taller column.
            ' With PanelResp ending at 250 the start value is 278, and a 300-pixel button column
            ' with a 260-pixel label column raises it to 300.
            Hau_Form = PanelResp.Location.Y + PanelResp.Size.Height + 28
            If Hmrg_Bord_Bttn > Hmrg_Bord_Lbl Then
                If Hmrg_Bord_Bttn > Hau_Form Then
                    Hau_Form = Hmrg_Bord_Bttn
                End If
            Else
                If Hmrg_Bord_Lbl > Hau_Form Then
                    Hau_Form = Hmrg_Bord_Lbl
                End If
            End If
        Else
            CheckBloqued.Visible = False
            CheckDDispo.Visible = False
            CheckForced.Visible = False
            CheckExterne.Visible = False
            BttnVac.Visible = False
            ComboVac.Visible = False

            ' In light mode, an extended form is as tall as the taller column; a collapsed one
            ' ends 28 pixels below the extension button.
            If ExtensVOk Then
                BttnExtensV.ImageIndex = 1
                If Hmrg_Bord_Bttn > Hmrg_Bord_Lbl Then
                    Hau_Form = Hmrg_Bord_Bttn
                Else
                    Hau_Form = Hmrg_Bord_Lbl
                End If
            Else
                BttnExtensV.ImageIndex = 0
                Hau_Form = BttnExtensV.Location.Y + BttnExtensV.Size.Height + 28
            End If
        End If
        BttnExtensH.Visible = Not ExtensVOk
        BttnExtensV.Visible = ExtensVOk
        BttnAPourv.Visible = ExtensVOk Or My.Settings.CellAFull

        ' The width adds 10 to LLa_Width, which already carries its own 10-pixel margin; the
        ' height adds 16.
        Me.Size = New Point(LLa_Width + 10, Hau_Form + 16)
        Me.MaximumSize = New Point(LLa_Width + 10, Hau_Form + 16)
        Me.MinimumSize = New Point(LLa_Width + 10, Hau_Form + 16)

    End Sub
    ''' <summary>
    ''' Shows first and last name, trimming until the label is narrower than the limit: PanelCren's
    ''' width in full mode, or the space left of BttnExtensH in light mode. Each pass keeps one
    ''' character less of the name and appends " ..." again. A 20-character name becomes 19
    ''' characters plus " ...", then 18, and so on. MaxL &gt; 0 stops the loop at an empty name.
    ''' </summary>
    Private Sub Rafraichir_LblDgt()

        With Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC))
            LblDgt.Text = .PrenomDgt & ComboSpace & .NomDgt
            Dim MaxL As Integer = LblDgt.Text.Length
            While LblDgt.Size.Width >= If(My.Settings.CellAFull, PanelCren.Size.Width, BttnExtensH.Location.X - 4) And MaxL > 0
                MaxL -= 1
                LblDgt.Text = LblDgt.Text.Substring(0, MaxL) & " ..."
            End While
        End With
    End Sub
    ''' <summary>
    ''' Full mode uses the caption and a long date, and light mode a short one; both date patterns
    ''' follow the current culture. The hour of Hrs_Pln(ColCellEC) is read as a group index. When it
    ''' is a valid lstGnt index, its group name is appended; when the column's IdGnt_Col is also
    ''' valid and different, an arrow and that group's name follow.
    ''' </summary>
    Private Sub Rafraichir_Titre()
        With KlsAll

            If My.Settings.CellAFull Then
                Me.Text = LBase.FormLLa_MainTit_Txt & " :  " & .Hrs_Pln(ColCellEC).ToString("dddd dd MMMM yyyy")
            Else
                Me.Text = ComboSpace & .Hrs_Pln(ColCellEC).ToString("ddd dd MMM yyyy")
            End If
            If .Hrs_Pln(ColCellEC).Hour > -1 And .Hrs_Pln(ColCellEC).Hour < Klsgnt.lstGnt.Count Then
                Me.Text = Me.Text & " - [ " & Klsgnt.lstGnt(.Hrs_Pln(ColCellEC).Hour).NomGnt & " ]"
                If .IdGnt_Col(ColCellEC) > -1 And .IdGnt_Col(ColCellEC) < Klsgnt.lstGnt.Count Then
                    If Not .Hrs_Pln(ColCellEC).Hour = .IdGnt_Col(ColCellEC) Then
                        Me.Text = Me.Text & " ➢ " & Klsgnt.lstGnt(.IdGnt_Col(ColCellEC)).NomGnt
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Full refresh of the form from the slot, done only when LiDAllMax &gt; 0. Dimensionner comes
    ''' last because it sizes the form from the visibility and counts set before it.
    ''' </summary>
    Public Sub Rafraichir()
        If LiDAllMax > 0 Then
            SaisieActive = False
            With KlsAll.LLcPln(ColCellEC, LinCellEC)
                Rafraichir_MaxMinJour()
                Rafraichir_HourPanels()
                Rafraichir_LblQrs()
                Rafraichir_BttnsApt()
                ' The sub-refreshes above set SaisieActive back to True on exit, so it is cleared
                ' again before the boxes are set. Input comes back on through
                ' Rafraichir_GntEnCours near the end.
                SaisieActive = False
                CheckBloqued.Checked = (Not .LLibre)
                CheckForced.Checked = .Forced
                CheckExterne.Checked = .Externe
                CheckDDispo.Checked = .DDispo
                CheckPolyvac.Checked = Not .CRespect
                CheckForced.Visible = .DDispo And Not .Externe
                CheckExterne.Visible = (.DDispo And .LLibre And Not .Forced) Or .Externe
                CheckDDispo.Visible = Not .Forced
                CheckBloqued.Visible = Not .Forced And .DDispo
                CheckPolyvac.Enabled = (.DDispo And .LLibre And Not .Forced) And Not KlsAll.TachEnCours
                CheckBloqued.Enabled = KlsAll.DgtLib(LinCellEC) And Not KlsAll.TachEnCours
                CheckExterne.Enabled = KlsAll.DgtLib(LinCellEC) And Not KlsAll.TachEnCours
                CheckDDispo.Enabled = KlsAll.DgtLib(LinCellEC) And Not KlsAll.TachEnCours
                CheckForced.Enabled = KlsAll.DgtLib(LinCellEC) And Not KlsAll.TachEnCours
                ' ComboVac takes CheckExterne's spot when the slot is unavailable, or
                ' CheckDDispo's spot when it is forced and external, using BttnVac's height. When
                ' both hold, the second placement wins.
                If Not .DDispo Then
                    ComboVac.Location = New Point(CheckExterne.Location.X, CheckExterne.Location.Y)
                    ComboVac.Size = New Point(PanelPrest.Size.Width, BttnVac.Size.Height)
                End If
                If .Forced And .Externe Then
                    ComboVac.Location = New Point(CheckDDispo.Location.X, CheckDDispo.Location.Y)
                    ComboVac.Size = New Point(PanelCren.Size.Width, BttnVac.Size.Height)
                End If
                If Not .DDispo Or (.Forced And .Externe) Then
                    ComboVac.Text = TextInfoVac(.IdTask)
                    BttnVac.Visible = False
                    ComboVac.Visible = True
                Else
                    BttnVac.Text = Klsvac.LstVak(.IdTask).NomVac
                    BttnVac.Visible = True
                    ComboVac.Visible = False
                    Colorer_BttnVac()
                End If
                If CheckDDispo.Visible Then Rafraichir_CheckDDispo()
                If CheckForced.Visible Then Rafraichir_CheckForced()
                If CheckExterne.Visible Then Colorer_CheckExterne()
                If CheckBloqued.Visible Then Rafraichir_CheckLLibre()
                If PanelJour.Visible Then Colorer_PanelJour()
                Colorer_PanelPrest()
                If PanelResp.Visible Then Colorer_PanelResp()
                If BullAide IsNot Nothing Then BullAide_Sub()
                Rafraichir_GntEnCours()
                Dimensionner()
                ' Sinon la cellule disparaît après avoir utlisé BttnApt...
                LblDgt.Focus()
            End With
        End If
    End Sub
    ' BttnsApt et ComboGnt.
    Private Sub SaveBloc_RanGnt(Index_G As Int32)
        ' Writes the new group index into the block cells of rows 0 to 20 of the current column,
        ' skipping rows whose reference has a negative block, column or line. Only the current
        ' slot's block is saved. Nothing is written while KlsAll.SolutEnCours or KlsAll.Plantempo
        ' is set.
        If Not KlsAll.SolutEnCours And Not KlsAll.Plantempo Then
            For NoPrs As Int32 = 0 To 20
                With KlsAll.LLcPln(ColCellEC, NoPrs).RefCll
                    If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = Index_G
                    End If
                End With
            Next NoPrs
            If Not KlsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc < 0 Then KlsBlq.Enreg_Bloc(KlsAll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
        End If
    End Sub
    Private Sub ComboGnt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGnt.SelectedIndexChanged
        ' Déclencheur.
        If SaisieActive Then
            ' Only a text that is one of the items is accepted. The name is mapped back to a
            ' lstGnt index, KlsAll.ACTU_PrsPln runs for the column, the block is saved, and the
            ' whole column is refreshed.
            If ComboGnt.Items.Contains(ComboGnt.Text) Then
                Dim Index_G As Int32 = Klsgnt.Index_LstGnt(ComboGnt.Text)
                KlsAll.IdGnt_Col(ColCellEC) = Index_G
                KlsAll.ACTU_PrsPln(ColCellEC)
                SaveBloc_RanGnt(Index_G)
                RefreshAll_ColEnCours()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Decides whether the slot may take the task on button No, and updates PrsPln for the column
    ''' to match. Moving to the empty task, or any change on an unavailable slot, returns True at
    ''' once. In that case an available unforced slot gives its task back to PrsPln, and a forced
    ''' slot is unforced, after RestitAptAPrs when it was not external. Choosing the same task
    ''' returns False.
    ''' </summary>
    Private Function MAJ_CllEnCours(No As Integer) As Boolean
        ' Retourne True ou pas le changement de tache.
        Dim Rg_NewTask As Int32, Rg_OldTask As Int32, MustChange As Boolean = False
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            Rg_NewTask = Klsvac.Index_LstVak(BttnApt(No).Text)
            Rg_OldTask = .IdTask
            If Rg_NewTask = Klsvac.Id_TouVa Or Not .DDispo Then
                If .DDispo And Not .Forced Then
                    ' Custom rec.
                    KlsAll.PrsPln(ColCellEC).Add(.IdTask)
                End If
                If .Forced Then
                    If Not .Externe Then
                        KlsAll.RestitAptAPrs(ColCellEC, LinCellEC)
                    End If
                    .Forced = False
                    .Externe = False
                End If
                Return True
            Else
                ' A different task must pass EstOffBan and ComptColOk_m, or the user must confirm.
                ' When accepted, the new task leaves PrsPln and any non-empty old task goes back
                ' in.
                If Not Rg_NewTask = Rg_OldTask Then
                    If Not KlsAll.EstOffBan(.Coll, .LLin, Rg_NewTask) Then
                        If KlsAll.ComptColOk_m(.Coll, .LLin, Rg_NewTask) Then
                            MustChange = True
                        End If
                    Else
                        ' The rule message shows only when EstOffBan rejects the task; a
                        ' ComptColOk_m refusal goes straight to the confirmation question.
                        MonDial_Ok("", "[ " & BttnApt(No).Text.Trim(" "c) & " ] " & LBase.Ne_respecte_pas_les_règles_Txt, "", Ico_Finger)
                    End If
                    If Not MustChange Then
                        If MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question) Then
                            MustChange = True
                        End If
                    End If
                    If MustChange Then
                        ' Custom rec.
                        If Rg_NewTask = Klsvac.Id_TouVa Then
                            KlsAll.PrsPln(.Coll).Add(Rg_OldTask)
                        Else
                            KlsAll.PrsPln(.Coll).Remove(Rg_NewTask)
                            If Not Rg_OldTask = Klsvac.Id_TouVa Then
                                KlsAll.PrsPln(.Coll).Add(Rg_OldTask)
                            End If
                        End If
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        End With
    End Function
    ''' <summary>
    ''' Returns the filter state of the first requirement row whose label text equals button No's
    ''' text, or False when no row matches. BttnApt_Clicked places a task only when this is False.
    ''' </summary>
    Private Function AptEstBloq(No As Integer) As Boolean
        ' No : Index Bttn Apt.
        Dim IdGnt As Integer = KlsAll.IdGnt_Col(ColCellEC)
        With Klsgnt.lstGnt(IdGnt)
            For NoPos As Integer = 0 To .NbrDeReq - 1
                If Lblqrs(NoPos).Text = BttnApt(No).Text Then
                    Return CheckApt(NoPos).Checked
                End If
            Next
        End With
        Return False
    End Function
    ''' <summary>
    ''' Refreshes this form, then MorfAll's current slot and shared modules, then MorfPar's running
    ''' summary when that form is open.
    ''' </summary>
    Private Sub RefreshAll_LLcEnCours()

        Rafraichir()
        MorfAll.Rafraichir_LLcEnCours()
        MorfAll.RefreshAll_ModulEnComm()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Same chain, but MorfAll refreshes the whole column; used after a group change.
    ''' </summary>
    Private Sub RefreshAll_ColEnCours()

        Rafraichir()
        MorfAll.RefreshAll_ColEnCours()
        MorfAll.RefreshAll_ModulEnComm()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Places the task named on button No in the slot. Nothing happens when input is off, the slot
    ''' is linked from outside (NoDependFromExt False), or the column is in the running solution. It
    ''' is also refused when the task needs more slots than remain before the next EcarKren
    ''' boundary, or when CrenPasPoss rejects it. A filtered task, or column 0, leaves TsspList_Ok
    ''' False.
    ''' </summary>
    Private Sub BttnApt_Clicked(No As Integer)
        Dim TsspList_Ok As Boolean = False, Chgmnt_Forced As Boolean
        ' // No : Index Bttn Apt.
        Dim Rang_Task_Add As Integer = Klsvac.Index_LstVak(BttnApt(No).Text)
        If SaisieActive And Rang_Task_Add > -1 Then
            If KlsAll.NoDependFromExt(ColCellEC, LinCellEC) Then
                With KlsAll.LLcPln(ColCellEC, LinCellEC)
                    If KlsAll.InTheSolEnCours(ColCellEC) Then
                        MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                    Else
                        Dim CrenNeed As Integer = Klsvac.LstVak(Rang_Task_Add).NCren
                        ' The slots left before the boundary are EcarKren - (ColCellEC Mod
                        ' EcarKren). With EcarKren 4 and column 6 that is 4 - 2 = 2, so a task
                        ' needing 3 slots is refused.
                        If CrenNeed > EcarKren - (ColCellEC Mod EcarKren) Then
                            With KlsAll.Hrs_Pln(ColCellEC)
                                MonDial_Ok(Opération_Cancelled_Txt, "[ " & BttnApt(No).Text & " ] " & Avec_Txt & CrenNeed.ToString & Ne_peut_pas_être_Placée_Txt &
                                           .ToString("dddd dd MMMM") & Lbl_à_Txt & Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).NomGnt & ".", "", Ico_Finger)
                            End With
                        Else
                            ' //// Checker travail obligatoire et SIC INS...
                            If Not KlsAll.CrenPasPoss(ColCellEC, LinCellEC, Rang_Task_Add) Then
                                ' The external state is read before the change. After saving, it
                                ' decides whether the deficit view on MorfDgt and the group limits
                                ' on MorfPar must be refreshed as well.
                                Chgmnt_Forced = .Externe
                                ' Vérifier si la VAC ciblée est Filtrée/ no caso it'll be added.
                                If Not AptEstBloq(No) Then
                                    If .Coll > 0 Then
                                        TsspList_Ok = MAJ_CllEnCours(No)
                                    End If
                                End If
                                If TsspList_Ok Then
                                    ' IdTask is set only after MAJ_CllEnCours has adjusted PrsPln;
                                    ' ACTU_PrsPln then runs for the column before the save.
                                    .IdTask = Rang_Task_Add
                                    KlsAll.ACTU_PrsPln(ColCellEC)
                                    If SaveBloc() Then
                                        RefreshAll_LLcEnCours()
                                        If Chgmnt_Forced Then
                                            If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_DeficEtSurplus(True)
                                            If MorfPar IsNot Nothing Then
                                                If MorfPar.ParEnCours = 25 Then
                                                    MorfPar.Rafraichir_GroupMaxMin(MorfPar.LastIdComboBlq)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
            Else
                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
            End If
        Else
            ' A text not found in LstVak shows this error even while input is off; a click on a
            ' known task during a refresh is ignored silently.
            If Rang_Task_Add = -1 Then MessageBox.Show("[ " & BttnApt(No).Text & " ] n'est pas reconnue.", "Erreur critique dans Morf_LLa.BttnApt_Clicked()", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
    End Sub
    ''' <summary>
    ''' One handler for all twenty buttons. The clicked button is found as the focused one, and
    ''' index 0 is used when none has focus. AddHandler accepts the parameterless signature through
    ''' relaxed delegate conversion.
    ''' </summary>
    Private Sub Bttnapt_Click()
        ' On retrouve à travers le forms ce qui a été cliqué.
        Dim No As Integer = 0
        For A As Integer = 0 To 19
            If BttnApt(A).Focused Then
                Dim activa As Boolean = True
                No = A
                Exit For
            End If
        Next
        BttnApt_Clicked(No)
    End Sub
    ''' <summary>
    ''' Same focus search for the filter boxes.
    ''' </summary>
    Private Sub CheckApt_Click()
        ' On retrouve à travers le forms ce qui a été cliqué.
        Dim No As Integer = 0
        For A As Integer = 0 To 19
            If CheckApt(A).Focused Then
                Dim activa As Boolean = True
                No = A
                Exit For
            End If
        Next
        CheckApt_Clicked(No)
    End Sub
    ''' <summary>
    ''' Lock box: checked means the slot is not free. Inside the running solution, the box is reset
    ''' from the slot with input off and a message is shown. Otherwise LLibre takes the inverse of
    ''' the box and CoBloq copies LLibre. The rules are switched back on, and the slot is saved and
    ''' refreshed.
    ''' </summary>
    Private Sub CheckCLLibérée_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBloqued.CheckedChanged
        ' Verrouiller cette case afin de forcer l'utilisation de la VAC " - - " à la place.
        ' Si LLibre Else NoTask.
        If SaisieActive Then
            If KlsAll.InTheSolEnCours(ColCellEC) Then
                SaisieActive = False
                CheckBloqued.Checked = Not KlsAll.LLcPln(ColCellEC, LinCellEC).LLibre
                SaisieActive = True
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
            Else
                With KlsAll.LLcPln(ColCellEC, LinCellEC)
                    .LLibre = Not CheckBloqued.Checked
                    If .LLibre Then
                        CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v1_Txt
                    Else
                        CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v2_Txt
                    End If
                    .CoBloq = .LLibre
                    .CRespect = True
                    If SaveBloc() Then RefreshAll_LLcEnCours()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Availability box. Becoming available clears the task to Id_TouVa; becoming unavailable hands
    ''' a non-empty task back through RestitAptAPrs but keeps IdTask. Either way the slot ends free,
    ''' not forced, not external, unfiltered and with rules on. In the running solution, the box is
    ''' reset to the stored value.
    ''' </summary>
    Private Sub CheckDDispo_CheckedChanged(sender As Object, e As EventArgs) Handles CheckDDispo.CheckedChanged
        If SaisieActive Then
            If KlsAll.NoDependFromExt(ColCellEC, LinCellEC) Then
                If KlsAll.InTheSolEnCours(ColCellEC) Then
                    SaisieActive = False
                    CheckDDispo.Checked = KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                    SaisieActive = True
                    MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Else
                    With KlsAll.LLcPln(ColCellEC, LinCellEC)
                        .DDispo = CheckDDispo.Checked
                        If .DDispo Then
                            .IdTask = Klsvac.Id_TouVa
                        Else
                            If Not .IdTask = Klsvac.Id_TouVa Then
                                KlsAll.RestitAptAPrs(.Coll, .LLin)
                            End If
                        End If
                        .LLibre = True
                        .Externe = False
                        .Forced = False
                        .FiltraV = 0
                        .CRespect = True
                        If SaveBloc() Then RefreshAll_LLcEnCours()
                    End With
                End If
            Else
                ' On a linked slot the box is put back to the slot's availability with input off.
                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                SaisieActive = False
                CheckDDispo.Checked = KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                SaisieActive = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the shared MorfLLa reference when the form closes.
    ''' </summary>
    Private Sub Form_LLa_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        MorfLLa = Nothing
    End Sub
    ''' <summary>
    ''' Copies the slot's task name and flags into its block cell, saves the block and returns True
    ''' so the caller refreshes. With KlsAll.Plantempo set, nothing is written but True is still
    ''' returned. A negative block, column or line skips everything, and the function ends without a
    ''' Return, giving False. An exception also gives False.
    ''' </summary>
    Private Function SaveBloc() As Boolean
        Dim Erreur = False

        With KlsAll.LLcPln(ColCellEC, LinCellEC).RefCll
            If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                Try
                    If Not KlsAll.Plantempo Then
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = Klsvac.LstVak(KlsAll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = KlsAll.LLcPln(ColCellEC, LinCellEC).Forced
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = KlsAll.LLcPln(ColCellEC, LinCellEC).LLibre
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = KlsAll.LLcPln(ColCellEC, LinCellEC).FiltraV
                        KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = KlsAll.LLcPln(ColCellEC, LinCellEC).Externe
                        KlsBlq.Enreg_Bloc(.IdBlc)
                    End If
                    Return True
                Catch ex As Exception
                    Erreur = True
                    ' cette erreur se produit si la fenêtre LLa disparaît.
                    Return False
                End Try

            End If
        End With

    End Function
    ''' <summary>
    ''' Forced box. Unchecking hands a non-empty task back and clears it to Id_TouVa; checking keeps
    ''' the current task. Both paths leave the slot free, available, not external, unfiltered and
    ''' with rules on, then save and refresh.
    ''' </summary>
    Private Sub CheckForced_CheckedChanged(sender As Object, e As EventArgs) Handles CheckForced.CheckedChanged
        ' Dangerous 39731.
        If SaisieActive Then
            ' Une CheckBox ne sera jamais grisée même s'il trigger avec SaisieActive. Alors on recontrole.
            If KlsAll.InTheSolEnCours(ColCellEC) Then
                SaisieActive = False
                CheckForced.Checked = KlsAll.LLcPln(ColCellEC, LinCellEC).Forced
                SaisieActive = True
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
            Else
                With KlsAll.LLcPln(ColCellEC, LinCellEC)
                    .Forced = CheckForced.Checked
                    If Not .Forced Then
                        ' Uniquement checker KlsAll.LLcPln(ColCellEC, LinCellEC).Forced est faux... et NoTask != NoTask
                        If Not .IdTask = Klsvac.Id_TouVa Then
                            KlsAll.RestitAptAPrs(.Coll, .LLin)
                        End If
                        .IdTask = Klsvac.Id_TouVa
                    End If
                    .LLibre = True
                    .Externe = False
                    .DDispo = True
                    .FiltraV = 0
                    .CRespect = True
                    If SaveBloc() Then RefreshAll_LLcEnCours()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Picks a task for an unavailable slot or a forced external one. SelectedIndex is used as the
    ''' LstVak index, which holds because Rafraichir_ComboVac adds one entry per LstVak entry, in
    ''' order. The slot-count check and CrenPasPoss come first.
    ''' </summary>
    Private Sub ComboVac_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboVac.SelectedIndexChanged
        ' Ici on gère uniquement une non disponibilité. On appuie toujours sur BttnVac pour revenir en mode dispo.
        Dim Accept As Boolean = False
        If SaisieActive Then
            If KlsAll.NoDependFromExt(ColCellEC, LinCellEC) Then
                If ComboVac.Items.Contains(ComboVac.Text) Then
                    With KlsAll.LLcPln(ColCellEC, LinCellEC)
                        Dim NewTask As Int32 = ComboVac.SelectedIndex
                        Dim CrenNeed As Integer = Klsvac.LstVak(NewTask).NCren
                        If CrenNeed > EcarKren - (ColCellEC Mod EcarKren) Then
                            With KlsAll.Hrs_Pln(ColCellEC)
                                MonDial_Ok(Opération_Cancelled_Txt, "[ " & Klsvac.LstVak(NewTask).NomVac & " ] " & Avec_Txt & CrenNeed.ToString & Ne_peut_pas_être_Placée_Txt &
                                           .ToString("dddd dd MMMM") & Lbl_à_Txt & Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).NomGnt & ".", "", Ico_Finger)
                            End With
                        Else
                            If Not KlsAll.CrenPasPoss(ColCellEC, LinCellEC, NewTask) Then
                                ' An unavailable slot accepts the task directly. An available one
                                ' needs EstOffBan and ComptColOk_m to pass, or the user's
                                ' confirmation.
                                If .DDispo Then
                                    If Not KlsAll.EstOffBan(ColCellEC, LinCellEC, NewTask) Then
                                        If KlsAll.ComptColOk_m(ColCellEC, LinCellEC, NewTask) Then
                                            Accept = True
                                        End If
                                    Else
                                        MonDial_Ok("", "[ " & Klsvac.LstVak(NewTask).NomVac & " ] " & LBase.Ne_respecte_pas_les_règles_Txt, "", Ico_Finger)
                                    End If
                                Else
                                    ' Changer directement disponibilité.
                                    Accept = True
                                End If
                                If Not Accept Then
                                    ' Si Accept false...
                                    If MonDial_OuiNon("", LBase.VoulezVous_Maintenir_Txt, "", Ico_Question) Then
                                        Accept = True
                                    End If
                                End If
                            End If
                        End If
                        If Accept Then
                            ' Effacer NoTask uniquement si DDispo = False.
                            If Not .IdTask = Klsvac.Id_TouVa Then
                                ' The old task is handed back only when the slot is available and
                                ' not forced, or forced and not external.
                                If (.DDispo And Not .Forced) Or (.Forced And Not .Externe) Then
                                    KlsAll.RestitAptAPrs(.Coll, .LLin)
                                End If
                            End If
                            .IdTask = NewTask
                            ' Forced and Externe both copy DDispo. An available slot becomes
                            ' forced and external with the chosen task; an unavailable one stays
                            ' unforced and only records the task.
                            .Forced = .DDispo
                            .Externe = .DDispo
                            If SaveBloc() Then
                                RefreshAll_LLcEnCours()
                                If .Externe Then
                                    If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_DeficEtSurplus(True)
                                    If MorfPar IsNot Nothing Then
                                        If MorfPar.ParEnCours = 25 Then
                                            MorfPar.Rafraichir_GroupMaxMin(MorfPar.LastIdComboBlq)
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' Réafficher la tâche originale.
                            SaisieActive = False
                            ' A refused choice puts the old task's text back with input off, so
                            ' this handler is not raised a second time.
                            ComboVac.Text = TextInfoVac(.IdTask)
                            SaisieActive = True
                        End If
                    End With
                End If
            Else
                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                SaisieActive = False
                ComboVac.Text = TextInfoVac(KlsAll.LLcPln(ColCellEC, LinCellEC).IdTask)
                SaisieActive = True
            End If
        End If
    End Sub

    Public Sub Colorer_PanelJour()
        ' DayOfWeek counts Sunday as 0, so Sunday, Tuesday, Thursday and Saturday take the OTT
        ' colours and the other days take the plain label colours. The day labels and both panels
        ' then copy these colours, except the max caption and, when highlighted, the min caption.
        If KlsAll.Hrs_Pln(ColCellEC).DayOfWeek Mod 2 = 0 Then
            PanelJour.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
            PanelJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
        Else
            PanelJour.BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
            PanelJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
        End If
        ValMaxJour.BackColor = PanelJour.BackColor
        ValMaxJour.ForeColor = PanelJour.ForeColor
        ValMinJour.BackColor = PanelJour.BackColor
        ValMinJour.ForeColor = PanelJour.ForeColor
        LblTitrJournalier.BackColor = PanelJour.BackColor
        LblTitrJournalier.ForeColor = PanelJour.ForeColor
        LblCptJournalier.BackColor = PanelJour.BackColor
        LblCptJournalier.ForeColor = PanelJour.ForeColor
        LblMaxJour.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
        LblMaxJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
        ' With My_Settings_OptaMinARéal, the min caption shares the max caption's highlight;
        ' otherwise it takes the panel colours.
        If My_Settings_OptaMinARéal Then
            LblMinJour.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxEtMinHeb
            LblMinJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxEtMinHeb
        Else
            LblMinJour.BackColor = PanelJour.BackColor
            LblMinJour.ForeColor = PanelJour.ForeColor
        End If

        PanelCren.BackColor = PanelJour.BackColor
        PanelCren.ForeColor = PanelJour.ForeColor
        LblTitrDurée.BackColor = PanelCren.BackColor
        LblTitrDurée.ForeColor = PanelCren.ForeColor
        LblCptDurée.BackColor = PanelCren.BackColor
        LblCptDurée.ForeColor = PanelCren.ForeColor

    End Sub
    Public Sub Colorer_PanelResp()

        ' Applied rules take the free colours and ignored rules take the forced colours;
        ' CheckPolyvac copies the panel.
        If KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect Then
            PanelResp.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
            PanelResp.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
        Else
            PanelResp.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            PanelResp.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
        End If
        CheckPolyvac.BackColor = PanelResp.BackColor
        CheckPolyvac.ForeColor = PanelResp.ForeColor

    End Sub
    Private Sub Colorer_ComboVac()
        With ComboVac
            If Not KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
            End If
        End With

    End Sub
    Public Sub Rafraichir_CheckDDispo()
        ' Caption and colours follow DDispo. With the white background setting, an available slot
        ' uses a transparent box with black text over the background image. When unavailable,
        ' ComboVac is coloured too, since it replaces BttnVac in that state.
        If KlsAll.LLcPln(ColCellEC, LinCellEC).DDispo Then
            CheckDDispo.Text = LBase.FormLLa_CheckDDispo_v1_Txt
            If My.Settings.WhitBG Then
                CheckDDispo.BackColor = Color.Transparent
                CheckDDispo.ForeColor = Color.Black
            Else
                CheckDDispo.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                CheckDDispo.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
            End If
        Else
            CheckDDispo.Text = LBase.FormLLa_CheckDDispo_v2_Txt
            CheckDDispo.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
            CheckDDispo.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            ComboVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
            ComboVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
        End If

    End Sub
    Public Sub Rafraichir_CheckForced()

        ' Same scheme for the forced state: forced colours when forced, neutral or theme-free
        ' colours when not.
        If Not KlsAll.LLcPln(ColCellEC, LinCellEC).Forced Then
            CheckForced.Text = LBase.FormLLa_CheckForced_v1_Txt
            If My.Settings.WhitBG Then
                CheckForced.BackColor = Color.Transparent
                CheckForced.ForeColor = Color.Black
            Else
                CheckForced.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                CheckForced.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
            End If
        Else
            CheckForced.Text = LBase.FormLLa_CheckForced_v2_Txt
            CheckForced.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            CheckForced.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
        End If

    End Sub
    Public Sub Rafraichir_CheckLLibre()

        ' Visibility is set here from KlsAll.DgtLib for the row, replacing the value Rafraichir
        ' set just before. Caption and colours change only when the row allows it.
        CheckBloqued.Visible = KlsAll.DgtLib(LinCellEC)
        If KlsAll.DgtLib(LinCellEC) Then
            If KlsAll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v1_Txt
                If My.Settings.WhitBG Then
                    CheckBloqued.BackColor = Color.Transparent
                    CheckBloqued.ForeColor = Color.Black
                Else
                    CheckBloqued.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    CheckBloqued.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End If
            Else
                CheckBloqued.Text = LBase.FormLLa_CheckBloqued_v2_Txt
                CheckBloqued.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                CheckBloqued.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
            End If
        End If

    End Sub
    Public Sub Colorer_CheckExterne()

        ' External colours also go to ComboVac, which stands in for BttnVac when the slot is
        ' forced and external.
        If Not KlsAll.LLcPln(ColCellEC, LinCellEC).Externe Then
            If My.Settings.WhitBG Then
                CheckExterne.BackColor = Color.Transparent
                CheckExterne.ForeColor = Color.Black
            Else
                CheckExterne.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                CheckExterne.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
            End If
        Else
            CheckExterne.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
            CheckExterne.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne

            ComboVac.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
            ComboVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
        End If

    End Sub
    Public Sub Colorer_PanelPrest()

        ' Primary or secondary group colours for BttnAPourv, copied to the group panel and its
        ' caption.
        If KlsAll.EstGnt_Primaire(ColCellEC) Then
            BttnAPourv.BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
            BttnAPourv.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
        Else
            BttnAPourv.BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
            BttnAPourv.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
        End If
        PanelPrest.BackColor = BttnAPourv.BackColor
        PanelPrest.ForeColor = BttnAPourv.ForeColor
        LblPrest.BackColor = BttnAPourv.BackColor
        LblPrest.ForeColor = BttnAPourv.ForeColor

    End Sub
    Public Sub Colorer_Me()
        ' The white background setting stretches the chosen background image and forces black
        ' text; otherwise the theme colours are used. The caption labels stay transparent either
        ' way, so the image shows through.
        If My.Settings.WhitBG Then
            Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = ImageLayout.Stretch
            LblDgt.ForeColor = Color.Black
            LblChoix.ForeColor = Color.Black
            LbLFiltraV.ForeColor = Color.Black
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormAll
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            LblDgt.ForeColor = Me.ForeColor
            LblChoix.ForeColor = Me.ForeColor
            LbLFiltraV.ForeColor = Me.ForeColor
        End If
        LblDgt.BackColor = Color.Transparent
        LblChoix.BackColor = Color.Transparent
        LbLFiltraV.BackColor = Color.Transparent
        Colorer_PanelResp()

    End Sub
    ''' <summary>
    ''' Recolours the form, day panels, group panel and task buttons, then the visible state boxes
    ''' with input off. The status form is recoloured too when open, and Refresh repaints at the
    ''' end.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        ' Peut être déclenché directement par OpenThème ou par tous les MorfElt.
        Colorer_Me()
        Colorer_PanelJour()
        Colorer_PanelPrest()
        Rafraichir_BttnsApt()

        SaisieActive = False
        If CheckDDispo.Visible Then Rafraichir_CheckDDispo()
        If CheckForced.Visible Then Rafraichir_CheckForced()
        If CheckExterne.Visible Then Colorer_CheckExterne()
        If CheckBloqued.Visible Then Rafraichir_CheckLLibre()
        If MorfSta IsNot Nothing Then MorfSta.Colorer_Me()
        SaisieActive = True
        Refresh()
    End Sub
    ''' <summary>
    ''' Recolours the state boxes, the responsibility panel, BttnVac and the task buttons, whether
    ''' they are visible or not.
    ''' </summary>
    Public Sub ColorAll_CheckAndBttn()
        ' Appelé par Morf_Par après l'application du colorier on change de résolution.
        Colorer_CheckExterne()
        Rafraichir_CheckDDispo()
        Rafraichir_CheckForced()
        Rafraichir_CheckLLibre()
        Colorer_PanelResp()
        Colorer_BttnVac()
        Colorer_BttnsApt()
    End Sub
#End Region
#Region "Personnaliser Couleurs..."
    ''' <summary>
    ''' Stores MonThème as the current theme entry and saves it. Only what the edited key affects is
    ''' then recoloured, on this form and on the other open forms. The key is cleared at the end, so
    ''' the next palette choice needs a new click.
    ''' </summary>
    Private Sub MAJ_Thème()
        ' Pas de Rafraichir, car cela cause une erreur si on change les couleurs dans Morf_STA.

        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)

        ' Le Colorier de MorfAll change les couleurs de l'EtatForm, de se fait de ColMonthCol.
        Select Case ControlNameSelected

            ' The form colour also affects MorfAll's buttons and labels and the backgrounds of the
            ' other open forms.
            Case "MorfAll"
                Me.Colorer_Me()
                MorfAll.Colorer_Me()
                ' Prend en compte uniquement le colorier des BttnLLc et LblLLc.
                MorfAll.ColorAll_BttnLLc()
                MorfAll.ColorAll_LblLLc()
                If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Me()
                If MorfAtt IsNot Nothing Then MorfAtt.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()

            Case "PrsPrime", "PrsSecon"
                ' Optimier avec filtre par lig.
                Colorer_PanelPrest()
                MorfAll.ColorAll_BttnPrs(0, ColMaxAll)

            ' Slot-state keys recolour BttnVac, MorfAll's slot buttons and this form's boxes.
            ' ZoneSel, ZoneSol, Externe and Indispo have extra targets on other forms.
            Case "LLibre", "Polyvac", "Externe", "Forced", "Indispo", "Bloqued", "ZoneSel", "ZoneSol", "Filtred"
                Colorer_BttnVac()
                If MorfAll IsNot Nothing Then
                    MorfAll.ColorAll_BttnLLc()
                    If ControlNameSelected = "ZoneSol" Then
                        MorfAll.Colorer_BttnZoneSol_Only()
                    End If
                End If
                ColorAll_CheckAndBttn()
                If ControlNameSelected = "ZoneSel" Then
                    If MorfAnt IsNot Nothing Then MorfAnt.ColorAll_Bttn_EcarDeZon()
                    If MorfAll IsNot Nothing Then MorfAll.ColorAll_BttnPrs(PremKoall, DernKoall)
                End If
                If ControlNameSelected = "Externe" Then
                    If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_AffichExt()
                    If MorfDgt IsNot Nothing Then MorfDgt.Colorer_LblVAttribExt()
                End If
                If ControlNameSelected = "Indispo" Then
                    If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_AfficheCP()
                    If MorfDgt IsNot Nothing Then MorfDgt.Colorer_LblVAttribInd()
                End If


            Case "PanelJour", "PanelCren"
                Colorer_PanelJour()
                MorfAll.Colorer_AllLblOTT()
                ' On pourrait blinder de se fait.
                MorfAll.ColorAll_LblLLc()
                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_PanelJour()


        End Select

        ControlNameSelected = ""
        Refresh()

    End Sub
    ''' <summary>
    ''' Opens palette 1 and, if a colour was picked, writes it to the MonThème field for the current
    ''' key; CoulForB chooses background or foreground. Polyvac edits the forced background, which
    ''' Colorer_PanelResp uses for ignored rules, and has no foreground case. PanelCren maps to the
    ''' plain label colours and PanelJour to the OTT ones, matching the day parity in
    ''' Colorer_PanelJour.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then

            ' Changer la valeur de MonThème...
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.BCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "Polyvac"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.BCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.BCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.BCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.BCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.BCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Externe"
                    MonThème.BCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "MorfAll"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.BCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.BCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelCren"
                    MonThème.BCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.FCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.FCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.FCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.FCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.FCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.FCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Externe"
                    MonThème.FCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.FCoulFormAllBttnForced.Init(ChoiCoul)
                Case "MorfAll"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.FCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.FCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelCren"
                    MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Same mapping as PAL1_TSMI_Click, with the colour taken from palette 2.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then

            ' Changer la valeur de MonThème...
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.BCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "Polyvac"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.BCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.BCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.BCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.BCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.BCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Externe"
                    MonThème.BCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                Case "MorfAll"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.BCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.BCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelCren"
                    MonThème.BCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "LLibre"
                    MonThème.FCoulFormAllBttnLLibre.Init(ChoiCoul)
                Case "Bloqued"
                    MonThème.FCoulFormAllBttnBloqué.Init(ChoiCoul)
                Case "Filtred"
                    MonThème.FCoulFormAllBttnFiltré.Init(ChoiCoul)
                Case "Indispo"
                    MonThème.FCoulFormAllBttnIndispo.Init(ChoiCoul)
                Case "ZoneSel"
                    MonThème.FCoulFormAllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol"
                    MonThème.FCoulFormAllBttnZoneSol.Init(ChoiCoul)
                Case "Externe"
                    MonThème.FCoulFormAllBttnExterne.Init(ChoiCoul)
                Case "Forced"
                    MonThème.FCoulFormAllBttnForced.Init(ChoiCoul)
                Case "MorfAll"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "PrsPrime"
                    MonThème.FCoulFormAllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon"
                    MonThème.FCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelCren"
                    MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                Case "PanelJour"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
#End Region
#Region "Sous Menus..."
    ''' <summary>
    ''' Opens the task sheet for BttnVac's task. Index 0 and unknown names (-1) open nothing.
    ''' MorfVac is created on first use as a hidden MDI child, filled with Montrer_Fiche, positioned
    ''' by PosiMorf, and then given focus.
    ''' </summary>
    Private Sub BttnVac_Click(sender As Object, e As EventArgs) Handles BttnVac.Click
        Dim IdVac As Int32 = Klsvac.Index_LstVak(BttnVac.Text)
        RecalFormVac = False
        RecalFormDgt = False
        RecalFormGnt = False
        If IdVac > 0 Then
            If MorfVac Is Nothing Then
                MorfVac = New Morf_VAC()
                MorfVac.MdiParent = FormParent
                MorfVac.Visible = False
                RecalFormVac = True
            End If
            MorfVac.Montrer_Fiche(IdVac)
            RecalFormVac = True
            PosiMorf()
            MorfVac.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Opens the group sheet for the group named in ComboGnt, creating MorfGnt on first use in the
    ''' same way.
    ''' </summary>
    Private Sub BttnAPourv_Click(sender As Object, e As EventArgs) Handles BttnAPourv.Click
        Dim IdAsk As Int32 = Klsgnt.Index_LstGnt(ComboGnt.Text)
        RecalFormVac = False
        RecalFormDgt = False
        RecalFormGnt = False
        If IdAsk > -1 Then
            If MorfGnt Is Nothing Then
                MorfGnt = New Morf_GNT()
                MorfGnt.MdiParent = FormParent
                MorfGnt.Visible = False
                RecalFormGnt = True
            End If
            MorfGnt.Montrer_Fiche(IdAsk)
            RecalFormGnt = True
            PosiMorf()
            MorfGnt.Focus()
        End If
    End Sub
    Private Sub PanelCons_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "PanelCons"
    End Sub
    ''' <summary>
    ''' Clicking the group area selects the primary or secondary group colour key, according to the
    ''' column's group.
    ''' </summary>
    Private Sub BttnAPourv_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnAPourv.MouseDown
        If KlsAll.EstGnt_Primaire(ColCellEC) Then
            ControlNameSelected = "PrsPrime"
        Else
            ControlNameSelected = "PrsSecon"
        End If
    End Sub
    Private Sub PanelPrest_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelPrest.MouseDown
        If KlsAll.EstGnt_Primaire(ColCellEC) Then
            ControlNameSelected = "PrsPrime"
        Else
            ControlNameSelected = "PrsSecon"
        End If
    End Sub
    Private Sub LBlqrest_MouseDown(sender As Object, e As MouseEventArgs) Handles LblPrest.MouseDown
        If KlsAll.EstGnt_Primaire(ColCellEC) Then
            ControlNameSelected = "PrsPrime"
        Else
            ControlNameSelected = "PrsSecon"
        End If
    End Sub
    ''' <summary>
    ''' Day panel key by day parity, matching Colorer_PanelJour. Even DayOfWeek values edit the OTT
    ''' colours through PanelJour; odd ones edit the plain colours through PanelCren.
    ''' </summary>
    Private Sub ControlName_PanelJour()
        If KlsAll.Hrs_Pln(ColCellEC).DayOfWeek Mod 2 = 0 Then
            ControlNameSelected = "PanelJour"
        Else
            ControlNameSelected = "PanelCren"
        End If
    End Sub
    Private Sub PanelCren_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelCren.MouseDown
        ControlName_PanelJour()
    End Sub
    Private Sub LblMaxJour_MouseDown(sender As Object, e As MouseEventArgs) Handles LblMaxJour.MouseDown
        ControlName_PanelJour()
    End Sub
    Private Sub LblTitrJour_MouseDown(sender As Object, e As MouseEventArgs) Handles LblTitrDurée.MouseDown
        ControlName_PanelJour()
    End Sub
    Private Sub LblCptJour_MouseDown(sender As Object, e As MouseEventArgs) Handles LblCptDurée.MouseDown
        ControlName_PanelJour()
    End Sub
    Private Sub PanelJour_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelJour.MouseDown
        ControlName_PanelJour()
    End Sub
    ' BttnsApt et CheckPolyvac.
    Private Sub CheckLResp_CheckedChanged(sender As Object, e As EventArgs) Handles CheckPolyvac.CheckedChanged

        '  ================> [ Controls not supported by Undo/Redo : CheckPolyvac ] <================    

        Dim NewFiltra As Integer
        ' Rules box: checked means CRespect False. Switching the rules back on first hands back
        ' and clears a current task the person does not hold in AcqForPln. FiltraV is then
        ' rebuilt, keeping only filtered requirement tasks the person holds, each once. A mask of
        ' 1 + 4 in which only the rank-2 task is still held becomes 4. Switching the rules off
        ' changes only CRespect before the save.
        NewFiltra = 0
        If SaisieActive Then
            If KlsAll.InTheSolEnCours(ColCellEC) Then
                SaisieActive = False
                CheckPolyvac.Checked = Not KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect
                SaisieActive = True
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
            Else
                KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect = Not CheckPolyvac.Checked
                If KlsAll.LLcPln(ColCellEC, LinCellEC).CRespect Then

                    With KlsAll.LLcPln(ColCellEC, LinCellEC)
                        If Not .IdTask = Klsvac.Id_TouVa And Not Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC)).AptEst_AcqForPln(.IdTask) Then
                            KlsAll.RestitAptAPrs(.Coll, .LLin)
                            .IdTask = Klsvac.Id_TouVa
                        End If
                    End With

                    Dim Index_Vac As Integer, Pre_Vac As Integer = -1
                    With Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC))

                        For NoPrs As Integer = 0 To .NbrDeReq - 1
                            Index_Vac = Klsvac.Index_LstVak(.PrsReq(NoPrs).NomReq)
                            If KlsAll.LLcPln(ColCellEC, LinCellEC).Filtrée(Index_Vac) And Not Index_Vac = Pre_Vac Then
                                If Klsdgt.lstDgt(KlsAll.IdDgt_Lin(LinCellEC)).AptEst_AcqForPln(Index_Vac) Then
                                    NewFiltra += 2 ^ Klsvac.RangAptDeTask(Index_Vac)
                                End If
                            End If
                            Pre_Vac = Index_Vac
                        Next
                        KlsAll.LLcPln(ColCellEC, LinCellEC).FiltraV = NewFiltra
                    End With
                End If
                If SaveBloc() Then RefreshAll_LLcEnCours()
            End If
        End If
    End Sub
    ''' <summary>
    ''' External box: Externe and Forced both follow the box. Checking hands the current task back
    ''' through RestitAptAPrs but leaves IdTask set; unchecking clears the task. The slot ends
    ''' available, free, unfiltered and with rules on. After saving, the deficit and group limit
    ''' views are refreshed. On a linked slot the box is set back to checked with input off.
    ''' </summary>
    Private Sub CheckExterne_CheckedChanged(sender As Object, e As EventArgs) Handles CheckExterne.CheckedChanged
        If SaisieActive Then
            If KlsAll.NoDependFromExt(ColCellEC, LinCellEC) Then
                If KlsAll.InTheSolEnCours(ColCellEC) Then
                    SaisieActive = False
                    CheckExterne.Checked = KlsAll.LLcPln(ColCellEC, LinCellEC).Externe
                    SaisieActive = True
                    MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Else
                    With KlsAll.LLcPln(ColCellEC, LinCellEC)
                        .Externe = CheckExterne.Checked
                        .Forced = CheckExterne.Checked
                        If .Externe Then
                            If Not .IdTask = Klsvac.Id_TouVa Then
                                KlsAll.RestitAptAPrs(.Coll, .LLin)
                            End If
                        Else
                            .IdTask = Klsvac.Id_TouVa
                        End If
                        .DDispo = True
                        .LLibre = True
                        .FiltraV = 0
                        .CRespect = True
                        If SaveBloc() Then
                            RefreshAll_LLcEnCours()
                            If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_DeficEtSurplus(True)
                            If MorfPar IsNot Nothing Then
                                If MorfPar.ParEnCours = 25 Then
                                    MorfPar.Rafraichir_GroupMaxMin(MorfPar.LastIdComboBlq)
                                End If
                            End If
                        End If
                    End With
                End If
            Else
                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                SaisieActive = False
                CheckExterne.Checked = True
                SaisieActive = True
            End If
        End If
    End Sub
    Private Sub CheckDDispo_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckDDispo.MouseDown
        ControlNameSelected = "Indispo"
    End Sub
    Private Sub CheckExterne_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckExterne.MouseDown
        ControlNameSelected = "Externe"
    End Sub
    Private Sub CheckForced_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckForced.MouseDown
        ControlNameSelected = "Forced"
    End Sub
    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ' Toggles the light-mode extension and resizes only, with no layout rebuild, since the
        ' rows are already placed.
        ExtensVOk = Not ExtensVOk
        RedimLLaControls = False
        Dimensionner()
    End Sub
    ''' <summary>
    ''' Chooses the theme key for BttnVac, following Colorer_BttnVac's checks with one change of
    ''' order. Ignored rules come first and select Polyvac, the key of the forced colour that
    ''' Colorer_BttnVac uses for the border in that case.
    ''' </summary>
    Private Sub ControlName_BttnSelected()
        With KlsAll.LLcPln(ColCellEC, LinCellEC)
            If Not .CRespect Then
                ControlNameSelected = "Polyvac"
            Else
                If .FiltraV > 0 Then
                    If .LLibre Then
                        ControlNameSelected = "Filtred"
                    Else
                        ControlNameSelected = "Bloqued"
                    End If
                Else
                    If Not .DDispo Then
                        ControlNameSelected = "Indispo"
                    Else
                        If KlsAll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                            If .Coll >= PremKoall And .Coll <= DernKoall Then
                                If KlsAll.ZoneSelect_Only Then
                                    ControlNameSelected = "ZoneSel"
                                Else
                                    ControlNameSelected = "ZoneSol"
                                End If
                            Else
                                If .Coll >= KlsAll.PreColOtt And .Coll <= KlsAll.DerColOtt Then
                                    ControlNameSelected = "LLibre"
                                Else
                                    ControlNameSelected = "MorfAll"
                                End If
                            End If
                            ' Forced and external states replace the zone or column key just
                            ' chosen, as in Colorer_BttnVac, where they are tested before the
                            ' zone.
                            If .Forced Then
                                If .Externe Then
                                    ControlNameSelected = "Externe"
                                Else
                                    ControlNameSelected = "Forced"
                                End If
                            End If
                        Else
                            ControlNameSelected = "Bloqued"
                        End If
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub BttnVac_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnVac.MouseDown
        ControlName_BttnSelected()
    End Sub
    Private Sub CheckLLibre_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckBloqued.MouseDown
        ControlNameSelected = "Bloqued"
    End Sub
    Private Sub LblTitrJournalier_MouseDown(sender As Object, e As MouseEventArgs) Handles LblTitrJournalier.MouseDown
        ControlName_PanelJour()
    End Sub
    ''' <summary>
    ''' Set on mouse move rather than mouse down, so hovering over the counter selects the day panel
    ''' key.
    ''' </summary>
    Private Sub LblCptJournalier_MouseMove(sender As Object, e As MouseEventArgs) Handles LblCptJournalier.MouseMove
        ControlName_PanelJour()
    End Sub
    Private Sub ValMaxJour_MouseDown(sender As Object, e As MouseEventArgs) Handles ValMaxJour.MouseDown
        ControlName_PanelJour()
    End Sub
    Private Sub ValMinJour_MouseDown(sender As Object, e As MouseEventArgs) Handles ValMinJour.MouseDown
        ControlName_PanelJour()
    End Sub
    Private Sub BttnLight_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        ' Flips the persisted full/light setting, rebuilds the layout without rescaling, and
        ' refreshes; the refresh ends in Dimensionner.
        My.Settings.CellAFull = Not My.Settings.CellAFull
        RedimLLaControls = False
        Construire()
        Rafraichir()
    End Sub
    Private Sub CheckPolyvac_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckPolyvac.MouseDown
        ControlNameSelected = "Polyvac"
    End Sub
    Private Sub PanelResp_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelResp.MouseDown
        ControlNameSelected = "Polyvac"
    End Sub
#End Region

End Class
