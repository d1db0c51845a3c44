' Runs a fixed-size detail window for the planning cell ClsYll.LLcPln(ColCellEC, LinCellEC). It
' shows that cell's task, its time range, its weekly and consecutive counters, the labels listed
' for the column's Gnt and a column of task buttons. New creates the 20 BttnApt and 20 LblPrs
' controls, and Construire places every control for the full or light layout chosen by
' My.Settings.CellYFull. Rafraichir then fills texts and colours, and Dimensionner fixes the
' window size from how many labels and buttons are visible. The task buttons, CheckBloqued and
' ComboGnt write back into ClsYll, copy the change to the columns JrsParCyc away when
' ModèleCyclique is set, store it in ClsByc blocks and refresh FormYll and other open forms. The
' shared SaisieActive flag is cleared around programmatic updates so that the change handlers
' ignore them.
Imports WindowsApplication.OBase
Imports WindowsApplication.LBase

Partial Public Class Form_LLy

#Region "Déclaration des variables"
    ''' <summary>
    ''' Button 0 always shows "..."; buttons 1 and up receive task names in Rafraichir_BttnsApt, and
    ''' their visible count is kept in MaxBttnApt.
    ''' </summary>
    Private BttnApt(19) As Button                   'Contient les appétences du Gnt de la cellule en cours
    ''' <summary>
    ''' Gate for every change handler (task buttons, CheckBloqued, ComboGnt): refresh routines set
    ''' it False before changing control values and True afterwards, so those assignments are not
    ''' taken as user edits. Each refresh sets it back to True on exit, whatever it was on entry.
    ''' </summary>
    Private SaisieActive As Boolean                 'Vrai si l'utilisateur a la maîtrise du Form
    ''' <summary>
    ''' In light layout it tells whether the task and label columns are expanded (True) or collapsed
    ''' to the header row; Construire forces it False in full layout and True in light layout, and
    ''' BttnExtensV_Click toggles it.
    ''' </summary>
    Private ExtensVOk As Boolean
    ''' <summary>
    ''' Only the first NbrDeReq labels of the column's Gnt are shown; Rafraichir_LblPrs hides the
    ''' rest.
    ''' </summary>
    Private LblPrs(19) As Label                     'Tableau de 20 contrôles name "Prs_" qui contiennent les prénom du Gnt de la cellule
    ''' <summary>
    ''' Recreated or removed by BullAide_init whenever the InfoBulles setting is re-read.
    ''' </summary>
    Private BullAide As ToolTip
#End Region


#Region "Instanciation et dimensionnement du Form"


    Private LblPrs_Lar As Integer
    Private LblPrs_Hau As Integer
    Private BttnApt_Lar As Integer
    Private BttnApt_Hau As Integer
    ''' <summary>
    ''' Vertical gap between two LblPrs rows, so rows are spaced LblPrs height + 4 pixels apart (24
    ''' with the default height of 20).
    ''' </summary>
    Private EcartH_LblPrs As Integer = 4
    Private Const EcartH_BttnApt As Integer = 2
    Private Const Marge_LblPrs As Integer = 6
    ''' <summary>
    ''' Bottom edge needed by the visible BttnApt column; compared with HMrg_Bord_Lbl in
    ''' Dimensionner to choose the window height.
    ''' </summary>
    Private HMrg_Bord_Bttn As Integer
    Private HMrg_Bord_Lbl As Integer
    ''' <summary>
    ''' Right edge of the laid-out content, set by Construire_Full or Construire_Light; Dimensionner
    ''' adds 10 to get the window width.
    ''' </summary>
    Private LLy_Width As Integer
    ''' <summary>
    ''' Number of visible BttnApt, including the "..." button 0, from the last Rafraichir_BttnsApt
    ''' call.
    ''' </summary>
    Private MaxBttnApt As Integer
    Private LarBttnExtens As Integer
    ''' <summary>
    ''' Theme key that MAJ_Thème and the palette handlers read to know which colour pair to change;
    ''' set by the MouseDown handlers and emptied after each theme update.
    ''' </summary>
    Private ControlNameSelected As String           'Nom du dernier Bttn cliqué
    Private BttnVac_Lar As Integer
    Private BttnVac_Hau As Integer
    Private ComboGnt_Lar As Integer
    Private ComboGnt_Hau As Integer
    Private BttnAPourv_Hau As Integer
    Private EcartBttn As Integer
    Private BordBas As Integer

#Region "Flag MDI Child"
    ' Importer la fonction GetWindowDC() de User32.dll pour obtenir le contexte de périphérique
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    ' Importer la fonction ReleaseDC() de User32.dll pour libérer le contexte de périphérique
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' Coeff is the display scale; at exactly 1 nothing is changed. Otherwise
    ''' InitControlSizesRecursive runs over the whole control tree before ResizeControlsRecursive
    ''' applies Coeff, so the two calls must stay in this order.
    ''' </summary>
    Private Sub Redim_Controls(ByVal Coeff As Double)
        If Coeff = 1 Then Exit Sub
        InitControlSizesRecursive(Me.Controls)
        ResizeControlsRecursive(Me.Controls, Coeff)
    End Sub
    ''' <summary>
    ''' Paint handler shared by BttnVac, BttnAPourv, both extension buttons and every BttnApt;
    ''' sender is late-bound, so any control with Width and Height works, and the raised border
    ''' covers its whole client area.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Paint handler for the four panels; RaisedInner gives a lighter relief than the Raised style
    ''' used on buttons.
    ''' </summary>
    Private Sub Panel_PaintRaised(ByVal sender As Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.RaisedInner)
    End Sub
    ''' <summary>
    ''' GetWindowDC returns a context for the whole window, title bar and frame included, so the
    ''' border is drawn on the outer edge given by Me.Width and Me.Height rather than inside the
    ''' client area. The context is released only after the Graphics wrapping it has been disposed.
    ''' Any exception is swallowed, so a failed draw leaves the form as it was.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                ' Utiliser le contexte de périphérique (HDC) pour créer un objet Graphics
                Using g As Graphics = Graphics.FromHdc(hDC)
                    ' Dessiner une bordure en relief (Border3DStyle.Raised)
                    Dim formBounds As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, formBounds, Border3DStyle.Raised)
                End Using
                ' Libérer le contexte de périphérique obtenu avec GetWindowDC()
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
            ' Gérer les erreurs potentielles
        End Try
    End Sub
    ''' <summary>
    ''' Redraws the outer border on every Paint of the form, because normal painting of the frame
    ''' would otherwise cover it.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub


#End Region


    ''' <summary>
    ''' The sizes set here are read by Creer_BttnApt and Creer_LblPrs, so New calls this before
    ''' creating those controls.
    ''' </summary>
    Public Sub DimInit()

        LarBttnExtens = 30
        BttnExtensH.Size = New Size(LarBttnExtens, BttnExtensH.Size.Height)
        BttnExtensV.Size = New Size(LarBttnExtens, BttnExtensV.Size.Height)

#Region "Grande cellule Haut"
        BordBas = 10
        EcartBttn = 6
        BttnVac_Lar = 80
        BttnVac_Hau = 24
        LblPrs_Lar = 78
        LblPrs_Hau = 20
        BttnApt_Lar = 78
        BttnApt_Hau = 26
        ComboGnt_Lar = 108
        ComboGnt_Hau = 23
        BttnAPourv_Hau = 29

        ' BttnVac gets 4 pixels more than BttnVac_Hau.
        BttnVac.Size = New Size(BttnVac_Lar, BttnVac_Hau + 4)
        ComboGnt.Size = New Size(ComboGnt_Lar, ComboGnt_Hau)

#End Region

    End Sub

    ''' <summary>
    ''' Fonts are set before Construire measures label widths, since the layout is computed from the
    ''' controls' current sizes.
    ''' </summary>
    Public Sub FontInit()

        LblDgt.Font = New Font("Times New Roman", 12, FontStyle.Regular)                  'Nom Gnt
        BttnVac.Font = New Font("century", 8, FontStyle.Regular)                          'Nom Task
        CheckBloqued.Font = New Font("Georgia", 11, FontStyle.Regular)                         'Cell bloquée

        LblPlage.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        LblDebPla.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        Lblà.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        LblFinPla.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        LblTitrDurée.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)      'Titr de CptMns
        LblCptDurée.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)    'CptMns cellule

        LblTitrHebdo.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)   'Titr de CptJoursDeTravail / semaine
        LblCptHebdo.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)      'CptJoursDeTravail cellule
        LblMaxHeb.Font = New Font("Georgia", 10, FontStyle.Italic)
        ValMaxHeb.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblMinHeb.Font = New Font("Georgia", 10, FontStyle.Italic)
        ValMinHeb.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)

        LblTitrCons.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)    'Titr de Tps de travail consacré au gnt 
        LblCptCons.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)       'Tps de travail consacré au gnt

        LblPrest.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)                   'Etiquette (prénom de celui qui fait la prestation
        ComboGnt.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)                        'Bttn prénom de celui qui fait la prestation
        BttnAPourv.Font = New Font("Georgia", 9, FontStyle.Regular)

        LblChoix.Font = New Font("Georgia", 9, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Order matters: sizes and fonts first, then the 40 dynamic controls, then Construire, which
    ''' positions them and reads ClsYll for the current cell, then the theme, and finally the
    ''' tooltips that attach to those controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Makes the first Construire rescale the controls by CoeffCellAff once; later layout
        ' changes set the flag False so that scaling is not applied twice.
        RedimLLyControls = True
        AddHandler BttnVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAPourv.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler PanelJour.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelHebdo.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelCons.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelPrest.Paint, AddressOf Panel_PaintRaised


        ' Must run before the loops below, because Creer_BttnApt and Creer_LblPrs read the size
        ' fields that DimInit assigns.
        DimInit()
        FontInit()

        'Instanciation des 20 Boutons d'appétence
        For i As Integer = 0 To 19
            Creer_BttnApt(i)
        Next
        'Instanciation des 20 Lbl de prénom
        For i As Integer = 0 To 19
            Creer_LblPrs(i)
        Next

        ' Construire reads ClsYll.LLcPln(ColCellEC, LinCellEC) through IniLang, so the current
        ' cell indexes must already be valid when the form is created.
        Construire()
        Rafraichir_Thème()
        If My.Settings.InfoBulles Then BullAide_init()
    End Sub

    ''' <summary>
    ''' Can be called again at any time: the old ToolTip is always disposed, and a new one is built
    ''' only when My.Settings.InfoBulles is True, so turning the setting off removes every bubble.
    ''' </summary>
    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles = False Then Exit Sub
        'Instanciation du système de bulle d'aide:
        BullAide = New ToolTip
        With BullAide
            ' Delays in milliseconds: shown after 2 s of hovering, hidden after 6 s, 0.5 s between
            ' neighbouring controls.
            .AutoPopDelay = 6000
            .InitialDelay = 2000
            .ReshowDelay = 500
            For i As Integer = 0 To 19
                .SetToolTip(BttnApt(i), BullAid_BttnApt_v1_Txt)
                .SetToolTip(LblPrs(i), BullAid_LblPrs_Txt)
            Next
            .SetToolTip(CheckBloqued, BullAid_CheckLLibre_Txt)
            .SetToolTip(LblTitrHebdo, BullAid_LblTitrHebdo_Txt)
            .SetToolTip(LblTitrCons, BullAid_LblTitrCons_Txt)
            .SetToolTip(ComboGnt, BullAid_ComboGnt_Txt)

            .IsBalloon = True
        End With
    End Sub

    ''' <summary>
    ''' Refills ComboGnt and reselects the current Gnt, so a language change also rebuilds the list
    ''' in lstGnt order.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_LLy.Items.Item(0).Text = COMForm_Palette1_Txt
        ContextMS_LLy.Items.Item(1).Text = COMForm_Palette2_Txt
        Rafraichir_ComboGnt()
        Rafraichir_GntEnCours()
        ' The checkbox text depends on the LLibre state of the current cell; the same two texts
        ' are used by Rafraichir_CheckLibre.
        If ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then CheckBloqued.Text = FormLLa_CheckBloqued_v1_Txt Else CheckBloqued.Text = FormLLa_CheckBloqued_v2_Txt
        LblPlage.Text = FormLLa_LblPlage_Txt
        Lblà.Text = " - "
        LblTitrDurée.Text = FormLla_LblTitrDurée_Txt
        LblTitrHebdo.Text = FormLLa_LblTitrHebdo_Txt
        LblMaxHeb.Text = " " & COMForm_MaxTol_Txt & " "
        LblMinHeb.Text = " " & COMForm_MinReq_Txt & " "
        LblTitrCons.Text = FormLLa_LblTitrCons_Txt
        LblPrest.Text = Mission_du_Txt
        BttnAPourv.Text = FormLLa_BttnAPourv_Txt
        LblChoix.Text = FormLLa_LblChoix_Txt
    End Sub

    ''' <summary>
    ''' Full rebuild of the layout: used at creation and when the user switches between full and
    ''' light layout.
    ''' </summary>
    Public Sub Construire()
        IniLang()
        ' The widths that Construire_Full reads from LblDebPla and LblFinPla are taken while the
        ' labels hold this sample time; Rafraichir_Amplitude replaces the text later.
        LblDebPla.Text = "23 : 59"
        LblFinPla.Text = "23 : 59"
        LblDgt.Location = New Point(5, 8)

        ' Scales at most once after the flag is raised, then clears it so later calls of
        ' Construire keep the current sizes.
        If RedimLLyControls Then
            Redim_Controls(CoeffCellAff)
            RedimLLyControls = False
        End If

        ' Full layout shows the panels and hides BttnExtensV (ExtensVOk False); light layout
        ' starts expanded (ExtensVOk True). The ImageIndex picks the arrow shown on BttnExtensH
        ' for each mode.
        If My.Settings.CellYFull Then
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
    ''' Builds the full layout as two columns. The left column holds LblDgt, then PanelJour,
    ''' PanelHebdo, PanelCons and CheckBloqued, stacked with MHGP gaps. The right column holds
    ''' PanelPrest with BttnAPourv, the LblPrs list and the BttnApt list below it. Every position is
    ''' derived from the sizes of labels already in place, so fonts, texts and scaling must be
    ''' applied first.
    ''' </summary>
    Private Sub Construire_Full()
        'DIMENSIONS in & LOCATIONS
        'MARGES en haut et à gauche des panels
        Dim MHGP As Integer = 6
        Dim LblCptDurée_Mrg As Integer = 6

        'PANEL JOUR, PanelHebdo, PanelCons HAUT
        Dim PaJrs_Hot As Integer = MHGP + LblPlage.Size.Height + LblCptDurée_Mrg + LblTitrDurée.Size.Height + 6
        ' Width of PanelJour = 2 + the four label widths on its first row + 2, so that row fits on
        ' one line.
        Dim PaJrs_Wot As Integer
        Dim Margin As Integer = 2
        ' The three left panels later all receive the largest of PaJrs_Wot, PaHebdLrg and
        ' PaConLrg, which keeps their right edges aligned.
        PaJrs_Wot = Margin + LblPlage.Size.Width + LblDebPla.Size.Width + LblFinPla.Size.Width + Lblà.Width + Margin
        'PANEL HEBDO HAUT
        Dim PaHbd_Hot As Integer = LblTitrHebdo.Size.Height + LblMinHeb.Size.Height + LblMaxHeb.Size.Height + 6 _
                                   + 8 + 6 + 6

        'PanelHebdo, PanelCons LARGEUR
        Dim PaConLrg, PaHebdLrg, PaHbdWot As Integer
        ' Title width plus the width of LblDebPla (used as the width of a formatted value) plus 16
        ' pixels of margin.
        PaHebdLrg = LblTitrHebdo.Size.Width + LblDebPla.Size.Width + 16 'premier membre , 2ème membre, 3ème MARGE Horizontale du Panel
        'PANEL CONS HAUT
        Dim PaCons_Hot As Integer = LblTitrCons.Size.Height + MHGP + 6
        PaConLrg = LblTitrCons.Size.Width + LblDebPla.Size.Width + 16  'premier membre , 2ème membre, 3ème MARGE Horizontale du Panel
        'PANELS Largeur = MAX (PanelHebd, PanelCons, PanelJours)
        If PaHebdLrg > PaConLrg Then
            ' Keeps the larger of the two widths; e.g. PaHebdLrg 150 and PaConLrg 170 give 170,
            ' then a PaJrs_Wot of 180 raises it to 180.
            PaHbdWot = PaHebdLrg
        Else
            PaHbdWot = PaConLrg
        End If
        If PaJrs_Wot > PaHbdWot Then
            PaHbdWot = PaJrs_Wot
        End If

        ' PANEL JOUR
        PanelJour.Location = New Point(LblDgt.Location.X,
                LblDgt.Location.Y + LblDgt.Size.Height + 10)
        ' These small offsets place the labels from the panel's top-left corner: first row at
        ' height MHGP, each label starting where the previous one ends.
        LblPlage.Location = New Point(2, MHGP)
        LblDebPla.Location = New Point(LblPlage.Location.X + LblPlage.Size.Width, MHGP)
        Lblà.Location = New Point(LblDebPla.Location.X + LblDebPla.Size.Width, MHGP)
        LblFinPla.Location = New Point(Lblà.Location.X + Lblà.Width, MHGP)

        LblTitrDurée.Location = New Point(LblPlage.Location.X, LblPlage.Location.Y + LblPlage.Size.Height + MHGP)
        LblCptDurée.Location = New Point(LblTitrDurée.Location.X + LblTitrDurée.Size.Width, LblTitrDurée.Location.Y)

        ' DIM PANELS
        PanelJour.Size = New Size(PaHbdWot, PaJrs_Hot)
        ' All three panels share the width PaHbdWot, while each has its own height.
        PanelHebdo.Size = New Size(PaHbdWot, PaHbd_Hot)
        PanelCons.Size = New Size(PaHbdWot, PaCons_Hot)

        'PANELS en dessous du PanelJour
        PanelHebdo.Location = New Point(LblDgt.Location.X,
                PanelJour.Location.Y + PanelJour.Size.Height + MHGP)
        ' LblCptHebdo follows the title with a 4-pixel gap, and the Max and Min captions sit below
        ' it, 8 and then MHGP pixels apart.
        LblTitrHebdo.Location = New Point(MHGP + 2, MHGP)
        LblCptHebdo.Location = New Point(LblTitrHebdo.Location.X + LblTitrHebdo.Width + 4, LblTitrHebdo.Location.Y)
        LblMaxHeb.Location = New Point(LblTitrHebdo.Location.X,
                        LblTitrHebdo.Location.Y + LblTitrHebdo.Size.Height + 8)
        LblMinHeb.Location = New Point(LblTitrHebdo.Location.X,
                        LblMaxHeb.Location.Y + LblMaxHeb.Size.Height + MHGP)


        ' Values start 12 pixels past the wider of the two captions, so both line up in one
        ' column; e.g. Max 90 wide and Min 100 wide give MgHz 112.
        Dim MgHz As Integer
        If LblMinHeb.Size.Width > LblMaxHeb.Size.Width Then MgHz = LblMinHeb.Size.Width Else MgHz = LblMaxHeb.Size.Width
        MgHz = MgHz + 12
        ' Both values use LblMaxHeb.Location.X as their base; the two captions share that X, so
        ' either would give the same column.
        ValMaxHeb.Location = New Point(LblMaxHeb.Location.X + MgHz, LblMaxHeb.Location.Y)
        ValMinHeb.Location = New Point(LblMaxHeb.Location.X + MgHz, LblMinHeb.Location.Y)

        PanelCons.Location = New Point(LblDgt.Location.X,
                PanelHebdo.Location.Y + PanelHebdo.Size.Height + MHGP)
        LblTitrCons.Location = New Point(MHGP + 2, MHGP)
        LblCptCons.Location = New Point(LblTitrCons.Location.X + LblTitrCons.Width + 4, LblTitrCons.Location.Y)

        CheckBloqued.Location = New Point(LblDgt.Location.X,
                        PanelCons.Location.Y + PanelCons.Size.Height + MHGP)

        'PANEL PRESTATION - BttnAPourv - BttnVac
        Dim LblChoix_Lar As Integer
        Dim BttnRef_Lar As Integer
        Dim PaPrest_Lar As Integer

        'LOCATION
        Dim PostX_PaPrest As Integer
        ' The right column starts 6 pixels right of the left panels and at the same top as
        ' PanelJour.
        PostX_PaPrest = PanelHebdo.Location.X + PanelHebdo.Size.Width + 6
        PanelPrest.Location = New Point(PostX_PaPrest,
                        PanelJour.Location.Y)
        ' PanelPrest height = LblPrest height + 16; BttnAPourv is placed EcartBttn below that
        ' height.
        Dim PaPrest_Hot As Integer = LblPrest.Size.Height + 16
        BttnAPourv.Location = New Point(PostX_PaPrest, PanelPrest.Location.Y + PaPrest_Hot + EcartBttn)

        'SIZES
        BttnRef_Lar = LblPrs(0).Size.Width + Marge_LblPrs * 2
        ' BttnAPourv is as wide as a LblPrs plus Marge_LblPrs on each side, e.g. 78 + 2 × 6 = 90
        ' at unscaled size.
        BttnAPourv.Size = New Size(BttnRef_Lar, BttnAPourv_Hau)
        ' PanelPrest must hold LblPrest and ComboGnt side by side plus 10 pixels, and is widened
        ' further if BttnAPourv and the LblChoix column need more.
        PaPrest_Lar = LblPrest.Size.Width + ComboGnt.Size.Width + 10
        ' The LblChoix column is the wider of LblChoix and a BttnApt minus 4; with a 78-wide
        ' button and a 60-wide LblChoix this gives 74.
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            LblChoix_Lar = LblChoix.Size.Width
        Else
            LblChoix_Lar = BttnApt(0).Size.Width - 4
        End If
        ' Example: 90 + 74 + 10 = 174 replaces a smaller LblPrest + ComboGnt sum.
        If (BttnAPourv.Size.Width + LblChoix_Lar + 10) > PaPrest_Lar Then PaPrest_Lar = BttnAPourv.Size.Width + LblChoix_Lar + 10

        'LOCATION LblPrs
        For i As Integer = 0 To 19
            ' Row i is at BttnAPourv bottom + BordBas + i × (label height + 4); with height 20,
            ' row 3 sits 10 + 72 pixels below the button.
            LblPrs(i).Location = New Point(BttnAPourv.Location.X + Marge_LblPrs,
                 BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas + i * (LblPrs(i).Size.Height + EcartH_LblPrs))
        Next

        ' The panel height repeats the value computed in PaPrest_Hot.
        PanelPrest.Size = New Size(PaPrest_Lar, LblPrest.Size.Height + 16)
        ' BttnVac is right-aligned with PanelPrest and vertically centred in the strip above it,
        ' with (PanelPrest.Y − BttnVac height) / 2 rounded by CInt.
        BttnVac.Location = New Point(PostX_PaPrest + PaPrest_Lar - BttnVac.Size.Width,
                                     CInt((PanelPrest.Location.Y - BttnVac.Size.Height) / 2))
        ' LblChoix is right-aligned on the same edge as PanelPrest, Marge_LblPrs below the top of
        ' BttnAPourv.
        LblChoix.Location = New Point(PostX_PaPrest + PaPrest_Lar - LblChoix_Lar, BttnAPourv.Location.Y + Marge_LblPrs)
        'LOCATION BttnAppt
        For i As Integer = 0 To 19
            ' The button column starts 6 pixels left of LblChoix, rows spaced button height + 2
            ' (28 pixels at the default height of 26).
            BttnApt(i).Location = New Point(LblChoix.Location.X - 6,
                                            LblChoix.Location.Y + LblChoix.Size.Height + BordBas + i * (BttnApt(i).Size.Height + 2))
        Next

        'LblPrest & ComboGnt dans le PanelPrest
        LblPrest.Location = New Point(4, 8)
        ' These coordinates place the controls from PanelPrest's corner: ComboGnt is right-aligned
        ' with a 4-pixel margin, using the panel width PaPrest_Lar.
        ComboGnt.Location = New Point(PaPrest_Lar - ComboGnt.Width - 4, 6)

        ' BttnExtensH sits at the top of the window, above the left edge of PanelPrest.
        BttnExtensH.Location = New Point(PanelPrest.Location.X, 4)
        ' Right edge of PanelPrest plus 12 pixels; Dimensionner turns this into the window width.
        LLy_Width = PostX_PaPrest + PaPrest_Lar + 12

    End Sub
    ''' <summary>
    ''' Light layout: only LblDgt, BttnAPourv, the LblPrs column and the BttnApt column. BttnExtensH
    ''' is placed at the top right, and the button column is right-aligned with it.
    ''' </summary>
    Private Sub Construire_Light()
        'LOCATION
        BttnAPourv.Location = New Point(LblDgt.Location.X + 2, LblDgt.Location.Y + LblDgt.Size.Height + 2 * EcartBttn)
        'SIZES
        BttnAPourv.Size = New Size(LblPrs(0).Size.Width + Marge_LblPrs * 2, BttnAPourv_Hau)
        ' The LblChoix column is a fixed 130 pixels right of BttnAPourv, instead of being computed
        ' from panel widths as in full layout.
        LblChoix.Location = New Point(BttnAPourv.Location.X + 130, BttnAPourv.Location.Y + EcartBttn)

        For i As Integer = 0 To 19
            ' The same row formula as in full layout, with a fixed 10 in place of BordBas.
            LblPrs(i).Location = New Point(BttnAPourv.Location.X + Marge_LblPrs,
             BttnAPourv.Location.Y + BttnAPourv.Size.Height + 10 + i * (LblPrs(i).Size.Height + EcartH_LblPrs))
        Next
        Dim LblChoix_Lar, BttnApt_Wot As Integer
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            LblChoix_Lar = LblChoix.Size.Width
        Else
            LblChoix_Lar = BttnApt(0).Size.Width - 4
        End If
        ' The right edge of BttnExtensH is set to the right end of the LblChoix column plus 2
        ' pixels.
        BttnExtensH.Location = New Point(LblChoix.Location.X + LblChoix_Lar + 2 - BttnExtensH.Size.Width, 4)
        ' X chosen so that every BttnApt ends at the same right edge as BttnExtensH.
        BttnApt_Wot = BttnExtensH.Location.X + BttnExtensH.Size.Width - BttnApt(0).Size.Width
        For i As Integer = 0 To 19
            BttnApt(i).Location = New Point(BttnApt_Wot,
                                            LblChoix.Location.Y + LblChoix.Size.Height + 10 + i * (BttnApt(i).Size.Height + 2))
        Next

        ' The window width in light layout is taken from the extension button's right edge plus
        ' 10.
        LLy_Width = BttnExtensH.Location.X + BttnExtensH.Size.Width + 10
    End Sub

    ''' <summary>
    ''' Disables the controls that edit the cell; Refresh repaints the checkbox at once so its
    ''' greyed state shows immediately.
    ''' </summary>
    Public Sub Verrouillage()
        ComboGnt.Enabled = False
        CheckBloqued.Enabled = False
        CheckBloqued.Refresh()

        For i As Integer = 0 To 19
            BttnApt(i).Enabled = False
        Next
    End Sub

    Public Sub Déverrouillage()
        ComboGnt.Enabled = True
        CheckBloqued.Enabled = True
        CheckBloqued.Refresh()

        For i As Integer = 0 To 19
            BttnApt(i).Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' ComboGnt holds lstGnt names in list order, so setting its Text to the name at
    ''' IdGnt_Col(ColCellEC) reselects that Gnt; SaisieActive is False meanwhile so
    ''' ComboGnt_SelectedIndexChanged does not treat it as a user choice.
    ''' </summary>
    Public Sub Rafraichir_GntEnCours()
        SaisieActive = False
        ComboGnt.Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColCellEC)).NomGnt
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Items are added in lstGnt order, which lets ComboGnt_SelectedIndexChanged and
    ''' SaveBloc_RanGnt use SelectedIndex directly as a lstGnt index.
    ''' </summary>
    Public Sub Rafraichir_ComboGnt()
        SaisieActive = False
        ComboGnt.Items.Clear()

        For Each Gnt As Stc_Gnt In ClsGnt.lstGnt
            ComboGnt.Items.Add(Gnt.NomGnt)
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Shows HTGlobal of the cell's task, formatted by MnsEnString.
    ''' </summary>
    Public Sub Rafraichir_CptJour()
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            LblCptDurée.Text = MnsEnString(ClsVac.lstVac(ClsYll.LLcPln(.Coll, .LLin).IdTask).HTGlobal)      'Tps Mns de la cellule
        End With
    End Sub

    ''' <summary>
    ''' Fills PanelJour, then recomputes the weekly and consecutive counters for the cell's line.
    ''' </summary>
    Public Sub Rafraichir_HourPanels()
        Rafraichir_Amplitude()
        Rafraichir_CptJour()
        'Jours travaillés / sem du Gnt
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            'Est-ce la fin de semaine à laquelle appartient la cellule ?
            Dim Col As Integer = .Coll
            ' CalculCompt_m runs on the cell's column and then on each following column until a
            ' Sunday (DayOfWeek 0), because the weekly total is read from the Sunday column.
            ' Example: a Wednesday cell recomputes Wednesday to Sunday, five columns; on a Sunday
            ' no extra column is computed.
            ClsYll.CalculCompt_m(Col, .LLin, ClsYll.LLcPln(Col, .LLin).IdTask)
            While ClsYll.JrsPln(Col).DayOfWeek <> 0     'dimanche = 0
                Col += 1
                ClsYll.CalculCompt_m(Col, .LLin, ClsYll.LLcPln(Col, .LLin).IdTask)
            End While
            ' CptHebdo_T is read at the Sunday column reached by the loop, not at the cell's own
            ' column.
            LblCptHebdo.Text = MnsEnString(ClsYll.CptHebdo_T(Col, .LLin))
            ' For the Id_TouVa task the consecutive counter shows 0. Otherwise CptConsec_m runs
            ' from ConsecEnAmont columns before the cell to ConsecEnAval columns after it; e.g.
            ' with 2 before and 1 after, column c gives the span c−2 to c+1.
            If .IdTask <> ClsVac.Id_TouVa Then
                LblCptCons.Text = MnsEnString(ClsYll.CptConsec_m(.Coll - ClsYll.ConsecEnAmont(.Coll, .LLin), .Coll + ClsYll.ConsecEnAval(.Coll, .LLin), .LLin))
            Else
                LblCptCons.Text = MnsEnString(0)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The values come from the block the cell refers to; if RefCll.IdLin is below 0 both labels
    ''' keep their previous text.
    ''' </summary>
    Public Sub Rafraichir_MaxMinHeb()
        SaisieActive = False
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            If .RefCll.IdLin > -1 Then
                ValMaxHeb.Text = MnsEnString(ClsByc.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin))
                ValMinHeb.Text = MnsEnString(ClsByc.TabBlc(.RefCll.IdBlc).MinMnsHebdom(.RefCll.IdLin))
            End If
        End With
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Same weekly and consecutive computation as Rafraichir_HourPanels, without PanelJour and with
    ''' SaisieActive cleared meanwhile.
    ''' </summary>
    Public Sub Rafraichir_PanelHebdo()
        SaisieActive = False
        'CptHebdo Gnt
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            'Est-ce la fin de semaine à laquelle appartient la cellule ?
            Dim Col As Integer = .Coll
            ClsYll.CalculCompt_m(Col, .LLin, ClsYll.LLcPln(Col, .LLin).IdTask)
            While ClsYll.JrsPln(Col).DayOfWeek <> 0     'dimanche = 0
                Col += 1
                ClsYll.CalculCompt_m(Col, .LLin, ClsYll.LLcPln(Col, .LLin).IdTask)
            End While
            LblCptHebdo.Text = MnsEnString(ClsYll.CptHebdo_T(Col, .LLin))


            If .IdTask <> ClsVac.Id_TouVa Then
                LblCptCons.Text = MnsEnString(ClsYll.CptConsec_m(.Coll - ClsYll.ConsecEnAmont(.Coll, .LLin), .Coll + ClsYll.ConsecEnAval(.Coll, .LLin), .LLin))
            Else
                LblCptCons.Text = MnsEnString(0)
            End If
        End With
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' ModYVoW of the column's Gnt selects the Vow or the Jrs variant of the OK colour;
    ''' Colorer_NormPrs_Nok uses the same switch for the problem colour.
    ''' </summary>
    Public Sub Colorer_NormPrs_Ok(ByVal No As Integer)
        'colore le LblPrs ( No ) en OK
        With LblPrs(No)
            If ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColCellEC)).ModYVoW Then .BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk Else .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub

    Public Sub Colorer_NormPrs_Nok(ByVal No As Integer)
        'colore le LblPrs ( No ) en PROBLEME
        With LblPrs(No)
            If ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColCellEC)).ModYVoW Then .BackColor = QlsClr.ThèmEnCours.BCoulLblVowNk Else .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub

    ''' <summary>
    ''' Shows one LblPrs per requirement of the column's Gnt and colours it Nok when its task is
    ''' still listed in PrsPln for the column.
    ''' </summary>
    Public Sub Rafraichir_LblPrs()

        'Affichage des joursTravaillé LblPrs(n)
        SaisieActive = False

        'Initialisation des variables 
        Dim IdGnt As Integer
        ' Works on a copy of PrsPln(ColCellEC), so removing matches below does not change the
        ' planning data.
        Dim TmpliPrs As New List(Of Integer)
        IdGnt = ClsYll.IdGnt_Col(ColCellEC)
        TmpliPrs.Clear()
        TmpliPrs.AddRange(ClsYll.PrsPln(ColCellEC))

        ' IdGnt is capped at the last lstGnt index, so a column that refers past the end of the
        ' list shows the last Gnt.
        If IdGnt >= ClsGnt.lstGnt.Count Then
            IdGnt = ClsGnt.lstGnt.Count - 1
        End If
        For iPrs As Integer = 0 To ClsGnt.lstGnt(IdGnt).NbrDeReq - 1
            LblPrs(iPrs).Visible = True
            LblPrs(iPrs).Text = ClsGnt.lstGnt(IdGnt).PrsReq(iPrs).NomReq

            ' Each match removes one occurrence from the copy, so duplicates are counted. Example:
            ' if a name appears twice in PrsReq but its index only once in PrsPln, the first label
            ' is Nok and the second is OK.
            If TmpliPrs.Contains(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt).PrsReq(iPrs).NomReq)) Then
                Colorer_NormPrs_Nok(iPrs)
                TmpliPrs.Remove(ClsVac.Index_LstVac(ClsGnt.lstGnt(IdGnt).PrsReq(iPrs).NomReq))
            Else                                                                    'JOUR TRAVAILLé DU Gnt
                Colorer_NormPrs_Ok(iPrs)
            End If
        Next
        'Mette Visible False TOUS les LblMini dont le numéro >= au nbr d'acquis du Gnt
        For iPrs As Integer = ClsGnt.lstGnt(IdGnt).NbrDeReq To 19
            ' Labels past NbrDeReq are hidden, so a Gnt with fewer requirements leaves no stale
            ' rows on screen.
            LblPrs(iPrs).Visible = False
        Next
        ' Bottom of the label column plus 34 pixels, e.g. 3 requirements at height 20: BttnAPourv
        ' bottom + 34 + 3 × 24; Dimensionner recomputes the same value.
        HMrg_Bord_Lbl = BttnAPourv.Location.Y + BttnAPourv.Size.Height + 34 + ClsGnt.lstGnt(IdGnt).NbrDeReq * (LblPrs(0).Size.Height + EcartH_LblPrs)


        SaisieActive = True

    End Sub

#Region "Rafraichir_LLyCheckLibre()"
    ''' <summary>
    ''' The checkbox is shown only for lines where DgtLib is True; in that case its text and colours
    ''' follow the cell's LLibre state.
    ''' </summary>
    Public Sub Rafraichir_CheckLibre()
        CheckBloqued.Visible = ClsYll.DgtLib(LinCellEC)
        If ClsYll.DgtLib(LinCellEC) = True Then
            If ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                CheckBloqued.Text = FormLLa_CheckBloqued_v1_Txt
                ' With the white background image, a free cell shows black text on a transparent
                ' background; a blocked cell always uses the theme colours.
                If My.Settings.WhitBG Then
                    CheckBloqued.BackColor = Color.Transparent
                    CheckBloqued.ForeColor = Color.Black
                Else
                    CheckBloqued.BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    CheckBloqued.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                End If
            Else
                CheckBloqued.Text = FormLLa_CheckBloqued_v2_Txt
                CheckBloqued.BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                CheckBloqued.ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Fills the start and end times in PanelJour; for the Id_TouVa task the three labels are
    ''' blanked.
    ''' </summary>
    Public Sub Rafraichir_Amplitude()
        'Coloration de la cellule sélectionnée
        Dim Vac As Stc_Vac
        Dim Dep As TimeSpan
        Dim Dur As TimeSpan
        Dim FinPla As DateTime

        'PARTIE DGT : affichage de la plage, du Deb, Fin, Titre et Cpt Mns Cell
        If ClsYll.LLcPln(ColCellEC, LinCellEC).IdTask <> ClsVac.Id_TouVa Then

            Vac = ClsVac.lstVac(ClsYll.LLcPln(ColCellEC, LinCellEC).IdTask)

            ' For a two-range task the end is computed from range 2 (Debut(2) + Duree(2));
            ' otherwise from range 1. The start label always uses Debut(1).
            If Vac.BiPlage Then
                Dep = New TimeSpan(0, Vac.Debut(2).hr, Vac.Debut(2).mn, 0)
                Dur = New TimeSpan(0, Vac.Duree(2).hr, Vac.Duree(2).mn, 0)
                ' Adding the span to Today lets the end time wrap past midnight: a start of 22:30
                ' with a duration of 3:00 ends at 01:30 on the next day, shown as "01", Lbl_h_Txt,
                ' "30".
                FinPla = Today.Add(Dep + Dur)
            Else
                Dep = New TimeSpan(0, Vac.Debut(1).hr, Vac.Debut(1).mn, 0)
                Dur = New TimeSpan(0, Vac.Duree(1).hr, Vac.Duree(1).mn, 0)
                FinPla = Today.Add(Dep + Dur)
            End If

            LblDebPla.Text = MhrEnString(Vac.Debut(1))

            Lblà.Text = " - "
            LblFinPla.Text = FinPla.ToString("HH") & " " & Lbl_h_Txt & " " & FinPla.ToString("mm")

            Vac = Nothing
        Else
            LblDebPla.Text = " "
            Lblà.Text = " "
            LblFinPla.Text = " "
        End If

    End Sub

    ''' <summary>
    ''' Plain colouring of BttnVac when colour mode is off and the cell is outside the
    ''' PremKoyll–DernKoyll zone. The first matching test wins: weekend, then the
    ''' PreColOtt–DerColOtt range, then every other column.
    ''' </summary>
    Private Sub Colorer_BttnParDef(ByVal iCol As Integer, iLin As Integer)
        'Coloration BttnVac par défaut
        With BttnVac
            If ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
            ElseIf iCol >= ClsByc.PreColOtt And iCol <= ClsByc.DerColOtt Then
                ' Inside that range, the partial-cycle colour applies to columns
                ' PreColRet–DerColRet; otherwise columns from ColAuj on and columns before ColAuj
                ' get different colours.
                If ClsYll.CyclePartiel And (iCol >= ClsYll.PreColRet And iCol <= ClsYll.DerColRet) Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                    ' et si la cell est LLibre ET ( OTT ET (pas dans le ColRef) ) 
                ElseIf iCol >= ClsByc.ColAuj Then       'Ds le moins lointain
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                Else                                       'Ds le plus lointain.
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnPass
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnPass
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With

    End Sub

    ''' <summary>
    ''' Colour mode outside the zone: an Id_TouVa cell keeps the date-based background with the text
    ''' in the same colour, so its name is not visible. Any other task takes its colour from
    ''' ColorPoints by its RangAptDeTask rank, with black text.
    ''' </summary>
    Private Sub Colorer_BttnColoré(ByVal iCol As Integer, iLin As Integer)
        'Coloration BttnVac Colorer palette

        With BttnVac
            If ClsYll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                If ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                ElseIf iCol >= ClsByc.PreColOtt And iCol <= ClsByc.DerColOtt Then
                    If ClsYll.CyclePartiel And (iCol >= ClsYll.PreColRet And iCol <= ClsYll.DerColRet) Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                        ' et si la cell est LLibre ET ( OTT ET (pas dans le ColRef) ) 
                    ElseIf iCol >= ClsByc.ColAuj Then       'Ds le moins lointain
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    Else                                       'Ds le plus lointain.
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnPass
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                End If
                ' Text colour equal to the background hides the task name.
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsYll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With

    End Sub
    ''' <summary>
    ''' Colour mode inside the zone: an Id_TouVa cell uses the ZoneSel or ZoneSol colour, depending
    ''' on ZoneSelect_Only; any other task uses its ColorPoints colour.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(ByVal iCol As Integer, iLin As Integer)
        With BttnVac
            If ClsYll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                If ClsYll.ZoneSelect_Only() Then .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel Else .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsYll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With

    End Sub
    ''' <summary>
    ''' Chooses BttnVac's colours: a blocked cell (LLibre False) always gets the Bloqué colours. A
    ''' free cell in the PremKoyll–DernKoyll zone gets zone colours, and any other free cell gets
    ''' date-based colours, each in colour or plain mode according to My.Settings.ColorBttn.
    ''' </summary>
    Public Sub Colorer_BttnVac()
        'Coloration de la cellule sélectionnée
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            If .LLibre Then
                'Teste si la cell fait part des cells jour
                If ColCellEC >= PremKoyll And ColCellEC <= DernKoyll Then
                    If My.Settings.ColorBttn Then
                        Colorer_BttnSelectColoré(ColCellEC, LinCellEC)
                    Else
                        If ClsYll.ZoneSelect_Only() Then
                            BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                        Else
                            BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                            BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSol
                        End If
                    End If
                Else
                    If My.Settings.ColorBttn Then
                        Colorer_BttnColoré(ColCellEC, LinCellEC)
                    Else
                        Colorer_BttnParDef(ColCellEC, LinCellEC)
                    End If
                End If
            Else
                BttnVac.BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                BttnVac.ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
            End If

            ' Applied after every branch, so an Id_TouVa cell shows no readable name even when
            ' blocked.
            If .IdTask = ClsVac.Id_TouVa Then BttnVac.ForeColor = BttnVac.BackColor

            ' Only one fault is shown, in this priority: DéfautAttrib, then DéfautCompt, then
            ' DéfautReg. With no fault, the border takes the background colour and does not stand
            ' out.
            If .DéfautAttrib Then
                BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
            ElseIf .DéfautCompt Then
                BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
            ElseIf .DéfautReg Then
                BttnVac.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
            Else
                BttnVac.FlatAppearance.BorderColor = BttnVac.BackColor
            End If
        End With
    End Sub


#End Region

#Region "Dimensionnement du Form"
    ''' <summary>
    ''' Sets the window size from the current layout and content; it must run after
    ''' Rafraichir_BttnsApt, because it reads MaxBttnApt from that call.
    ''' </summary>
    Public Sub Dimensionner()
        'Dimensionnement du Form.Visible
        PanelJour.Visible = My.Settings.CellYFull
        ' Light layout hides every panel, CheckBloqued and BttnVac.
        PanelHebdo.Visible = My.Settings.CellYFull
        PanelPrest.Visible = My.Settings.CellYFull
        CheckBloqued.Visible = My.Settings.CellYFull
        BttnVac.Visible = My.Settings.CellYFull
        PanelCons.Visible = My.Settings.CellYFull

        ' The title and LblDgt are refreshed here because their text depends on the layout mode
        ' and on the space available.
        Rafraichir_Titre()
        Rafraichir_LblDgt()

        Dim HTotal As Integer

        ' The same clamp and formula as in Rafraichir_LblPrs, repeated so the height uses the
        ' current column's Gnt.
        Dim Bttn_No As Integer = ClsYll.IdGnt_Col(ColCellEC)
        If Bttn_No >= ClsGnt.lstGnt.Count Then
            Bttn_No = ClsGnt.lstGnt.Count - 1
        End If
        HMrg_Bord_Lbl = BttnAPourv.Location.Y + BttnAPourv.Size.Height + 34 +
                        ClsGnt.lstGnt(Bttn_No).NbrDeReq * (LblPrs(0).Size.Height + EcartH_LblPrs)
        ' Example: MaxBttnApt 3 with 26-pixel buttons gives LblChoix bottom + 36 + 3 × 28.
        HMrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 36 + MaxBttnApt * (BttnApt(0).Size.Height + 2)
        ' Both extension buttons share one position; Dimensionner below shows only one of them.
        BttnExtensV.Location = New Point(BttnExtensH.Location.X, BttnExtensH.Location.Y)

        ' Full layout: height is the largest of the CheckBloqued bottom + 28 and the two column
        ' bottoms. E.g. 300, 420 and 380 give 420.
        If My.Settings.CellYFull Then
            HTotal = CheckBloqued.Location.Y + CheckBloqued.Size.Height + 28
            If HMrg_Bord_Bttn > HMrg_Bord_Lbl Then
                If HMrg_Bord_Bttn > HTotal Then
                    HTotal = HMrg_Bord_Bttn
                End If
            Else
                If HMrg_Bord_Lbl > HTotal Then
                    HTotal = HMrg_Bord_Lbl
                End If
            End If
        Else
            ' Light layout expanded: height fits the taller of the label and button columns, and
            ' the arrow points up. Collapsed: the window ends 28 pixels below the extension
            ' button, and the arrow points down.
            If ExtensVOk Then
                BttnExtensV.ImageIndex = 1                              'Image flèche haut
                If HMrg_Bord_Bttn > HMrg_Bord_Lbl Then
                    HTotal = HMrg_Bord_Bttn
                Else
                    HTotal = HMrg_Bord_Lbl
                End If
            Else
                BttnExtensV.ImageIndex = 0                              'Image flèche bas
                ' Collapsed state: only the header row is kept.
                HTotal = BttnExtensV.Location.Y + BttnExtensV.Size.Height + 28
            End If
        End If

        ' In collapsed light layout BttnExtensH is shown instead of BttnExtensV, and BttnAPourv is
        ' hidden. Clicking BttnExtensH then switches to full layout through BttnLight_Click.
        BttnExtensH.Visible = Not ExtensVOk
        BttnExtensV.Visible = ExtensVOk
        BttnAPourv.Visible = ExtensVOk Or My.Settings.CellYFull
        ' Equal minimum, maximum and current size stop the user from resizing the window; the +10
        ' and +16 are added to the computed content size.
        Me.Size = New Size(LLy_Width + 10, HTotal + 16)
        Me.MaximumSize = New Size(LLy_Width + 10, HTotal + 16)
        Me.MinimumSize = New Size(LLy_Width + 10, HTotal + 16)
    End Sub


    ''' <summary>
    ''' Builds the name from PrenomDgt and NomDgt, then shortens it until it fits the width
    ''' available in the current layout.
    ''' </summary>
    Private Sub Rafraichir_LblDgt()
        With ClsDgt.lstDgt(ClsYll.IdDgt_Lin(LinCellEC))
            LblDgt.Text = .PrenomDgt & "  " & .NomDgt        'Dgt

            Dim zLgthNomTrunc As Integer = LblDgt.Text.Length
            Dim LblDgt_wotAvt As Integer
            ' Full layout allows PanelJour's width + 2; light layout stops 2 pixels before
            ' BttnExtensH.
            If My.Settings.CellYFull Then
                LblDgt_wotAvt = PanelJour.Size.Width + 2
            Else
                LblDgt_wotAvt = BttnExtensH.Location.X - 2
            End If
            ' Each pass keeps one character less of the original text and adds " ...", e.g.
            ' "ABCDEFGH" → "ABCDEFG ..." → "ABCDEF ...". The loop stops only when the label's
            ' width drops below the limit or nothing is left, so it shortens the text only if the
            ' label's size follows its text.
            While LblDgt.Size.Width >= LblDgt_wotAvt And zLgthNomTrunc > 0
                zLgthNomTrunc -= 1
                LblDgt.Text = LblDgt.Text.Substring(0, zLgthNomTrunc) & " ..."
            End While
        End With
    End Sub

    ''' <summary>
    ''' Sets the window title: the day of the cycle, or the date in monthly mode, followed by the
    ''' Gnt name when the column's Gnt index differs from its weekday.
    ''' </summary>
    Private Sub Rafraichir_Titre()
        'Titre du Form
        Dim cDay, NoDay As Integer
        With ClsYll
            If Not CycleMensuel Then
                ' Day 1 and the last day of the cycle (SemParCyc × 7, e.g. 28 for 4 weeks) use
                ' their own suffix texts; all other days use the v3 text. The full layout adds
                ' FormLLa_MainTit_Txt in front.
                cDay = .JourDuCycle(ColCellEC)
                If My.Settings.CellYFull Then
                    If cDay = 1 Then
                        Text = FormLLa_MainTit_Txt & "  :" & FormLLa_MainTit_v1_Txt
                    ElseIf cDay = SemParCyc * 7 Then
                        Text = FormLLa_MainTit_Txt & "  :  " & cDay.ToString & FormLLa_MainTit_v2_Txt
                    Else
                        Text = FormLLa_MainTit_Txt & "  :  " & cDay.ToString & FormLLa_MainTit_v3_Txt
                    End If
                Else
                    If cDay = 1 Then
                        Text = FormLLa_MainTit_v1_Txt
                    ElseIf cDay = SemParCyc * 7 Then
                        Text = "  " & cDay.ToString & FormLLa_MainTit_v2_Txt
                    Else
                        Text = "  " & cDay.ToString & FormLLa_MainTit_v3_Txt
                    End If
                End If
            Else
                If My.Settings.CellYFull Then
                    ' The date formats follow the current culture: full day and month names in
                    ' full layout, abbreviated ones in light layout.
                    Text = FormLLa_MainTit_Txt & " :  " & .JrsPln(ColCellEC).ToString("dddd dd MMMM yyyy")
                Else
                    Text = "  " & .JrsPln(ColCellEC).ToString("ddd dd MMM yyyy")
                End If
            End If
            ' Converts .NET's Sunday-first DayOfWeek to a Monday-first index: Monday 0 … Saturday
            ' 5, Sunday 6.
            NoDay = .JrsPln(ColCellEC).DayOfWeek
            If NoDay = 0 Then NoDay = 6 Else NoDay = NoDay - 1

            ' The Gnt name is appended only when IdGnt_Col is a valid lstGnt index that differs
            ' from that weekday index. E.g. a Wednesday (index 2) with IdGnt_Col 4 shows
            ' lstGnt(4).NomGnt, and with IdGnt_Col 2 shows nothing more.
            If .IdGnt_Col(ColCellEC) > -1 And .IdGnt_Col(ColCellEC) < ClsGnt.lstGnt.Count Then
                If NoDay <> .IdGnt_Col(ColCellEC) Then
                    Text += "  ➔  [ " & ClsGnt.lstGnt(.IdGnt_Col(ColCellEC)).NomGnt & " ]"
                End If
            End If
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Main refresh for the current cell. Colours and counters come first, then the label and
    ''' button lists, and Dimensionner runs last, because the window size depends on how many of
    ''' them are visible.
    ''' </summary>
    Public Sub Rafraichir()

        Dim Mhr_ForJrnLLc As Stc_Mhr            'Contient les heure Debut et fin de la task affectée à la cellule en cours
        Mhr_ForJrnLLc = Nothing
        ' Nothing is refreshed until LiDYllMax is greater than 0.
        If LiDYllMax > 0 Then
            SaisieActive = False
            BttnVac.Text = ClsVac.lstVac(ClsYll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac 'création de la cellule normale

            Colorer_BttnVac()
            Rafraichir_MaxMinHeb()
            Rafraichir_HourPanels()
            Rafraichir_LblPrs()
            Rafraichir_BttnsApt()
            ' Rafraichir_BttnsApt has just set SaisieActive back to True, so it is cleared again
            ' before CheckBloqued.Checked is assigned. Otherwise CheckCLLibérée_CheckedChanged
            ' would treat the assignment as a user edit.
            SaisieActive = False
            CheckBloqued.Checked = Not ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre
            ' The box can be changed only on lines where DgtLib is True and while
            ' ClsYll.TachEnCours is False.
            CheckBloqued.Enabled = ClsYll.DgtLib(LinCellEC) And ClsYll.TachEnCours = False
            Rafraichir_GntEnCours()

            Dimensionner()
            ' Dimensionner may just have hidden CheckBloqued, so its colours are refreshed only
            ' when it is visible.
            If CheckBloqued.Visible Then Rafraichir_CheckLibre()

            'Focus sur Prénom Dgt 
            Colorer_PanelPrest()
            LblDgt.Focus()

        End If

    End Sub

#Region "Bttns Coisis/appétence de la cellule en cours"
    ''' <summary>
    ''' The initial position is computed from BttnAPourv as it is at creation; Construire_Full or
    ''' Construire_Light moves every label afterwards.
    ''' </summary>
    Private Sub Creer_LblPrs(ByVal No As Integer)

        'Instanciation de tous les LblPrs 
        LblPrs(No) = New Label
        With LblPrs(No)
            .AutoEllipsis = True
            .Font = New Font("century", 9, FontStyle.Regular)        'Nom Bttn Aptitude
            .Location = New Point(
                BttnAPourv.Location.X + 10,
                BttnAPourv.Location.Y + BttnAPourv.Size.Height + 10 + No * (LblPrs_Hau + EcartH_LblPrs))
            .Name = "Prs_" & No
            .Size = New Size(LblPrs_Lar, LblPrs_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        ' The labels are added to the form itself, not to a panel, so their positions are in form
        ' coordinates.
        Me.Controls.Add(LblPrs(No))
    End Sub


    ''' <summary>
    ''' Applies the task of BttnApt(No) to the current cell and keeps PrsPln in step. Returns True
    ''' when the caller must finish the update, and False when the task is unchanged or the user
    ''' refuses a change that fails the checks.
    ''' </summary>
    Private Function MAJ_CllEnCours(ByVal No As Integer) As Boolean
        Dim Nvprs, Curprs As Integer
        Dim CondOk As Boolean = False

        'Changement de prestation
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            ' The button text is mapped back to a lstVac index; Curprs is the task the cell holds
            ' before the change.
            Nvprs = ClsVac.Index_LstVac(BttnApt(No).Text)
            Curprs = .IdTask

            ' Choosing Id_TouVa frees the current task. It is added back to this column's PrsPln
            ' and to the columns JrsParCyc before and after, within 0 and ColMaxYll, with no rule
            ' check. IdTask itself is set by BttnApt_Clicked.
            If Nvprs = ClsVac.Id_TouVa Then                           'La nelle Vac est une OTT
                ClsYll.PrsPln(ColCellEC).Add(.IdTask)

                If ColCellEC + JrsParCyc <= ColMaxYll Then _
                            ClsYll.PrsPln(ColCellEC + JrsParCyc).Add(ClsYll.LLcPln(ColCellEC + JrsParCyc, LinCellEC).IdTask)
                If ColCellEC - JrsParCyc >= 0 Then _
                            ClsYll.PrsPln(ColCellEC - JrsParCyc).Add(ClsYll.LLcPln(ColCellEC - JrsParCyc, LinCellEC).IdTask)
                Return True
            Else
                'La nelle Vac est une task
                If Nvprs <> Curprs Then
                    ' A task for which EstOffBan is False is accepted when ComptColOk_m agrees. A
                    ' task for which EstOffBan is True is reported first; either way a refused
                    ' task leads to the yes/no question below.
                    If ClsYll.EstOffBan(.Coll, .LLin, Nvprs) = False Then
                        If ClsYll.ComptColOk_m(.Coll, .LLin, Nvprs) Then CondOk = True       'code R
                    Else
                        MonDial_Ok("", "[ " + BttnApt(No).Text.Trim(" "c) + " ] " & Ne_respecte_pas_les_règles_Txt, "", OBase.Ico_Finger)
                    End If
                    ' The user can keep a task that fails the checks; answering no returns False
                    ' and leaves the cell as it was.
                    If CondOk = False Then
                        If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", OBase.Ico_Question) Then CondOk = True
                    End If

                    If CondOk Then
                        If Nvprs = ClsVac.Id_TouVa Then
                            ClsYll.PrsPln(.Coll).Add(Curprs)
                            If .Coll < ClsByc.PreColOtt + 7 Then
                                ClsYll.PrsPln(.Coll + JrsParCyc).Add(Curprs)
                            End If
                        Else
                            ' The new task leaves the column's PrsPln and the replaced one goes
                            ' back, unless it was Id_TouVa. While .Coll is below PreColOtt + 7,
                            ' the same is done JrsParCyc columns later.
                            ClsYll.PrsPln(.Coll).Remove(Nvprs)
                            If .Coll < ClsByc.PreColOtt + 7 Then
                                ClsYll.PrsPln(.Coll + JrsParCyc).Remove(Nvprs)
                            End If
                            If Curprs <> ClsVac.Id_TouVa Then
                                ClsYll.PrsPln(.Coll).Add(Curprs)
                                If .Coll < ClsByc.PreColOtt + 7 Then
                                    ClsYll.PrsPln(.Coll + JrsParCyc).Add(Curprs)
                                End If
                            End If

                        End If
                        ' The task is written both here and, under the same column limit,
                        ' JrsParCyc columns later.
                        ClsYll.LLcPln(.Coll, .LLin).IdTask = Nvprs
                        If .Coll < ClsByc.PreColOtt + 7 Then
                            ClsYll.LLcPln(.Coll + JrsParCyc, .LLin).IdTask = Nvprs
                        End If
                        Return True
                    Else
                        Return False
                    End If
                Else
                    ' Choosing the task the cell already has changes nothing.
                    Return False
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Writes the NomVac of the cell's task into the block cell it refers to and saves that block.
    ''' When ModèleCyclique is set, it also writes it to the blocks referred to by the same line
    ''' JrsParCyc columns before and after.
    ''' </summary>
    Private Function SaveBloc() As Boolean
        'retourne True si la RAZ a pu être enregistré
        Dim Rtour As Boolean = False
        Dim LlcActif As Boolean = False
        Dim CooBlcCell As Stc_Coo
        Dim IdenVac As String
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            'Gestion de la sauvegarde des enregistrements d'origine
            If .RefCll.IdBlc >= 0 And .RefCll.IdCol >= 0 And .RefCll.IdLin >= 0 Then
                Try
                    If Not ClsYll.Plantempo Then
                        'ENREGISTREMENT CLS BLOC DANS LA CLS GNT   (sera tjs enreg clsbloc plantempo)
                        ClsByc.TabBlc(.RefCll.IdBlc).TabCll(.RefCll.IdCol, .RefCll.IdLin).NomVac = ClsVac.lstVac(.IdTask).NomVac
                        ClsByc.Enreg_Bloc(.RefCll.IdBlc)
                        ' Rtour becomes True only when the block was written. With Plantempo set,
                        ' nothing is saved and False is returned.
                        Rtour = True     'Pour forcer à refaire le calcul des compteurs
                    End If
                    ' The neighbouring blocks are written only after the main block was saved
                    ' (Rtour True), each within 0 and ColMaxYll.
                    If ModèleCyclique And Rtour Then
                        If ColCellEC + JrsParCyc <= ColMaxYll Then
                            If Not ClsYll.Plantempo Then
                                With ClsYll.LLcPln(ColCellEC + JrsParCyc, LinCellEC).RefCll
                                    If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then     'c'est tjs vrai ( p80)
                                        IdenVac = ClsVac.lstVac(ClsYll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac
                                        'ENREGISTREMENT CLS BLOC DANS LA CLS GNT   (sera tjs enreg clsbloc plantempo)
                                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = IdenVac
                                        ClsByc.Enreg_Bloc(.IdBlc)
                                    End If
                                End With
                            End If
                        End If
                        If ColCellEC - JrsParCyc >= 0 Then
                            If Not ClsYll.Plantempo Then
                                With ClsYll.LLcPln(ColCellEC - JrsParCyc, LinCellEC).RefCll
                                    If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then     'c'est tjs vrai ( p80)
                                        IdenVac = ClsVac.lstVac(ClsYll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac
                                        'ENREGISTREMENT CLS BLOC DANS LA CLS GNT   (sera tjs enreg clsbloc plantempo)
                                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = IdenVac
                                        ClsByc.Enreg_Bloc(.IdBlc)
                                    End If
                                End With
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Any failure while writing blocks is reported and returns False.
                    Rtour = False
                    MessageBox.Show(ex.Message, "Form_LLy.SaveBloc()", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End Try
            End If
        End With
        Return Rtour
    End Function
    ''' <summary>
    ''' Refreshes this form, then the current cell in FormYll, then the modules FormYll refreshes,
    ''' and FormPar's totals when that form exists.
    ''' </summary>
    Private Sub RefreshAll()
        Rafraichir()
        FormYll.Rafraichir_LLcEnCours()
        FormYll.RefreshAll_ModulEnComm()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Same as RefreshAll, but FormYll redraws the whole current column, which a Gnt change
    ''' affects.
    ''' </summary>
    Private Sub RefreshAll_ColEnCours()
        Rafraichir()
        FormYll.RefreshAll_ColEnCours()
        FormYll.RefreshAll_ModulEnComm()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Runs when task button No is clicked: checks that the entry is allowed, lets MAJ_CllEnCours
    ''' validate and update PrsPln, then sets the task on the cell and its cyclic copies, saves and
    ''' refreshes.
    ''' </summary>
    Private Sub BttnApt_Clicked(ByVal No As Integer)

        'Nvprs liste int des Bttn.text cad 0 à n, ds BttnVac.text onxXx, ( xXx = pk ici)
        Dim Nvprs As Integer
        Dim Maj As Boolean = False

        'l'utilisateur de dispose pas sur les bttnApt  sauf sur ceux ayant l'aptitude nécessaire
        Nvprs = ClsVac.Index_LstVac(BttnApt(No).Text) 'p° de la vac à affect à la cellule
        ' Clicks are ignored while SaisieActive is False; a button text that maps to no task (-1)
        ' is reported in the Else branch.
        If SaisieActive And Nvprs > -1 Then
            ' A column that InTheSolEnCours reports as taken by the running solution cannot be
            ' edited; the dialog cancels the action.
            If ClsYll.InTheSolEnCours(ColCellEC) Then
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Exit Sub
            End If
            'Lance la modif de la fiche
            With ClsYll.LLcPln(ColCellEC, LinCellEC)
                ' Column 0 is never updated: Maj stays False and nothing after it runs.
                If .Coll > 0 Then
                    'FICHE: Toutes le fiche sont redim an Minimial pour avoir la place
                    'pour afficher la dernière mise à jour
                    Maj = MAJ_CllEnCours(No)
                End If
                If Maj Then
                    ' Set here as well as in MAJ_CllEnCours, because the Id_TouVa branch of that
                    ' function does not change IdTask.
                    .IdTask = Nvprs
                    ' In the cyclic model the same task is copied to the cells JrsParCyc columns
                    ' before and after, when those columns exist.
                    If ModèleCyclique Then
                        If ColCellEC + JrsParCyc <= ColMaxYll Then ClsYll.LLcPln(ColCellEC + JrsParCyc, LinCellEC).IdTask = ClsYll.LLcPln(ColCellEC, LinCellEC).IdTask
                        If ColCellEC - JrsParCyc >= 0 Then ClsYll.LLcPln(ColCellEC - JrsParCyc, LinCellEC).IdTask = ClsYll.LLcPln(ColCellEC, LinCellEC).IdTask
                    End If
                    ' PrsPln is rebuilt by ClsYll.ACTU_PrsPln for each column whose task changed,
                    ' before the block is saved and the forms are refreshed.
                    ClsYll.ACTU_PrsPln(ColCellEC)
                    If ModèleCyclique Then
                        If ColCellEC + JrsParCyc <= ColMaxYll Then ClsYll.ACTU_PrsPln(ColCellEC + JrsParCyc)
                        If ColCellEC - JrsParCyc >= 0 Then ClsYll.ACTU_PrsPln(ColCellEC - JrsParCyc)
                    End If
                    'ENREGISTREMENT EN MODE POINT (Re)  DE LA CLS BLOC D'ORIGINE
                    SaveBloc()
                    RefreshAll()
                End If
            End With
        Else
            ' The Else branch is reached either because SaisieActive is False or because the text
            ' is unknown; only the unknown text gives a message.
            If Nvprs = -1 Then MessageBox.Show("[ " + BttnApt(No).Text + " ] n'est pas reconnue.", "Erreur critique dans Form_LLy.BttnApt_Clicked()", MessageBoxButtons.OK, _
            MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End If

    End Sub

    ''' <summary>
    ''' Takes no arguments, which VB accepts for a Click handler. It finds the clicked button as the
    ''' one holding the focus and falls back to button 0 when none is focused.
    ''' </summary>
    Private Sub Bttnapt_Click()
        'Récupère le n° du BttnApt sélectionné par simulation d'un ctlate
        Dim iApt As Integer = 0
        ' Clicking a button normally gives it the focus before Click is raised, which is what this
        ' loop relies on.
        For i As Integer = 0 To 19
            If BttnApt(i).Focused = True Then
                Dim ok As Boolean = True
                iApt = i
                Exit For
            End If
        Next

        'Avec son n°, lance la procédure de la modif de l'Apt
        BttnApt_Clicked(iApt)

    End Sub
    'FIN BttnApt_Clicked()
    Private Sub Creer_BttnApt(ByVal No As Integer)

        'Instanciation de tous les BttnApt 
        BttnApt(No) = New Button
        ' Each button's Name is "Bttn_" followed by its index, its size comes from DimInit and its
        ' initial position from LblChoix; Construire moves it afterwards.
        With BttnApt(No)
            .AutoEllipsis = True
            .Name = "Bttn_" & No
            .Font = New Font("century", 8, FontStyle.Regular)        'Nom Bttn Aptitude
            .Size = New Size(BttnApt_Lar, BttnApt_Hau)
            .Location = New Point(
                LblChoix.Location.X - 6,
                LblChoix.Location.Y + LblChoix.Size.Height + 10 + No * (BttnApt_Hau + 2))
            .TextAlign = ContentAlignment.MiddleCenter
            ' Flat style with transparent hover and press colours, so pointing at or pressing a
            ' button does not change its background.
            .FlatStyle = FlatStyle.Flat             'Attribution des flèches sur les aptitudes à affecter
            .FlatAppearance.MouseDownBackColor = Color.Transparent
            .FlatAppearance.MouseOverBackColor = Color.Transparent

        End With

        ' Every button shares the same Click and Paint handlers; the index is recovered from focus
        ' in Bttnapt_Click.
        AddHandler BttnApt(No).Click, AddressOf Bttnapt_Click
        AddHandler BttnApt(No).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnApt(No))
    End Sub

    ''' <summary>
    ''' Uses the same ModYVoW switch as Colorer_NormPrs_Ok, so buttons and labels share the OK
    ''' colours.
    ''' </summary>
    Public Sub Colorer_NormApt(ByVal No As Integer)    'Colore le BttnApt()
        'Colore le BttnApt(No)
        If ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColCellEC)).ModYVoW Then
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
        Else
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        BttnApt(No).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
    End Sub

    ''' <summary>
    ''' Fills the task buttons: button 0 is always the "..." entry. Each acquisition of the line's
    ''' Dgt whose task is in the column's PrsPln then fills the next button, in AcqForCyc order.
    ''' </summary>
    Public Sub Rafraichir_BttnsApt()
        SaisieActive = False
        'Affichage des appétence des LblPrs() , et des quels prs le LblDgt est opérationnel
        'Initialisation des variables
        BttnApt(0).Visible = True
        BttnApt(0).Text = "..."
        Colorer_NormApt(0)
        Dim No As Integer = 1
        Dim Dgt As Stc_Dgt                         'Regroupe toutes les infos du Dgt (nombre, prénoms, etc , des prestation qu'il sait faire
        Dim Ida As Integer
        'Affichage des bouttons Appétence sur LblDgt
        Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(LinCellEC))
        ' Example: 5 acquisitions of which 2 are in PrsPln fill buttons 1 and 2; MaxBttnApt
        ' becomes 3 and buttons 3 to 19 are hidden.
        For Ida = 0 To Dgt.Nbr_AcqCyc - 1
            If ClsYll.PrsPln(ColCellEC).Contains(ClsVac.Index_LstVac(Dgt.AcqForCyc(Ida).NomAcq)) Then
                BttnApt(No).Visible = True
                BttnApt(No).Text = Dgt.AcqForCyc(Ida).NomAcq
                Colorer_NormApt(No)
                No += 1
            End If
        Next
        ' MaxBttnApt counts button 0 too; Dimensionner reads it for the window height.
        MaxBttnApt = No
        'Mette Visible False TOUS les LblMini dont le numéro >= au nbr d'acquis du Dgt
        For Ida = MaxBttnApt To 19
            BttnApt(Ida).Visible = False
        Next
        Dgt = Nothing

        ' Same formula as in Dimensionner: LblChoix bottom + 36 + MaxBttnApt × (button height +
        ' 2).
        HMrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 36 + MaxBttnApt * (BttnApt(0).Size.Height + 2)
        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Runs when the user ticks or clears CheckBloqued: ticked means the cell is not LLibre. The
    ''' change goes to ClsYll, to FormYll and, when no solution is running and Plantempo is False,
    ''' to the cell's block.
    ''' </summary>
    Private Sub CheckCLLibérée_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBloqued.CheckedChanged
        'estapt: le dgt sait faire la tache choisie
        If SaisieActive Then
            ' On a column used by the running solution, the box is put back to the cell's state
            ' under SaisieActive False, so this handler does not run again, and the action is
            ' cancelled.
            If ClsYll.InTheSolEnCours(ColCellEC) Then
                SaisieActive = False
                CheckBloqued.Checked = Not ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre
                SaisieActive = True
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Exit Sub
            End If
            'Modif les Bttns de la fiche
            ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre = Not CheckBloqued.Checked      'True attribue la cellule à un Gnt,  False = supprime l'affectation

            ' FormYNT is refreshed only when the cell becomes free, and only if that form exists.
            If ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                If FormYNT IsNot Nothing Then FormYNT.Rafraichir_EcarDeVisOtt()
            End If

            'Ajout la cellule au bloc concerné
            ClsYll.LLcPln(ColCellEC, LinCellEC).CoBloq = ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre

            'Actualise les bouttons de la fiche
            FormYll.Rafraichir_BttnLLc(ColCellEC, LinCellEC)
            ' FormYll redraws the cell button and the day label of the column before the block is
            ' saved.
            FormYll.Colorer_LblJrs(ColCellEC)

            ' The block is written only outside a running solution and when Plantempo is False;
            ' otherwise the change stays in ClsYll.
            If Not ClsYll.SolutEnCours Then
                If Not ClsYll.Plantempo Then
                    With ClsYll.LLcPln(ColCellEC, LinCellEC).RefCll
                        ' Stores the LLibre state into Cllibérée of the block cell the planning
                        ' cell refers to, then saves that block.
                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre
                        ClsByc.Enreg_Bloc(.IdBlc)
                    End With
                End If
            End If
            'Refresh la fiche d'analyse (contenant les infos de la nlle task attribuée)
            Rafraichir()
            ' After the local refresh, FormDgt updates its aptitudes when it exists.
            If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        End If
    End Sub


    ''' <summary>
    ''' Clears the shared FormLLy reference when the window closes, so later tests on FormLLy find
    ''' Nothing.
    ''' </summary>
    Private Sub Form_LLy_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FormLLy = Nothing
    End Sub

#End Region
#Region "Trait Couleur"
    ''' <summary>
    ''' Applies the colour picked in the PAL1 dialog to the theme entry selected by
    ''' ControlNameSelected. CoulForB chooses between the background (B…) and text (F…) members.
    ''' "PanelHebdo" and "WE" both change the …FormYllLblOTT entry.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        ' A cancelled dialog (PaletteOk False) leaves the theme unchanged.
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "LLibre" : MonThème.BCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "WE" : MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                Case "Bloqué" : MonThème.BCoulFormYllBttnBloqué.Init(ChoiCoul)
                Case "ZoneSel" : MonThème.BCoulFormYllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol" : MonThème.BCoulFormYllBttnZoneSol.Init(ChoiCoul)
                Case "Pass" : MonThème.BCoulFormYllBttnPass.Init(ChoiCoul)
                Case "FormYll" : MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "PrsPrime" : MonThème.BCoulFormYllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon" : MonThème.BCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelJour" : MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                Case "PanelHebdo" : MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "LLibre" : MonThème.FCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "WE" : MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                Case "Bloqué" : MonThème.FCoulFormYllBttnBloqué.Init(ChoiCoul)
                Case "ZoneSel" : MonThème.FCoulFormYllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol" : MonThème.FCoulFormYllBttnZoneSol.Init(ChoiCoul)
                Case "Pass" : MonThème.FCoulFormYllBttnPass.Init(ChoiCoul)
                Case "FormYll" : MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "PrsPrime" : MonThème.FCoulFormYllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon" : MonThème.FCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelJour" : MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                Case "PanelHebdo" : MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
            End Select
        End If
        ' An empty key means no MouseDown chose a target since the last update, so the theme is
        ' not saved. "PanelCons" changes no entry here but still reaches MAJ_Thème.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub


    ''' <summary>
    ''' Same mapping as PAL1_TSMI_Click, with the colour taken from the PAL2 dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "LLibre" : MonThème.BCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "WE" : MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                Case "Bloqué" : MonThème.BCoulFormYllBttnBloqué.Init(ChoiCoul)
                Case "ZoneSel" : MonThème.BCoulFormYllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol" : MonThème.BCoulFormYllBttnZoneSol.Init(ChoiCoul)
                Case "Pass" : MonThème.BCoulFormYllBttnPass.Init(ChoiCoul)
                Case "FormYll" : MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "PrsPrime" : MonThème.BCoulFormYllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon" : MonThème.BCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelJour" : MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                Case "PanelHebdo" : MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "LLibre" : MonThème.FCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "WE" : MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                Case "Bloqué" : MonThème.FCoulFormYllBttnBloqué.Init(ChoiCoul)
                Case "ZoneSel" : MonThème.FCoulFormYllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol" : MonThème.FCoulFormYllBttnZoneSol.Init(ChoiCoul)
                Case "Pass" : MonThème.FCoulFormYllBttnPass.Init(ChoiCoul)
                Case "FormYll" : MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "PrsPrime" : MonThème.FCoulFormYllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon" : MonThème.FCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelJour" : MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                Case "PanelHebdo" : MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Every label of PanelJour copies the panel's colours, so one theme pair colours the whole
    ''' panel.
    ''' </summary>
    Public Sub Colorer_PanelJour()
        PanelJour.BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
        PanelJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
        LblPlage.BackColor = PanelJour.BackColor
        LblPlage.ForeColor = PanelJour.ForeColor

        Lblà.BackColor = PanelJour.BackColor
        Lblà.ForeColor = PanelJour.ForeColor

        LblDebPla.BackColor = PanelJour.BackColor
        LblDebPla.ForeColor = PanelJour.ForeColor
        LblFinPla.BackColor = PanelJour.BackColor
        LblFinPla.ForeColor = PanelJour.ForeColor

        LblTitrDurée.BackColor = PanelJour.BackColor
        LblTitrDurée.ForeColor = PanelJour.ForeColor
        LblCptDurée.BackColor = PanelJour.BackColor
        LblCptDurée.ForeColor = PanelJour.ForeColor
    End Sub

    Public Sub Colorer_PanelHebdo()
        ' PanelHebdo uses the same …LblOTT colour pair as the weekend cells.
        PanelHebdo.BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
        PanelHebdo.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
        ValMaxHeb.BackColor = PanelHebdo.BackColor
        ValMaxHeb.ForeColor = PanelHebdo.ForeColor
        ValMinHeb.BackColor = PanelHebdo.BackColor
        ValMinHeb.ForeColor = PanelHebdo.ForeColor
        LblTitrHebdo.BackColor = PanelHebdo.BackColor
        LblTitrHebdo.ForeColor = PanelHebdo.ForeColor

        LblCptHebdo.BackColor = PanelHebdo.BackColor
        LblCptHebdo.ForeColor = PanelHebdo.ForeColor
        ' The Max caption always has its own colour pair; the Min caption uses it only when
        ' My_Settings_OptyMinARéal is True, and the panel colours otherwise.
        LblMaxHeb.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
        LblMaxHeb.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
        If My_Settings_OptyMinARéal Then
            LblMinHeb.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
            LblMinHeb.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
        Else
            LblMinHeb.BackColor = PanelHebdo.BackColor
            LblMinHeb.ForeColor = PanelHebdo.ForeColor
        End If
    End Sub
    ''' <summary>
    ''' PanelCons and its two labels share the …PanelCons colour pair.
    ''' </summary>
    Public Sub Colorer_PanelCons()
        PanelCons.BackColor = QlsClr.ThèmEnCours.BCoulFormLLyPanelCons
        PanelCons.ForeColor = QlsClr.ThèmEnCours.FCoulFormLLyPanelCons
        LblTitrCons.BackColor = PanelCons.BackColor
        LblTitrCons.ForeColor = PanelCons.ForeColor

        LblCptCons.BackColor = PanelCons.BackColor
        LblCptCons.ForeColor = PanelCons.ForeColor
    End Sub

    Public Sub Colorer_PanelPrest()
        ' EstGnt_Primaire chooses the Prime or Secon colour pair; PanelPrest and LblPrest then
        ' copy BttnAPourv's colours.
        If ClsYll.EstGnt_Primaire(ColCellEC) Then
            BttnAPourv.BackColor = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
            BttnAPourv.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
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
        ' With WhitBG the background image BGList(NoBGy) is stretched over the form and the two
        ' labels are black; otherwise the theme's form colours are used.
        If My.Settings.WhitBG Then
            Me.BackgroundImage = BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Stretch
            LblDgt.ForeColor = Color.Black
            LblChoix.ForeColor = Color.Black
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormYll
            ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            LblDgt.ForeColor = ForeColor
            LblChoix.ForeColor = ForeColor
        End If
        ' Transparent labels let the background image or colour show through in both cases.
        LblDgt.BackColor = Color.Transparent
        LblChoix.BackColor = Color.Transparent

    End Sub

    ''' <summary>
    ''' Reapplies every colour of the form from the current theme.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_PanelJour()
        Colorer_PanelHebdo()
        Colorer_PanelCons()
        Colorer_PanelPrest()
        ' The buttons are rebuilt because their colours depend on the column's Gnt.
        Rafraichir_BttnsApt()
        ' Cleared around Rafraichir_CheckLibre, and set back to True once it returns.
        SaisieActive = False
        Rafraichir_CheckLibre()
        SaisieActive = True
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores MonThème as the current theme in QlsClr.lstClr and saves it with Enreg_EltClr. It
    ''' then recolours only the forms and controls that use the entry chosen by ControlNameSelected.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)

        ' "FormYll" recolours this form, FormYll's cells and labels, and the optional FormYNT,
        ' FormYTT and FormIMP.
        Select Case ControlNameSelected
            Case "FormYll" : Colorer_Me() : FormYll.Colorer_Me() : FormYll.ColorAll_BttnLLc() : FormYll.ColorAll_LblLLc()
                If FormYNT IsNot Nothing Then FormYNT.Colorer_Me()
                If FormYTT IsNot Nothing Then FormYTT.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
            ' The two cases share the same recolouring; FormYll recolours the Prs buttons of every
            ' column from 0 to ColMaxYll.
            Case "PrsPrime", "PrsSecon" : Colorer_PanelPrest() : FormYll.ColorAll_BttnPrs(0, ColMaxYll)

            ' Cell-state colours: FormYll's cell buttons, this form's BttnVac and checkbox, and
            ' FormDgt's assigned buttons. ZoneSol and ZoneSel also trigger their zone-specific
            ' refresh in FormYll.
            Case "LLibre", "Bloqué", "ZoneSol", "ZoneSel", "Pass"
                If FormYll IsNot Nothing Then
                    FormYll.ColorAll_BttnLLc()
                    If ControlNameSelected = "ZoneSol" Then FormYll.Colorer_BttnZoneSol_Only()
                End If

                Colorer_BttnVac()
                ' For "ZoneSel" FormYll's Prs buttons are recoloured only for the PremKoyll to
                ' DernKoyll columns.
                If ControlNameSelected = "ZoneSel" Then If FormYll IsNot Nothing Then FormYll.ColorAll_BttnPrs(PremKoyll, DernKoyll)
                Rafraichir_CheckLibre()
                If FormDgt IsNot Nothing Then FormDgt.Rafraichir_BttnAttribuées()

            Case "PanelJour" : Colorer_PanelJour() : If FormYll IsNot Nothing Then FormYll.ColorAll_LblLLc()

            ' The weekend colour pair is shared with PanelHebdo, so both keys recolour BttnVac,
            ' PanelHebdo, FormYll's OTT labels and cells, and FormDgt's hebdo panel.
            Case "PanelHebdo", "WE"
                Colorer_BttnVac()
                Colorer_PanelHebdo()
                If FormYll IsNot Nothing Then
                    FormYll.Colorer_AllLblOTT()
                    FormYll.ColorAll_BttnLLc()
                End If
                If FormDgt IsNot Nothing Then FormDgt.Colorer_PanelHebdo()


            Case "PanelCons" : Colorer_PanelCons()
        End Select
        ' Emptied so that a later palette pick without a new MouseDown changes nothing.
        ControlNameSelected = ""

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' A click on the form's background selects the colour key that matches the current cell state,
    ''' in the same order as Colorer_BttnVac: blocked, then zone, then weekend, then the
    ''' PreColOtt–DerColOtt range, then the plain form colour.
    ''' </summary>
    Private Sub Form_LLy_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        'Elle est dispo à partir de LLcPln(PrmKoYll n° Jours OTT - 1, Linmin)
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            If ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                ' Inside the zone this handler always chooses "ZoneSel"; ControlName_BttnSelected
                ' also checks ZoneSelect_Only and can choose "ZoneSol".
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    ControlNameSelected = "ZoneSel"
                ElseIf ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Sunday Then
                    ControlNameSelected = "WE"
                ElseIf .Coll >= ClsByc.PreColOtt And .Coll <= ClsByc.DerColOtt Then
                    If .Coll >= ClsByc.ColAuj Then
                        ControlNameSelected = "LLibre"
                    Else 'éloigné des LBC
                        ControlNameSelected = "Pass"
                    End If
                Else
                    ControlNameSelected = "FormYll"
                End If
            Else
                ControlNameSelected = "Bloqué"
            End If
        End With
    End Sub
#End Region
#Region "FormVac - FormDgt - FormGnt"
    ''' <summary>
    ''' Opens FormVac on the task named by BttnVac. FormVac is created hidden as an MDI child the
    ''' first time it is needed and is reused afterwards.
    ''' </summary>
    Private Sub BttnVac_Click(sender As Object, e As EventArgs) Handles BttnVac.Click
        'Ouvre Form_Vac pour voir l'Ana Vac
        Dim NoTask As Integer = ClsVac.Index_LstVac(BttnVac.Text)
        ' All three Recal flags are cleared before opening, and only RecalFormVac is raised again
        ' before PosiForm runs.
        RecalFormVac = False            'pour empêcher le basculemant automatique ds la sub Posi
        RecalFormDgt = False            'pour empêcher le basculemant automatique ds la sub Posi
        RecalFormGnt = False            'pour empêcher le basculemant automatique ds la sub Posi

        ' Task index 0 and unknown names (-1) open nothing.
        If NoTask > 0 Then
            If FormVac Is Nothing Then
                FormVac = New Form_VAC()
                FormVac.MdiParent = FormParent
                FormVac.Visible = False
                RecalFormVac = True
            End If
            'Afficher la fiche Vac
            FormVac.Montrer_Fiche(NoTask)
            RecalFormVac = True             'Pour que le prochain clic rebascule sur Form_VAC, s'il a été repoussé en arrière
            PosiForm()
            FormVac.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Opens FormGnt for the Gnt shown in ComboGnt; the name is looked up with Index_LstGnt and any
    ''' index of 0 or more is accepted.
    ''' </summary>
    Private Sub BttnAPourv_Click(sender As Object, e As EventArgs) Handles BttnAPourv.Click
        'Ouvre Form_GNT pour voir l'Ana Humain
        Dim NoGnt As Integer = ClsGnt.Index_LstGnt(ComboGnt.Text)
        RecalFormVac = False            'pour empêcher le basculemant automatique ds la sub Posi
        RecalFormDgt = False            'pour empêcher le basculemant automatique ds la sub Posi
        RecalFormGnt = False            'pour empêcher le basculemant automatique ds la sub Posi

        If NoGnt > -1 Then
            If FormGnt Is Nothing Then
                FormGnt = New Form_GNT()
                FormGnt.MdiParent = FormParent
                FormGnt.Visible = False
                RecalFormGnt = True
            End If
            'Afficher la fiche Gnt
            FormGnt.Montrer_Fiche(NoGnt)
            RecalFormGnt = True             'Pour que le prochain clic rebascule sur Form_GNT, s'il a été repoussé en arrière
            PosiForm()
            FormGnt.Focus()
        End If

    End Sub
#End Region
#Region "Unification Formes - Redim_Controls + Panels Label"
    ''' <summary>
    ''' Clicks on panels and on their labels record which theme entry the palette menu will change;
    ''' every label of PanelJour maps to "PanelJour".
    ''' </summary>
    Private Sub PanelHebdo_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelHebdo.MouseDown
        ControlNameSelected = "PanelHebdo"
    End Sub
    Private Sub PanelCons_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelCons.MouseDown
        ControlNameSelected = "PanelCons"
    End Sub

    ''' <summary>
    ''' The key follows the same EstGnt_Primaire test as Colorer_PanelPrest.
    ''' </summary>
    Private Sub BttnAPourv_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnAPourv.MouseDown
        If ClsYll.EstGnt_Primaire(ColCellEC) Then ControlNameSelected = "PrsPrime" Else ControlNameSelected = "PrsSecon"
    End Sub

    Private Sub LblPrest_MouseDown(sender As Object, e As MouseEventArgs) Handles LblPrest.MouseDown
        If ClsYll.EstGnt_Primaire(ColCellEC) Then ControlNameSelected = "PrsPrime" Else ControlNameSelected = "PrsSecon"
    End Sub
    Private Sub PanelPrest_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelPrest.MouseDown
        If ClsYll.EstGnt_Primaire(ColCellEC) Then ControlNameSelected = "PrsPrime" Else ControlNameSelected = "PrsSecon"
    End Sub

    Private Sub PanelJour_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelJour.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub
    Private Sub LblCptJour_MouseDown(sender As Object, e As MouseEventArgs) Handles LblCptDurée.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub
    Private Sub LblTitrJour_MouseDown(sender As Object, e As MouseEventArgs) Handles LblTitrDurée.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub
    Private Sub LblPlage_MouseDown(sender As Object, e As MouseEventArgs) Handles LblPlage.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub
    ''' <summary>
    ''' Switches the light layout between expanded and collapsed. Only the window size changes, so
    ''' Dimensionner is enough, and RedimLLyControls is cleared so no rescale is triggered.
    ''' </summary>
    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ExtensVOk = Not (ExtensVOk)
        RedimLLyControls = False
        Dimensionner()
    End Sub
    Private Sub LblFinPla_MouseDown(sender As Object, e As MouseEventArgs) Handles LblFinPla.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub LblDebPla_MouseDown(sender As Object, e As MouseEventArgs) Handles LblDebPla.MouseDown
        ControlNameSelected = "PanelJour"
    End Sub

    Private Sub Lblà_MouseDown(sender As Object, e As MouseEventArgs) Handles Lblà.MouseDown
        ControlNameSelected = "PanelJour"

    End Sub
    ''' <summary>
    ''' Theme key for a click on BttnVac. It follows the same order as Colorer_BttnVac: blocked
    ''' first, then the zone (ZoneSel or ZoneSol by ZoneSelect_Only), weekend, the
    ''' PreColOtt–DerColOtt range split by ColAuj, and otherwise "FormYll".
    ''' </summary>
    Private Sub ControlName_BttnSelected()
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            If ClsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    If ClsYll.ZoneSelect_Only() Then
                        ControlNameSelected = "ZoneSel"
                    Else
                        ControlNameSelected = "ZoneSol"
                    End If
                ElseIf ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Sunday Then
                    ControlNameSelected = "WE"
                ElseIf .Coll >= ClsByc.PreColOtt And .Coll <= ClsByc.DerColOtt Then
                    If .Coll >= ClsByc.ColAuj Then
                        ControlNameSelected = "LLibre"
                    Else 'loin
                        ControlNameSelected = "Pass"
                    End If
                Else
                    ControlNameSelected = "FormYll"
                End If
            Else
                ControlNameSelected = "Bloqué"
            End If
        End With
    End Sub

    Private Sub BttnVac_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnVac.MouseDown
        ControlName_BttnSelected()
    End Sub

    Private Sub SaveBloc_RanGnt()
        ' Block writes are skipped during a running solution or when Plantempo is True.
        If Not ClsYll.SolutEnCours Then
            If Not ClsYll.Plantempo Then
                ' Each line's RefCll is checked; a line with a negative block, column or line
                ' index is skipped.
                For i As Integer = 0 To 20
                    With ClsYll.LLcPln(ColCellEC, i).RefCll     'c'est tjs la ColCellEC of the moment ( p70)
                        If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then 'c'est tjs vrai ( p80)
                            ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = ComboGnt.SelectedIndex
                        End If
                    End With
                Next
                ' Only the block referred to by the current line's cell is saved, even if other
                ' lines point into other blocks.
                If ClsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc >= 0 Then
                    ClsByc.Enreg_Bloc(ClsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
                End If
            End If
        End If
        If ModèleCyclique Then
            If ColCellEC + JrsParCyc <= ColMaxYll Then
                ' IdGnt_Col of each cyclic copy is updated whenever that column exists, even when
                ' the block writes below are skipped.
                ClsYll.IdGnt_Col(ColCellEC + JrsParCyc) = ComboGnt.SelectedIndex
                If Not ClsYll.SolutEnCours Then
                    If Not ClsYll.Plantempo Then
                        For i As Integer = 0 To 20
                            With ClsYll.LLcPln(ColCellEC + JrsParCyc, i).RefCll     'c'est tjs la ColCellEC of the moment ( p70)
                                If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then 'c'est tjs vrai ( p80)
                                    ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = ComboGnt.SelectedIndex
                                End If
                            End With
                        Next
                        If ClsYll.LLcPln(ColCellEC + JrsParCyc, LinCellEC).RefCll.IdBlc >= 0 Then
                            ClsByc.Enreg_Bloc(ClsYll.LLcPln(ColCellEC + JrsParCyc, LinCellEC).RefCll.IdBlc)
                        End If
                    End If
                End If
            End If
            If ColCellEC - JrsParCyc >= 0 Then
                ClsYll.IdGnt_Col(ColCellEC - JrsParCyc) = ComboGnt.SelectedIndex
                If Not ClsYll.SolutEnCours Then
                    If Not ClsYll.Plantempo Then
                        For i As Integer = 0 To 20
                            With ClsYll.LLcPln(ColCellEC - JrsParCyc, i).RefCll     'c'est tjs la ColCellEC of the moment ( p70)
                                If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then 'c'est tjs vrai ( p80)
                                    ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = ComboGnt.SelectedIndex
                                End If
                            End With
                        Next
                        If ClsYll.LLcPln(ColCellEC - JrsParCyc, LinCellEC).RefCll.IdBlc >= 0 Then
                            ClsByc.Enreg_Bloc(ClsYll.LLcPln(ColCellEC - JrsParCyc, LinCellEC).RefCll.IdBlc)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches between full and light layout. Construire places the controls for the new mode
    ''' without rescaling, then Rafraichir refills them and sizes the window.
    ''' </summary>
    Private Sub BttnLight_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        My.Settings.CellYFull = Not My.Settings.CellYFull
        RedimLLyControls = False
        Construire()
        Rafraichir()
    End Sub

    ''' <summary>
    ''' Runs when the user picks another Gnt. It ignores programmatic changes and text that is not a
    ''' list item, stores the new index for the column and its cyclic copies, rebuilds PrsPln, saves
    ''' RanGnt and refreshes the column.
    ''' </summary>
    Private Sub ComboGnt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGnt.SelectedIndexChanged
        If SaisieActive = False Then Exit Sub
        If ComboGnt.Items.Contains(ComboGnt.Text) Then
            ' SelectedIndex is used as a lstGnt index, which holds because Rafraichir_ComboGnt
            ' adds the names in lstGnt order.
            ClsYll.IdGnt_Col(ColCellEC) = ComboGnt.SelectedIndex
            ' PrsPln of this column is rebuilt by ClsYll.ACTU_PrsPln after the Gnt change, and so
            ' are the columns JrsParCyc away when ModèleCyclique is set.
            ClsYll.ACTU_PrsPln(ColCellEC)
            If ModèleCyclique Then
                If ColCellEC + JrsParCyc <= ColMaxYll Then ClsYll.ACTU_PrsPln(ColCellEC + JrsParCyc)
                If ColCellEC - JrsParCyc >= 0 Then ClsYll.ACTU_PrsPln(ColCellEC - JrsParCyc)
            End If
            'ENREGISTREMENT EN MODE POINT (Re)  DE LA CLS BLOC D'ORIGINE
            SaveBloc_RanGnt()
            RefreshAll_ColEnCours()
        End If
    End Sub
#End Region

End Class
