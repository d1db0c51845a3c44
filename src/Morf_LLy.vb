''' <summary>
''' Weekly-cycle twin of Form_LLy: tool window for the slot at column ColCellEC and line LinCellEC
''' of KlsYll. PanelCren shows the task duration, PanelJour the day counter with its daily maximum
''' and minimum, and 20 runtime rows of requirement labels and task buttons. Edits are written back
''' to KlsByk through SaveBloc.
''' </summary>
Public Class Morf_LLy

#Region "Déclaration des variables"
    ''' <summary>
    ''' Twenty task buttons. Rafraichir_BttnsApt puts "..." on button 0 and fills the following
    ''' buttons in order. BttnApt_Clicked reads the task back from the button's Text. MaxBttnApt
    ''' counts the buttons left visible.
    ''' </summary>
    Private BttnApt(19) As Button                   'Contient les appétences du Gnt de la cellule en cours
    ''' <summary>
    ''' Input guard. The refresh routines set it False while they fill controls, so the
    ''' CheckedChanged, SelectedIndexChanged and button handlers ignore changes made by code. They
    ''' set it True again afterwards.
    ''' </summary>
    Private SaisieActive As Boolean                 'Vrai si l'utilisateur a la maîtrise du Form
    ''' <summary>
    ''' True in the light layout and False in the full one, as set by Construire. BttnExtensV_Click
    ''' flips it. Dimensionner uses it to choose the window height and which extension button is
    ''' shown.
    ''' </summary>
    Private ExtensVOk As Boolean
    Private LblPrs(19) As Label                     'Tableau de 20 contrôles name "Prs_" qui contiennent les prénom du Gnt de la cellule
    ''' <summary>
    ''' Dropped and rebuilt by BullAide_init. It is Nothing while tooltips are turned off.
    ''' </summary>
    Private BullAide As ToolTip
#End Region


#Region "Instanciation et dimensionnement du Form"


    Private LblPrs_Lar As Integer
    Private LblPrs_Hau As Integer
    Private BttnApt_Lar As Integer
    Private BttnApt_Hau As Integer
    ''' <summary>
    ''' Vertical gap between two requirement labels. With LblPrs_Hau = 20, a new row starts every 24
    ''' px.
    ''' </summary>
    Private EcartH_LblPrs As Integer = 4
    Private Const Marge_LblPrs As Integer = 6
    ''' <summary>
    ''' Bottom edge of the task-button column, used as a height candidate in Dimensionner.
    ''' Rafraichir_BttnsApt and Dimensionner both compute it with the same formula.
    ''' </summary>
    Private HMrg_Bord_Bttn As Integer
    ''' <summary>
    ''' Bottom edge of the requirement-label column. Rafraichir_LblPrs and Dimensionner compute it,
    ''' and Dimensionner compares it with HMrg_Bord_Bttn.
    ''' </summary>
    Private HMrg_Bord_Lbl As Integer
    ''' <summary>
    ''' Client width set by Construire_Full or Construire_Light. Dimensionner adds the frame to it
    ''' to fix the window width.
    ''' </summary>
    Private LLy_Width As Integer
    ''' <summary>
    ''' Number of visible task buttons, button 0 included. Rafraichir_BttnsApt sets it and
    ''' Dimensionner reads it, so the buttons must be refreshed before the form is sized.
    ''' </summary>
    Private MaxBttnApt As Integer
    Private LarBttnExtens As Integer
    ''' <summary>
    ''' Theme key set by the MouseDown handlers, such as "ZoneSel", "PrsPrime" or "PanelJour".
    ''' Init_ThèmeChoisi reads it to pick the colour entry, and MAJ_Thème resets it to "" once used.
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
    ''' <summary>
    ''' Windows API used by Redraw3DBorder to draw over the non-client frame, which the normal Paint
    ''' Graphics cannot reach.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' Scales the whole control tree by Coeff. A coefficient of exactly 1 leaves every size and
    ''' position as designed. Construire calls this only while RedimLLyControls is True.
    ''' </summary>
    Private Sub Redim_Controls(ByVal Coeff As Double)
        If Coeff = 1 Then Exit Sub
        InitControlSizesRecursive(Me.Controls)
        ResizeControlsRecursive(Me.Controls, Coeff)
    End Sub
    ''' <summary>
    ''' Shared Paint handler for the buttons. sender is used late-bound for Width and Height, so one
    ''' handler serves any control it is attached to.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Same border for the panels, in the RaisedInner style, which is flatter than the buttons'
    ''' Raised style.
    ''' </summary>
    Private Sub Panel_PaintRaised(ByVal sender As Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.RaisedInner)
    End Sub
    Public Sub Redraw3DBorder()
        ' Any exception while drawing the frame is caught and dropped, so painting goes on without
        ' the border.
        Try
            ' GetWindowDC covers the whole window, frame included. Every DC obtained must be given
            ' back with ReleaseDC.
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim formBounds As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, formBounds, Border3DStyle.Raised)
                End Using
                ' Runs after the Using block has disposed the Graphics, so the DC is released only
                ' once nothing draws on it any more.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The window border is drawn again on each Paint of the form, since normal painting of the
    ''' client area does not restore it.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub
#End Region


    ''' <summary>
    ''' Sets the base pixel sizes before the runtime controls exist. Creer_BttnApt and Creer_LblPrs
    ''' read these fields, so New calls this first. Redim_Controls scales the sizes afterwards.
    ''' </summary>
    Public Sub DimInit()

        LarBttnExtens = 30
        BttnExtensH.Size = New Size(LarBttnExtens, BttnExtensH.Size.Height)
        BttnExtensV.Size = New Size(LarBttnExtens, BttnExtensV.Size.Height)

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

        ' BttnVac gets 4 px more than its nominal height of 24.
        BttnVac.Size = New Size(BttnVac_Lar, BttnVac_Hau + 4)
        ComboGnt.Size = New Size(ComboGnt_Lar, ComboGnt_Hau)

    End Sub

    ''' <summary>
    ''' Fixes the fonts of the designer controls. Construire_Full lays out from the label sizes that
    ''' follow from these fonts, so this must run before Construire.
    ''' </summary>
    Public Sub FontInit()

        LblDgt.Font = New Font("Times New Roman", 12, FontStyle.Regular)                  'Nom Gnt
        BttnVac.Font = New Font("century", 8, FontStyle.Regular)                          'Nom Task
        CheckBloqued.Font = New Font("Georgia", 11, FontStyle.Regular)                         'Cell bloquée

        LblTitrDurée.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)      'Titr de CptMns
        LblCptDurée.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)    'CptMns cellule

        LblTitrJournalier.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)   'Titr du compteur du jour
        LblCptJournalier.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)      'Compteur du jour
        LblMaxJour.Font = New Font("Georgia", 10, FontStyle.Italic)
        ValMaxJour.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        LblMinJour.Font = New Font("Georgia", 10, FontStyle.Italic)
        ValMinJour.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)

        LblPrest.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)                   'Etiquette (prénom de celui qui fait la prestation
        ComboGnt.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)                        'Bttn prénom de celui qui fait la prestation
        BttnAPourv.Font = New Font("Georgia", 9, FontStyle.Regular)

        LblChoix.Font = New Font("Georgia", 9, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Order of construction: designer controls, border handlers, base sizes and fonts, the 40
    ''' runtime controls, then layout, theme and tooltips. Construire reads KlsYll through IniLang,
    ''' so ColCellEC and LinCellEC must already be valid.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Set True once at construction, so the CoeffCellAff scaling in Construire runs a single time.
        RedimLLyControls = True
        ' Three-dimensional borders painted on top of the flat buttons and the panels.
        AddHandler BttnVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAPourv.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler PanelCren.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelJour.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelPrest.Paint, AddressOf Panel_PaintRaised

        DimInit()
        FontInit()

        'Instanciation des 20 Boutons d'appétence et des 20 Lbl de prénom
        For i As Integer = 0 To 19
            ' Each button is first placed from LblChoix's design-time position. Construire moves
            ' it to its final place.
            Creer_BttnApt(i)
        Next
        For i As Integer = 0 To 19
            Creer_LblPrs(i)
        Next

        ' Runs once both arrays are filled, since both layouts position all 20 labels and buttons.
        Construire()
        Rafraichir_Thème()
        ' Tooltips are created only when the setting is on. BullAide_init checks the setting again
        ' itself.
        If My.Settings.InfoBulles Then BullAide_init()
    End Sub

    ''' <summary>
    ''' Can be called again to rebuild or remove the tooltips. The old ToolTip is disposed first, so
    ''' switching the setting off leaves no tooltip attached.
    ''' </summary>
    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles = False Then Exit Sub
        BullAide = New ToolTip
        With BullAide
            .AutoPopDelay = 6000
            .InitialDelay = 2000
            .ReshowDelay = 500
            For i As Integer = 0 To 19
                ' All 20 buttons and labels share one text each, including those hidden at the
                ' time.
                .SetToolTip(BttnApt(i), BullAid_BttnApt_v1_Txt)
                .SetToolTip(LblPrs(i), BullAid_LblPrs_Txt)
            Next
            .SetToolTip(CheckBloqued, BullAid_CheckLLibre_Txt)
            .SetToolTip(LblTitrJournalier, BullAid_LblTitrHebdo_Txt)
            .SetToolTip(ComboGnt, BullAid_ComboGnt_Txt)

            .IsBalloon = True
        End With
    End Sub

    ''' <summary>
    ''' This reads IdGnt_Col(ColCellEC) and LLcPln(ColCellEC, LinCellEC) of KlsYll, so ColCellEC
    ''' and LinCellEC must be valid before the form is built.
    ''' </summary>
    Public Sub IniLang()
        ' The menu items are addressed by position, so the first two entries of ContextMS_LLy must
        ' keep this order.
        ContextMS_LLy.Items.Item(0).Text = COMForm_Palette1_Txt
        ContextMS_LLy.Items.Item(1).Text = COMForm_Palette2_Txt
        ' The combo is filled first, so that Rafraichir_GntEnCours can then show the column's
        ' group among its items.
        Rafraichir_ComboGnt()
        Rafraichir_GntEnCours()
        ' The check box caption follows the slot's LLibre state. Rafraichir_CheckLibre later
        ' applies the same rule together with the colours.
        If KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then CheckBloqued.Text = FormLLa_CheckBloqued_v1_Txt Else CheckBloqued.Text = FormLLa_CheckBloqued_v2_Txt
        LblTitrDurée.Text = FormLla_LblTitrDurée_Txt
        LblTitrJournalier.Text = FormLLa_LblTitrJour_Txt
        ' The captions are padded with a space on each side, so their highlighted background
        ' extends past the text.
        LblMaxJour.Text = " " & COMForm_MaxTol_Txt & " "
        LblMinJour.Text = " " & COMForm_MinReq_Txt & " "
        LblPrest.Text = Mission_du_Txt
        BttnAPourv.Text = FormLLa_BttnAPourv_Txt
        LblChoix.Text = FormLLa_LblChoix_Txt
    End Sub

    ''' <summary>
    ''' Sets the captions, then scales the controls once, then lays out either the full or the light
    ''' arrangement. BttnLight_Click calls it again after a layout switch, with scaling turned off.
    ''' </summary>
    Public Sub Construire()
        IniLang()
        ' Both layouts hang from this position, so moving LblDgt moves everything laid out below
        ' it.
        LblDgt.Location = New Point(5, 8)

        ' Scaling runs only once. A second pass would compound: with CoeffCellAff = 1.2, two
        ' passes would give 1.44 times the design size.
        If RedimLLyControls Then
            Redim_Controls(CoeffCellAff)
            RedimLLyControls = False
        End If

        ' In the full layout ExtensVOk is False and BttnExtensH shows image 2. In the light layout
        ' the list stays expanded and BttnExtensH shows image 3.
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
    ''' Left column: LblDgt, PanelCren, PanelJour, then CheckBloqued. Right column: PanelPrest, then
    ''' BttnAPourv, with the requirement labels under it and the task buttons to its right. The
    ''' result sets LLy_Width.
    ''' </summary>
    Private Sub Construire_Full()
        'MARGES en haut et à gauche des panels
        Dim MHGP As Integer = 6

        'PANEL CREN HAUT et LARGEUR
        Dim PaCren_Hot As Integer = MHGP + LblTitrDurée.Size.Height + 6
        Dim Margin As Integer = 2
        ' PanelCren width is the two labels side by side plus 2 px on each side.
        Dim PaCren_Wot As Integer = Margin + LblTitrDurée.Size.Width + LblCptDurée.Size.Width + Margin
        'PANEL JOUR HAUT
        Dim PaJrs_Hot As Integer = LblTitrJournalier.Size.Height + LblMinJour.Size.Height + LblMaxJour.Size.Height + 6 _
                                   + 8 + 6 + 6

        'PANELS Largeur = MAX (PanelJour, PanelCren)
        Dim PaJrsWot As Integer = LblTitrJournalier.Size.Width + LblCptDurée.Size.Width + 16 'premier membre , 2ème membre, 3ème MARGE Horizontale du Panel
        If PaCren_Wot > PaJrsWot Then PaJrsWot = PaCren_Wot

        ' PANEL CREN
        PanelCren.Location = New Point(LblDgt.Location.X,
                LblDgt.Location.Y + LblDgt.Size.Height + 10)
        LblTitrDurée.Location = New Point(2, MHGP)
        LblCptDurée.Location = New Point(LblTitrDurée.Location.X + LblTitrDurée.Size.Width, LblTitrDurée.Location.Y)

        ' DIM PANELS
        PanelCren.Size = New Size(PaJrsWot, PaCren_Hot)
        ' Both panels get the common width, so their right edges line up and PanelPrest can sit
        ' just beyond them.
        PanelJour.Size = New Size(PaJrsWot, PaJrs_Hot)

        'PANEL JOUR en dessous du PanelCren
        PanelJour.Location = New Point(LblDgt.Location.X,
                PanelCren.Location.Y + PanelCren.Size.Height + MHGP)
        LblTitrJournalier.Location = New Point(MHGP + 2, MHGP)
        LblCptJournalier.Location = New Point(LblTitrJournalier.Location.X + LblTitrJournalier.Width + 4, LblTitrJournalier.Location.Y)
        LblMaxJour.Location = New Point(LblTitrJournalier.Location.X,
                        LblTitrJournalier.Location.Y + LblTitrJournalier.Size.Height + 8)
        LblMinJour.Location = New Point(LblTitrJournalier.Location.X,
                        LblMaxJour.Location.Y + LblMaxJour.Size.Height + MHGP)

        ' Both values start 12 px right of the wider caption. With LblMinJour 60 wide and
        ' LblMaxJour 70 wide, MgHz = 82.
        Dim MgHz As Integer
        ' Both values start 12 px right of the wider caption.
        If LblMinJour.Size.Width > LblMaxJour.Size.Width Then MgHz = LblMinJour.Size.Width Else MgHz = LblMaxJour.Size.Width
        MgHz = MgHz + 12
        ValMaxJour.Location = New Point(LblMaxJour.Location.X + MgHz, LblMaxJour.Location.Y)
        ' Both values are offset from LblMaxJour.X, which equals LblMinJour.X, so they stay in one
        ' column.
        ValMinJour.Location = New Point(LblMaxJour.Location.X + MgHz, LblMinJour.Location.Y)

        CheckBloqued.Location = New Point(LblDgt.Location.X,
                        PanelJour.Location.Y + PanelJour.Size.Height + MHGP)

        'PANEL PRESTATION - BttnAPourv - BttnVac
        Dim LblChoix_Lar As Integer
        Dim BttnRef_Lar As Integer
        Dim PaPrest_Lar As Integer

        'LOCATION
        Dim PostX_PaPrest As Integer
        ' The right column starts 6 px past PanelJour's right edge, with its top level with
        ' PanelCren.
        PostX_PaPrest = PanelJour.Location.X + PanelJour.Size.Width + 6
        PanelPrest.Location = New Point(PostX_PaPrest,
                        PanelCren.Location.Y)
        ' PanelPrest height. It also sets how far below PanelPrest BttnAPourv starts, with
        ' EcartBttn added.
        Dim PaPrest_Hot As Integer = LblPrest.Size.Height + 16
        BttnAPourv.Location = New Point(PostX_PaPrest, PanelPrest.Location.Y + PaPrest_Hot + EcartBttn)

        'SIZES
        BttnRef_Lar = LblPrs(0).Size.Width + Marge_LblPrs * 2
        BttnAPourv.Size = New Size(BttnRef_Lar, BttnAPourv_Hau)
        PaPrest_Lar = LblPrest.Size.Width + ComboGnt.Size.Width + 10
        ' Width kept for the LblChoix column: the wider of LblChoix and a task button less 4 px,
        ' for example 74 with 78 px buttons.
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            LblChoix_Lar = LblChoix.Size.Width
        Else
            LblChoix_Lar = BttnApt(0).Size.Width - 4
        End If
        ' PanelPrest takes the wider of two rows. LblPrest 60 plus ComboGnt 108 plus 10 gives 178.
        ' BttnAPourv 90 plus 74 plus 10 gives 174, so the width stays 178.
        If (BttnAPourv.Size.Width + LblChoix_Lar + 10) > PaPrest_Lar Then PaPrest_Lar = BttnAPourv.Size.Width + LblChoix_Lar + 10

        'LOCATION LblPrs
        For i As Integer = 0 To 19
            ' Labels sit under BttnAPourv, indented by Marge_LblPrs, with one row every label
            ' height plus EcartH_LblPrs.
            LblPrs(i).Location = New Point(BttnAPourv.Location.X + Marge_LblPrs,
                 BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas + i * (LblPrs(i).Size.Height + EcartH_LblPrs))
        Next

        PanelPrest.Size = New Size(PaPrest_Lar, LblPrest.Size.Height + 16)
        ' BttnVac is right-aligned with PanelPrest. Its Y is half the space above PanelPrest less
        ' its own height. With PanelPrest at Y 38 and BttnVac 28 high, Y = 5. CInt rounds .5 to
        ' the even integer.
        BttnVac.Location = New Point(PostX_PaPrest + PaPrest_Lar - BttnVac.Size.Width,
                                     CInt((PanelPrest.Location.Y - BttnVac.Size.Height) / 2))
        ' LblChoix ends on the same right edge as PanelPrest and BttnVac.
        LblChoix.Location = New Point(PostX_PaPrest + PaPrest_Lar - LblChoix_Lar, BttnAPourv.Location.Y + Marge_LblPrs)
        'LOCATION BttnAppt
        For i As Integer = 0 To 19
            ' Each button starts 6 px left of LblChoix. Rows are the button height plus 2 px
            ' apart.
            BttnApt(i).Location = New Point(LblChoix.Location.X - 6,
                                            LblChoix.Location.Y + LblChoix.Size.Height + BordBas + i * (BttnApt(i).Size.Height + 2))
        Next

        'LblPrest & ComboGnt dans le PanelPrest
        LblPrest.Location = New Point(4, 8)
        ' ComboGnt is right-aligned inside PanelPrest with a 4 px margin.
        ComboGnt.Location = New Point(PaPrest_Lar - ComboGnt.Width - 4, 6)

        BttnExtensH.Location = New Point(PanelPrest.Location.X, 4)
        ' The window's client width is the right edge of the right column plus 12 px.
        LLy_Width = PostX_PaPrest + PaPrest_Lar + 12

    End Sub
    ''' <summary>
    ''' Compact layout without the panels: BttnAPourv goes under LblDgt, LblChoix sits 130 px to its
    ''' right, and the task buttons are right-aligned on BttnExtensH.
    ''' </summary>
    Private Sub Construire_Light()
        'LOCATION
        BttnAPourv.Location = New Point(LblDgt.Location.X + 2, LblDgt.Location.Y + LblDgt.Size.Height + 2 * EcartBttn)
        'SIZES
        BttnAPourv.Size = New Size(LblPrs(0).Size.Width + Marge_LblPrs * 2, BttnAPourv_Hau)
        LblChoix.Location = New Point(BttnAPourv.Location.X + 130, BttnAPourv.Location.Y + EcartBttn)

        For i As Integer = 0 To 19
            LblPrs(i).Location = New Point(BttnAPourv.Location.X + Marge_LblPrs,
             BttnAPourv.Location.Y + BttnAPourv.Size.Height + 10 + i * (LblPrs(i).Size.Height + EcartH_LblPrs))
        Next
        ' Same rule for the LblChoix column width as in Construire_Full.
        Dim LblChoix_Lar, BttnApt_Wot As Integer
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            LblChoix_Lar = LblChoix.Size.Width
        Else
            LblChoix_Lar = BttnApt(0).Size.Width - 4
        End If
        ' BttnExtensH's right edge is placed 2 px past the LblChoix column.
        BttnExtensH.Location = New Point(LblChoix.Location.X + LblChoix_Lar + 2 - BttnExtensH.Size.Width, 4)
        ' Puts each button's right edge on BttnExtensH's right edge. BttnExtensH at X 200 and 30
        ' wide ends at 230, so a 78 px button starts at 152.
        BttnApt_Wot = BttnExtensH.Location.X + BttnExtensH.Size.Width - BttnApt(0).Size.Width
        For i As Integer = 0 To 19
            BttnApt(i).Location = New Point(BttnApt_Wot,
                                            LblChoix.Location.Y + LblChoix.Size.Height + 10 + i * (BttnApt(i).Size.Height + 2))
        Next

        ' The client width ends 10 px past BttnExtensH.
        LLy_Width = BttnExtensH.Location.X + BttnExtensH.Size.Width + 10
    End Sub

    ''' <summary>
    ''' Disables every input that changes the slot: the combo, the check box and all 20 task
    ''' buttons. Refresh repaints the check box at once. Déverrouillage restores the same set.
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
    ''' SaisieActive is off because setting Text to an item's text selects that item, which would
    ''' raise ComboGnt_SelectedIndexChanged and save again.
    ''' </summary>
    Public Sub Rafraichir_GntEnCours()
        SaisieActive = False
        ComboGnt.Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColCellEC)).NomGnt
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Only the groups accepted by Est_IdUtil are listed, so the combo index is not a lstGnt index:
    ''' ComboGnt_SelectedIndexChanged looks the group up by name.
    ''' </summary>
    Public Sub Rafraichir_ComboGnt()
        ' Clearing and refilling the items can change the selection, so the handler is held off
        ' until the list is complete.
        SaisieActive = False
        ComboGnt.Items.Clear()
        For NoGnt As Integer = 0 To Klsgnt.lstGnt.Count - 1
            If Klsgnt.Est_IdUtil(NoGnt) Then ComboGnt.Items.Add(Klsgnt.lstGnt(NoGnt).NomGnt)
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Refreshes the task duration and the day counter. The counters of the cell's line are
    ''' recomputed up to the last slot of the cell's day (EcarKren slots per day), where
    ''' CptJournalier_m then spans the whole day.
    ''' </summary>
    Public Sub Rafraichir_PanelJourn()
        ' All reads go through the current slot. The day's count is taken at the day's last slot.
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            ' Formats the HTCompta minutes of the slot's task.
            LblCptDurée.Text = MnsEnString(Klsvac.LstVak(.IdTask).HTCompta)      'Tps Mns de la cellule
            Dim Col As Integer = .Coll
            KlsYll.CalculCompt_m(Col, .LLin, KlsYll.LLcPln(Col, .LLin).IdTask)
            ' Walks to the end of the day. With EcarKren = 4 and Coll = 5, columns 5, 6 and 7 are
            ' recomputed, and the loop stops because (7 + 1) Mod 4 = 0. The count is then read at
            ' column 7.
            While (Col + 1) Mod EcarKren > 0
                Col += 1
                KlsYll.CalculCompt_m(Col, .LLin, KlsYll.LLcPln(Col, .LLin).IdTask)
            End While
            LblCptJournalier.Text = MnsEnString(KlsYll.CptJournalier_m(Col, .LLin))
        End With
    End Sub

    ''' <summary>
    ''' The daily limits come from the source block's line. When RefCll.IdLin is -1, both values
    ''' keep their previous text.
    ''' </summary>
    Public Sub Rafraichir_MaxMinJour()
        SaisieActive = False
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            If .RefCll.IdLin > -1 Then
                ValMaxJour.Text = MnsEnString(KlsByk.TabBlc(.RefCll.IdBlc).MaxMnsJournalier(.RefCll.IdLin))
                ValMinJour.Text = MnsEnString(KlsByk.TabBlc(.RefCll.IdBlc).MinMnsJournalier(.RefCll.IdLin))
            End If
        End With
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' The OK colour depends on ModYVoW of the column's group. The foreground colour is the same in
    ''' both modes.
    ''' </summary>
    Public Sub Colorer_NormPrs_Ok(ByVal No As Integer)
        'colore le LblPrs ( No ) en OK
        With LblPrs(No)
            If Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColCellEC)).ModYVoW Then .BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk Else .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub

    Public Sub Colorer_NormPrs_Nok(ByVal No As Integer)
        'colore le LblPrs ( No ) en PROBLEME
        With LblPrs(No)
            If Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColCellEC)).ModYVoW Then .BackColor = QlsClr.ThèmEnCours.BCoulLblVowNk Else .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
    End Sub

    ''' <summary>
    ''' Shows one label per requirement of the column's group. A requirement whose task still
    ''' appears in the column's PrsPln is coloured as a problem. Each other requirement is coloured
    ''' OK.
    ''' </summary>
    Public Sub Rafraichir_LblPrs()

        SaisieActive = False

        Dim IdGnt As Integer
        Dim TmpliPrs As New List(Of Integer)
        IdGnt = KlsYll.IdGnt_Col(ColCellEC)
        ' A copy of PrsPln, so the removals below leave KlsYll.PrsPln unchanged.
        TmpliPrs.AddRange(KlsYll.PrsPln(ColCellEC))

        ' An out-of-range group index falls back to the last group: 7 with 5 groups becomes 4.
        If IdGnt >= Klsgnt.lstGnt.Count Then
            IdGnt = Klsgnt.lstGnt.Count - 1
        End If
        ' Worked case: requirements [A, A, B] with PrsPln holding one A. Label 0 turns Nok and
        ' removes that A, label 1 finds no A left and turns OK, and label 2 (B) turns OK.
        For iPrs As Integer = 0 To Klsgnt.lstGnt(IdGnt).NbrDeReq - 1
            LblPrs(iPrs).Visible = True
            LblPrs(iPrs).Text = Klsgnt.lstGnt(IdGnt).PrsReq(iPrs).NomReq

            ' Each match removes a single occurrence from the copy.
            If TmpliPrs.Contains(Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt).PrsReq(iPrs).NomReq)) Then
                Colorer_NormPrs_Nok(iPrs)
                TmpliPrs.Remove(Klsvac.Index_LstVak(Klsgnt.lstGnt(IdGnt).PrsReq(iPrs).NomReq))
            Else
                Colorer_NormPrs_Ok(iPrs)
            End If
        Next
        ' Hides the unused labels. With 20 requirements the loop runs from 20 to 19, so it does
        ' nothing.
        For iPrs As Integer = Klsgnt.lstGnt(IdGnt).NbrDeReq To 19
            LblPrs(iPrs).Visible = False
        Next
        ' Bottom of the label column. With BttnAPourv at Y 60 and 29 high, and 3 requirements of
        ' 24 px each: 60 + 29 + 34 + 72 = 195.
        HMrg_Bord_Lbl = BttnAPourv.Location.Y + BttnAPourv.Size.Height + 34 + Klsgnt.lstGnt(IdGnt).NbrDeReq * (LblPrs(0).Size.Height + EcartH_LblPrs)

        SaisieActive = True

    End Sub

    ''' <summary>
    ''' The check box appears only for lines with DgtLib. Its caption and colours follow LLibre. On
    ''' the white background a free slot uses a transparent back and black text.
    ''' </summary>
    Public Sub Rafraichir_CheckLibre()
        CheckBloqued.Visible = KlsYll.DgtLib(LinCellEC)
        If KlsYll.DgtLib(LinCellEC) = True Then
            If KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                CheckBloqued.Text = FormLLa_CheckBloqued_v1_Txt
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

    ''' <summary>
    ''' Default BttnVac colours outside the selection. Columns from PreColOtt to DerColOtt get the
    ''' LLibre colours, or the partial-cycle colours when CyclePartiel is set and the column also
    ''' lies between PreColRet and DerColRet. Other columns take the form colours.
    ''' </summary>
    Private Sub Colorer_BttnParDef(ByVal iCol As Integer, iLin As Integer)
        'Coloration BttnVac par défaut
        With BttnVac
            If iCol >= KlsYll.PreColOtt And iCol <= KlsYll.DerColOtt Then
                If KlsYll.CyclePartiel And (iCol >= KlsYll.PreColRet And iCol <= KlsYll.DerColRet) Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With
    End Sub

    ''' <summary>
    ''' Palette variant. An Id_TouVa slot gets the same range-based background, with ForeColor equal
    ''' to it so no text shows. Any other task takes its palette colour from RangAptDeTask, with
    ''' black text.
    ''' </summary>
    Private Sub Colorer_BttnColoré(ByVal iCol As Integer, iLin As Integer)
        'Coloration BttnVac Colorer palette
        With BttnVac
            If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                If iCol >= KlsYll.PreColOtt And iCol <= KlsYll.DerColOtt Then
                    If KlsYll.CyclePartiel And (iCol >= KlsYll.PreColRet And iCol <= KlsYll.DerColRet) Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                End If
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsYll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Palette variant inside the selected range. An Id_TouVa slot takes the ZoneSel or ZoneSol
    ''' colour, depending on ZoneSelect_Only. Other tasks use their palette colour.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(ByVal iCol As Integer, iLin As Integer)
        With BttnVac
            If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                If KlsYll.ZoneSelect_Only() Then .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel Else .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsYll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Order of precedence: a blocked slot first, then a free slot inside PremKoyll to DernKoyll,
    ''' then a free slot elsewhere. The ColorBttn setting chooses palette colours over theme colours
    ''' in the last two cases.
    ''' </summary>
    Public Sub Colorer_BttnVac()
        'Coloration de la cellule sélectionnée
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            If .LLibre Then
                'Teste si la cell fait part des cells de la zone
                If ColCellEC >= PremKoyll And ColCellEC <= DernKoyll Then
                    If My.Settings.ColorBttn Then
                        Colorer_BttnSelectColoré(ColCellEC, LinCellEC)
                    Else
                        If KlsYll.ZoneSelect_Only() Then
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

            ' Id_TouVa text is hidden by painting it in the background colour.
            If .IdTask = Klsvac.Id_TouVa Then BttnVac.ForeColor = BttnVac.BackColor

            ' The border shows only the first fault flag found, checked in the order DéfautAttrib,
            ' DéfautCompt, DéfautReg. With none set, the border matches the background and
            ' disappears.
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
    ''' Sets visibility, title and name label, then fixes the window size. It relies on LLy_Width
    ''' from Construire and on MaxBttnApt from Rafraichir_BttnsApt.
    ''' </summary>
    Public Sub Dimensionner()
        'Dimensionnement du Form.Visible
        PanelCren.Visible = My.Settings.CellYFull
        PanelJour.Visible = My.Settings.CellYFull
        PanelPrest.Visible = My.Settings.CellYFull
        CheckBloqued.Visible = My.Settings.CellYFull
        BttnVac.Visible = My.Settings.CellYFull

        Rafraichir_Titre()
        Rafraichir_LblDgt()

        Dim HTotal As Integer

        Dim Bttn_No As Integer = KlsYll.IdGnt_Col(ColCellEC)
        If Bttn_No >= Klsgnt.lstGnt.Count Then
            Bttn_No = Klsgnt.lstGnt.Count - 1
        End If
        ' Same out-of-range fallback and same bottom formula as Rafraichir_LblPrs.
        HMrg_Bord_Lbl = BttnAPourv.Location.Y + BttnAPourv.Size.Height + 34 +
                        Klsgnt.lstGnt(Bttn_No).NbrDeReq * (LblPrs(0).Size.Height + EcartH_LblPrs)
        ' With 4 visible buttons 26 px high, the column ends 36 + 4 × 28 = 148 px below the bottom
        ' of LblChoix.
        HMrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 36 + MaxBttnApt * (BttnApt(0).Size.Height + 2)
        ' Both extension buttons share one spot, and only one of them is shown at a time.
        BttnExtensV.Location = New Point(BttnExtensH.Location.X, BttnExtensH.Location.Y)

        ' Full layout: the height is the larger of the check box's bottom plus 28 and the taller
        ' of the two columns.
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
            ' Light layout: expanded, the taller column sets the height. Collapsed, the window
            ' ends 28 px below BttnExtensV.
            If ExtensVOk Then
                BttnExtensV.ImageIndex = 1                              'Image flèche haut
                If HMrg_Bord_Bttn > HMrg_Bord_Lbl Then
                    HTotal = HMrg_Bord_Bttn
                Else
                    HTotal = HMrg_Bord_Lbl
                End If
            Else
                BttnExtensV.ImageIndex = 0                              'Image flèche bas
                HTotal = BttnExtensV.Location.Y + BttnExtensV.Size.Height + 28
            End If
        End If

        BttnExtensH.Visible = Not ExtensVOk
        BttnExtensV.Visible = ExtensVOk
        ' BttnAPourv is hidden only in the collapsed light layout.
        BttnAPourv.Visible = ExtensVOk Or My.Settings.CellYFull
        ' Size, MaximumSize and MinimumSize set to the same value fix the window size. The 10 and
        ' 16 add room for the frame.
        Me.Size = New Size(LLy_Width + 10, HTotal + 16)
        Me.MaximumSize = New Size(LLy_Width + 10, HTotal + 16)
        Me.MinimumSize = New Size(LLy_Width + 10, HTotal + 16)
    End Sub


    ''' <summary>
    ''' Shortens the person's name until it fits. In the full layout the limit is PanelCren's width
    ''' plus 2. In the light layout the name must end 2 px before BttnExtensH.
    ''' </summary>
    Private Sub Rafraichir_LblDgt()
        With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(LinCellEC))
            LblDgt.Text = .PrenomDgt & "  " & .NomDgt        'Dgt

            ' Counts down from the full length. The first pass keeps L - 1 characters plus " ...".
            ' If the name never fits, the loop stops at " ..." alone.
            Dim zLgthNomTrunc As Integer = LblDgt.Text.Length
            Dim LblDgt_wotAvt As Integer
            If My.Settings.CellYFull Then
                LblDgt_wotAvt = PanelCren.Size.Width + 2
            Else
                LblDgt_wotAvt = BttnExtensH.Location.X - 2
            End If
            ' LblDgt is AutoSize, so its Width follows each new Text. Each pass keeps one
            ' character fewer of the name and appends " ...".
            While LblDgt.Size.Width >= LblDgt_wotAvt And zLgthNomTrunc > 0
                zLgthNomTrunc -= 1
                LblDgt.Text = LblDgt.Text.Substring(0, zLgthNomTrunc) & " ..."
            End While
        End With
    End Sub

    ''' <summary>
    ''' The slot's date, then the group of its hour and, when the column's own group differs, the
    ''' column's group after an arrow (as in Morf_LLa).
    ''' </summary>
    Private Sub Rafraichir_Titre()
        ' The long date format is used in the full layout and the short one in the light layout,
        ' both with the current culture's day and month names. The hour of Hrs_Pln is used as a
        ' group index.
        With KlsYll
            If My.Settings.CellYFull Then
                Text = FormLLa_MainTit_Txt & " :  " & .Hrs_Pln(ColCellEC).ToString("dddd dd MMMM yyyy")
            Else
                Text = "  " & .Hrs_Pln(ColCellEC).ToString("ddd dd MMM yyyy")
            End If
            ' For example, with hour 2 and IdGnt_Col 3, the title ends with "- [ group 2 ] ➢ group
            ' 3". When both are equal, only the bracketed group is shown.
            If .Hrs_Pln(ColCellEC).Hour > -1 And .Hrs_Pln(ColCellEC).Hour < Klsgnt.lstGnt.Count Then
                Text = Text & " - [ " & Klsgnt.lstGnt(.Hrs_Pln(ColCellEC).Hour).NomGnt & " ]"
                If .IdGnt_Col(ColCellEC) > -1 And .IdGnt_Col(ColCellEC) < Klsgnt.lstGnt.Count Then
                    If Not .Hrs_Pln(ColCellEC).Hour = .IdGnt_Col(ColCellEC) Then
                        Text = Text & " ➢ " & Klsgnt.lstGnt(.IdGnt_Col(ColCellEC)).NomGnt
                    End If
                End If
            End If
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Refreshes everything for the current slot. Nothing is done while LiDYllMax is 0.
    ''' </summary>
    Public Sub Rafraichir()
        If LiDYllMax > 0 Then
            SaisieActive = False
            BttnVac.Text = Klsvac.LstVak(KlsYll.LLcPln(ColCellEC, LinCellEC).IdTask).NomVac 'création de la cellule normale

            Colorer_BttnVac()
            Rafraichir_MaxMinJour()
            Rafraichir_PanelJourn()
            Rafraichir_LblPrs()
            Rafraichir_BttnsApt()
            ' Set off again because Rafraichir_LblPrs and Rafraichir_BttnsApt turn input back on
            ' when they finish, and setting Checked must not run the check box handler.
            SaisieActive = False
            CheckBloqued.Checked = Not KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre
            ' Blocking is allowed only on lines with DgtLib, and only while no task is running.
            CheckBloqued.Enabled = KlsYll.DgtLib(LinCellEC) And KlsYll.TachEnCours = False
            Rafraichir_GntEnCours()

            ' Dimensionner sets CheckBloqued.Visible from CellYFull, so Rafraichir_CheckLibre must
            ' run after it to apply the DgtLib rule.
            Dimensionner()
            If CheckBloqued.Visible Then Rafraichir_CheckLibre()

            'Focus sur Prénom Dgt
            Colorer_PanelPrest()
            LblDgt.Focus()

        End If

    End Sub

#Region "Bttns Coisis/appétence de la cellule en cours"
    ''' <summary>
    ''' Labels start at a provisional position under BttnAPourv. Construire places them for real.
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
        Me.Controls.Add(LblPrs(No))
    End Sub


    ''' <summary>
    ''' Decides whether the slot may take the task on button No and updates the column's PrsPln to
    ''' match. A task that breaks the bans or the counts can still be kept at the user's request.
    ''' </summary>
    Private Function MAJ_CllEnCours(ByVal No As Integer) As Boolean
        ' Decides whether the slot may take the task on button No. It updates the column's PrsPln
        ' to match, and a task that breaks the bans or the counts can still be kept at the user's
        ' request.
        Dim Nvprs, Curprs As Integer
        Dim CondOk As Boolean = False

        'Changement de prestation
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            Nvprs = Klsvac.Index_LstVak(BttnApt(No).Text)
            Curprs = .IdTask

            ' Choosing Id_TouVa returns the current task to PrsPln of this column. IdTask itself is
            ' set by the caller.
            If Nvprs = Klsvac.Id_TouVa Then                           'La nelle Vac est une OTT
                KlsYll.PrsPln(ColCellEC).Add(.IdTask)
                Return True
            Else
                'La nelle Vac est une task
                If Nvprs <> Curprs Then
                    ' A banned task shows the rules message, then leads to the keep-it question.
                    ' An allowed task that fails ComptColOk_m goes straight to the question.
                    If KlsYll.EstOffBan(.Coll, .LLin, Nvprs) = False Then
                        If KlsYll.ComptColOk_m(.Coll, .LLin, Nvprs) Then CondOk = True
                    Else
                        MonDial_Ok("", "[ " + BttnApt(No).Text.Trim(" "c) + " ] " & Ne_respecte_pas_les_règles_Txt, "", Ico_Finger)
                    End If
                    If CondOk = False Then
                        If MonDial_OuiNon("", VoulezVous_Maintenir_Txt, "", Ico_Question) Then CondOk = True
                    End If

                    If CondOk Then
                        ' Swap: the new task leaves the column's PrsPln and the old one returns to
                        ' it, unless it was Id_TouVa. With current A and new B, PrsPln loses B and
                        ' gains A.
                        KlsYll.PrsPln(.Coll).Remove(Nvprs)
                        If Curprs <> Klsvac.Id_TouVa Then KlsYll.PrsPln(.Coll).Add(Curprs)
                        .IdTask = Nvprs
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
    ''' Writes the slot's task name into its source block cell and saves that block. The write needs
    ''' all three RefCll indexes to be 0 or more. An exception is shown in a message box and gives
    ''' False.
    ''' </summary>
    Private Function SaveBloc() As Boolean
        'retourne True si l'enregistrement a pu être fait
        Dim Rtour As Boolean = False
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            If .RefCll.IdBlc >= 0 And .RefCll.IdCol >= 0 And .RefCll.IdLin >= 0 Then
                Try
                    ' Rtour becomes True only when the block was written. With Plantempo set,
                    ' nothing is saved and False is returned.
                    If Not KlsYll.Plantempo Then
                        KlsByk.TabBlc(.RefCll.IdBlc).TabCll(.RefCll.IdCol, .RefCll.IdLin).NomVac = Klsvac.LstVak(.IdTask).NomVac
                        KlsByk.Enreg_Bloc(.RefCll.IdBlc)
                        Rtour = True
                    End If
                Catch ex As Exception
                    Rtour = False
                    MessageBox.Show(ex.Message, "Morf_LLy.SaveBloc()", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End Try
            End If
        End With
        Return Rtour
    End Function
    ''' <summary>
    ''' After a single slot changes: this form, then the planning grid's current slot and modules,
    ''' then the summary in MorfPar when it is open.
    ''' </summary>
    Private Sub RefreshAll()
        Rafraichir()
        MorfYll.Rafraichir_LLcEnCours()
        MorfYll.RefreshAll_ModulEnComm()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Same as RefreshAll, but the grid refreshes the whole column, which a group change requires.
    ''' </summary>
    Private Sub RefreshAll_ColEnCours()
        Rafraichir()
        MorfYll.RefreshAll_ColEnCours()
        MorfYll.RefreshAll_ModulEnComm()
        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
    End Sub
    ''' <summary>
    ''' Order of checks: input must be active and the task known, the column must be outside the
    ''' solution being computed, and the task must fit in the day. Only then does MAJ_CllEnCours
    ''' decide, and the slot is saved and the views refreshed.
    ''' </summary>
    Private Sub BttnApt_Clicked(ByVal No As Integer)

        Dim Nvprs As Integer
        Dim Maj As Boolean = False

        Nvprs = Klsvac.Index_LstVak(BttnApt(No).Text) 'p° de la vac à affect à la cellule
        If SaisieActive And Nvprs > -1 Then
            If KlsYll.InTheSolEnCours(ColCellEC) Then
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Exit Sub
            End If
            ' A task of NCren slots must end inside the day (EcarKren slots) of the cell, as for a
            ' drop in Morf_YLL.
            If Klsvac.LstVak(Nvprs).NCren > EcarKren - ColCellEC Mod EcarKren Then
                MonDial_Ok(Opération_Cancelled_Txt, "[ " & BttnApt(No).Text & " ] " & Avec_Txt & Klsvac.LstVak(Nvprs).NCren.ToString & Ne_peut_pas_être_Placée_Txt &
                           KlsYll.Hrs_Pln(ColCellEC).ToString("dddd dd MMMM") & Lbl_à_Txt & Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColCellEC)).NomGnt & ".", "", Ico_Finger)
                Exit Sub
            End If
            'Lance la modif de la fiche
            With KlsYll.LLcPln(ColCellEC, LinCellEC)
                ' Column 0 is never updated from here.
                If .Coll > 0 Then
                    Maj = MAJ_CllEnCours(No)
                End If
                If Maj Then
                    .IdTask = Nvprs
                    ' PrsPln is rebuilt for the column after the task is set.
                    KlsYll.ACTU_PrsPln(ColCellEC)
                    SaveBloc()
                    RefreshAll()
                End If
            End With
        Else
            ' An unknown button text is reported even while input is off.
            If Nvprs = -1 Then MessageBox.Show("[ " + BttnApt(No).Text + " ] n'est pas reconnue.", "Erreur critique dans Morf_LLy.BttnApt_Clicked()", MessageBoxButtons.OK,
            MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End If

    End Sub

    ''' <summary>
    ''' All 20 buttons share this handler. A click gives the button focus, so the focused one is the
    ''' one clicked. If none has focus, button 0 is used.
    ''' </summary>
    Private Sub Bttnapt_Click()
        Dim iApt As Integer = 0
        For i As Integer = 0 To 19
            If BttnApt(i).Focused = True Then
                iApt = i
                Exit For
            End If
        Next
        BttnApt_Clicked(iApt)
    End Sub

    ''' <summary>
    ''' Flat buttons whose colours come from Colorer_NormApt. The click handler finds the button's
    ''' index through focus.
    ''' </summary>
    Private Sub Creer_BttnApt(ByVal No As Integer)

        'Instanciation de tous les BttnApt
        BttnApt(No) = New Button
        With BttnApt(No)
            .AutoEllipsis = True
            .Name = "Bttn_" & No
            .Font = New Font("century", 8, FontStyle.Regular)        'Nom Bttn Aptitude
            .Size = New Size(BttnApt_Lar, BttnApt_Hau)
            .Location = New Point(
                LblChoix.Location.X - 6,
                LblChoix.Location.Y + LblChoix.Size.Height + 10 + No * (BttnApt_Hau + 2))
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.Transparent
            .FlatAppearance.MouseOverBackColor = Color.Transparent
        End With

        AddHandler BttnApt(No).Click, AddressOf Bttnapt_Click
        AddHandler BttnApt(No).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnApt(No))
    End Sub

    ''' <summary>
    ''' Same colour choice as Colorer_NormPrs_Ok, applied to a task button.
    ''' </summary>
    Public Sub Colorer_NormApt(ByVal No As Integer)
        If Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColCellEC)).ModYVoW Then
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
        Else
            BttnApt(No).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        BttnApt(No).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
    End Sub

    ''' <summary>
    ''' Button 0 always shows "...". The following buttons list the person's acquired tasks that are
    ''' still in the column's PrsPln. With acquisitions A, B and C and a PrsPln holding A and C, the
    ''' buttons show "...", A and C, MaxBttnApt becomes 3, and buttons 3 to 19 are hidden.
    ''' </summary>
    Public Sub Rafraichir_BttnsApt()
        SaisieActive = False
        BttnApt(0).Visible = True
        BttnApt(0).Text = "..."
        Colorer_NormApt(0)
        Dim No As Integer = 1
        Dim Ida As Integer
        With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(LinCellEC))
            For Ida = 0 To .Nbr_AcqCyc - 1
                If KlsYll.PrsPln(ColCellEC).Contains(Klsvac.Index_LstVak(.AcqForCyc(Ida).NomAcq)) Then
                    BttnApt(No).Visible = True
                    BttnApt(No).Text = .AcqForCyc(Ida).NomAcq
                    Colorer_NormApt(No)
                    No += 1
                End If
            Next
        End With
        MaxBttnApt = No
        For Ida = MaxBttnApt To 19
            BttnApt(Ida).Visible = False
        Next

        ' Same formula that Dimensionner uses for the button column.
        HMrg_Bord_Bttn = LblChoix.Location.Y + LblChoix.Size.Height + 36 + MaxBttnApt * (BttnApt(0).Size.Height + 2)
        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Toggles the slot between free and blocked. Inside the solution being computed, the box is
    ''' put back without running this handler again. Otherwise the flag is copied to CoBloq, the
    ''' grid is repainted, and it is saved to the source block unless a solution runs or Plantempo
    ''' is set.
    ''' </summary>
    Private Sub CheckCLLibérée_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBloqued.CheckedChanged
        If SaisieActive Then
            If KlsYll.InTheSolEnCours(ColCellEC) Then
                SaisieActive = False
                CheckBloqued.Checked = Not KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre
                SaisieActive = True
                MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Exit Sub
            End If
            KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre = Not CheckBloqued.Checked      'True attribue la cellule à un Gnt,  False = supprime l'affectation

            If KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre Then
                ' Only a slot freed again asks MorfYnt to recompute its gaps.
                If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_EcarDeVisOtt()
            End If

            KlsYll.LLcPln(ColCellEC, LinCellEC).CoBloq = KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre

            MorfYll.Rafraichir_BttnLLc(ColCellEC, LinCellEC)
            MorfYll.Colorer_LblJrs(ColCellEC)

            If Not KlsYll.SolutEnCours Then
                If Not KlsYll.Plantempo Then
                    With KlsYll.LLcPln(ColCellEC, LinCellEC).RefCll
                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = KlsYll.LLcPln(ColCellEC, LinCellEC).LLibre
                        KlsByk.Enreg_Bloc(.IdBlc)
                    End With
                End If
            End If
            Rafraichir()
            If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        End If
    End Sub


    ''' <summary>
    ''' Clears the shared reference, so the next opening creates a new form.
    ''' </summary>
    Private Sub Morf_LLy_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MorfLLy = Nothing
    End Sub

#End Region
#Region "Trait Couleur"
    ''' <summary>
    ''' If the palette dialog was cancelled, PaletteOk is False and no theme entry changes.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        Init_ThèmeChoisi()
    End Sub

    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        Init_ThèmeChoisi()
    End Sub

    ''' <summary>
    ''' CoulForB chooses between the background and foreground entries. ControlNameSelected picks
    ''' which entry receives ChoiCoul. An unknown or empty key changes nothing, and MAJ_Thème then
    ''' runs only for a non-empty key.
    ''' </summary>
    Private Sub Init_ThèmeChoisi()
        If CoulForB Then
            Select Case ControlNameSelected
                Case "LLibre" : MonThème.BCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "Bloqué" : MonThème.BCoulFormYllBttnBloqué.Init(ChoiCoul)
                Case "ZoneSel" : MonThème.BCoulFormYllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol" : MonThème.BCoulFormYllBttnZoneSol.Init(ChoiCoul)
                Case "MorfYll" : MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "PrsPrime" : MonThème.BCoulFormYllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon" : MonThème.BCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelCren" : MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                Case "PanelJour" : MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "LLibre" : MonThème.FCoulFormYllBttnLLibre.Init(ChoiCoul)
                Case "Bloqué" : MonThème.FCoulFormYllBttnBloqué.Init(ChoiCoul)
                Case "ZoneSel" : MonThème.FCoulFormYllBttnZoneSel.Init(ChoiCoul)
                Case "ZoneSol" : MonThème.FCoulFormYllBttnZoneSol.Init(ChoiCoul)
                Case "MorfYll" : MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "PrsPrime" : MonThème.FCoulFormYllPrsPrime.Init(ChoiCoul)
                Case "PrsSecon" : MonThème.FCoulFormAllPrsSecon.Init(ChoiCoul)
                Case "PanelCren" : MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                Case "PanelJour" : MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Panels alternate colours by day: DayOfWeek Mod 2 = 0 (Sunday, Tuesday, Thursday,
    ''' Saturday) takes the LblOTT colours. ControlName_PanelJour uses the same test.
    ''' </summary>
    Public Sub Colorer_PanelJour()
        If KlsYll.Hrs_Pln(ColCellEC).DayOfWeek Mod 2 = 0 Then
            PanelJour.BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
            PanelJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
        Else
            PanelJour.BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
            PanelJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
        End If
        ValMaxJour.BackColor = PanelJour.BackColor
        ValMaxJour.ForeColor = PanelJour.ForeColor
        ValMinJour.BackColor = PanelJour.BackColor
        ValMinJour.ForeColor = PanelJour.ForeColor
        LblTitrJournalier.BackColor = PanelJour.BackColor
        LblTitrJournalier.ForeColor = PanelJour.ForeColor
        LblCptJournalier.BackColor = PanelJour.BackColor
        LblCptJournalier.ForeColor = PanelJour.ForeColor
        LblMaxJour.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
        LblMaxJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
        ' The minimum caption is highlighted like the maximum only when the option is set.
        ' Otherwise it blends into the panel.
        If My_Settings_OptyMinARéal Then
            LblMinJour.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxEtMinHeb
            LblMinJour.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxEtMinHeb
        Else
            LblMinJour.BackColor = PanelJour.BackColor
            LblMinJour.ForeColor = PanelJour.ForeColor
        End If

        ' PanelCren always takes PanelJour's day colours.
        PanelCren.BackColor = PanelJour.BackColor
        PanelCren.ForeColor = PanelJour.ForeColor
        LblTitrDurée.BackColor = PanelCren.BackColor
        LblTitrDurée.ForeColor = PanelCren.ForeColor
        LblCptDurée.BackColor = PanelCren.BackColor
        LblCptDurée.ForeColor = PanelCren.ForeColor
    End Sub

    ''' <summary>
    ''' The colours depend on whether the column's group is primary. PanelPrest and LblPrest copy
    ''' BttnAPourv.
    ''' </summary>
    Public Sub Colorer_PanelPrest()
        If KlsYll.EstGnt_Primaire(ColCellEC) Then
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

    ''' <summary>
    ''' The white-background option stretches BGList(NoBGy) over the form and uses black labels.
    ''' Otherwise the theme's form colours apply. Both labels stay transparent over either
    ''' background.
    ''' </summary>
    Public Sub Colorer_Me()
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
        LblDgt.BackColor = Color.Transparent
        LblChoix.BackColor = Color.Transparent

    End Sub

    ''' <summary>
    ''' Reapplies every themed colour of this form, then repaints it.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_PanelJour()
        Colorer_PanelPrest()
        Rafraichir_BttnsApt()
        SaisieActive = False
        Rafraichir_CheckLibre()
        SaisieActive = True
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores the edited theme at the current theme index and saves it. It then repaints only what
    ''' uses the changed entry, across the open forms.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)

        Select Case ControlNameSelected
            ' The form colour is shared, so the grid, MorfYnt, MorfYtt and FormIMP are repainted
            ' too, where they are open.
            Case "MorfYll" : Colorer_Me() : MorfYll.Colorer_Me() : MorfYll.ColorAll_BttnLLc() : MorfYll.ColorAll_LblLLc()
                If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Me()
                If MorfYtt IsNot Nothing Then MorfYtt.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
            ' Columns 0 to ColMaxYll of the grid's group buttons are repainted.
            Case "PrsPrime", "PrsSecon" : Colorer_PanelPrest() : MorfYll.ColorAll_BttnPrs(0, ColMaxYll)

            Case "LLibre", "Bloqué", "ZoneSol", "ZoneSel"
                If MorfYll IsNot Nothing Then
                    MorfYll.ColorAll_BttnLLc()
                    If ControlNameSelected = "ZoneSol" Then MorfYll.Colorer_BttnZoneSol_Only()
                End If

                Colorer_BttnVac()
                ' Only the selected columns, PremKoyll to DernKoyll, are repainted for ZoneSel.
                If ControlNameSelected = "ZoneSel" Then If MorfYll IsNot Nothing Then MorfYll.ColorAll_BttnPrs(PremKoyll, DernKoyll)
                Rafraichir_CheckLibre()
                If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_BttnAttribuées()

            Case "PanelJour", "PanelCren"
                Colorer_PanelJour()
                If MorfYll IsNot Nothing Then
                    MorfYll.Colorer_AllLblOTT()
                    MorfYll.ColorAll_LblLLc()
                End If
                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_PanelJour()
        End Select
        ' Cleared so that a later palette choice without a new click edits nothing.
        ControlNameSelected = ""

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Unlike BttnVac, a click on the form marks the whole selected range as "ZoneSel".
    ''' </summary>
    Private Sub Morf_LLy_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            If .LLibre Then
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    ControlNameSelected = "ZoneSel"
                ElseIf .Coll >= KlsYll.PreColOtt And .Coll <= KlsYll.DerColOtt Then
                    ControlNameSelected = "LLibre"
                Else
                    ControlNameSelected = "MorfYll"
                End If
            Else
                ControlNameSelected = "Bloqué"
            End If
        End With
    End Sub
#End Region
#Region "MorfVac - MorfGnt"
    ''' <summary>
    ''' Opens or reuses the task sheet as an MDI child. The three Recal flags are cleared while
    ''' positioning, and RecalFormVac is set again after the sheet is shown.
    ''' </summary>
    Private Sub BttnVac_Click(sender As Object, e As EventArgs) Handles BttnVac.Click
        'Ouvre Morf_VAC pour voir l'Ana Vac
        Dim NoTask As Integer = Klsvac.Index_LstVak(BttnVac.Text)
        RecalFormVac = False            'pour empêcher le basculemant automatique ds la sub Posi
        RecalFormDgt = False
        RecalFormGnt = False

        ' Both index 0 and a not-found task skip opening Morf_VAC.
        If NoTask > 0 Then
            If MorfVac Is Nothing Then
                MorfVac = New Morf_VAC()
                MorfVac.MdiParent = FormParent
                MorfVac.Visible = False
                RecalFormVac = True
            End If
            MorfVac.Montrer_Fiche(NoTask)
            RecalFormVac = True             'Pour que le prochain clic rebascule sur Morf_VAC, s'il a été repoussé en arrière
            PosiMorf()
            MorfVac.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The group is looked up by the combo's text. A name that is not found gives -1, and nothing
    ''' opens.
    ''' </summary>
    Private Sub BttnAPourv_Click(sender As Object, e As EventArgs) Handles BttnAPourv.Click
        'Ouvre Morf_GNT pour voir l'Ana Humain
        Dim NoGnt As Integer = Klsgnt.Index_LstGnt(ComboGnt.Text)
        RecalFormVac = False
        RecalFormDgt = False
        RecalFormGnt = False

        If NoGnt > -1 Then
            If MorfGnt Is Nothing Then
                MorfGnt = New Morf_GNT()
                MorfGnt.MdiParent = FormParent
                MorfGnt.Visible = False
                RecalFormGnt = True
            End If
            MorfGnt.Montrer_Fiche(NoGnt)
            RecalFormGnt = True             'Pour que le prochain clic rebascule sur Morf_GNT, s'il a été repoussé en arrière
            PosiMorf()
            MorfGnt.Focus()
        End If

    End Sub
#End Region
#Region "Unification Formes - Redim_Controls + Panels Label"
    ''' <summary>
    ''' Same even or odd day test as Colorer_PanelJour. On even days the PanelJour key edits the
    ''' LblOTT entries. On odd days the PanelCren key edits the Lbl entries, as mapped in
    ''' Init_ThèmeChoisi.
    ''' </summary>
    Private Sub ControlName_PanelJour()
        If KlsYll.Hrs_Pln(ColCellEC).DayOfWeek Mod 2 = 0 Then ControlNameSelected = "PanelJour" Else ControlNameSelected = "PanelCren"
    End Sub
    Private Sub PanelJour_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelJour.MouseDown, PanelCren.MouseDown, LblCptDurée.MouseDown, LblTitrDurée.MouseDown
        ControlName_PanelJour()
    End Sub

    Private Sub BttnAPourv_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnAPourv.MouseDown, LblPrest.MouseDown, PanelPrest.MouseDown
        If KlsYll.EstGnt_Primaire(ColCellEC) Then ControlNameSelected = "PrsPrime" Else ControlNameSelected = "PrsSecon"
    End Sub

    ''' <summary>
    ''' Folds or unfolds the light layout. Only the height and the visible extension button change,
    ''' and no scaling is redone.
    ''' </summary>
    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        ExtensVOk = Not (ExtensVOk)
        RedimLLyControls = False
        Dimensionner()
    End Sub

    ''' <summary>
    ''' Follows the priority of Colorer_BttnVac, so the palette edits the colour in view.
    ''' </summary>
    Private Sub ControlName_BttnSelected()
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            If .LLibre Then
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    If KlsYll.ZoneSelect_Only() Then
                        ControlNameSelected = "ZoneSel"
                    Else
                        ControlNameSelected = "ZoneSol"
                    End If
                ElseIf .Coll >= KlsYll.PreColOtt And .Coll <= KlsYll.DerColOtt Then
                    ControlNameSelected = "LLibre"
                Else
                    ControlNameSelected = "MorfYll"
                End If
            Else
                ControlNameSelected = "Bloqué"
            End If
        End With
    End Sub

    Private Sub BttnVac_MouseDown(sender As Object, e As MouseEventArgs) Handles BttnVac.MouseDown
        ControlName_BttnSelected()
    End Sub

    Private Sub SaveBloc_RanGnt(Index_G As Integer)
        If Not KlsYll.SolutEnCours And Not KlsYll.Plantempo Then
            For i As Integer = 0 To 20
                With KlsYll.LLcPln(ColCellEC, i).RefCll
                    If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).RanGnt = Index_G
                    End If
                End With
            Next
            If KlsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc >= 0 Then
                KlsByk.Enreg_Bloc(KlsYll.LLcPln(ColCellEC, LinCellEC).RefCll.IdBlc)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches between the full and light layouts, rebuilds the layout without scaling, then
    ''' refreshes the content.
    ''' </summary>
    Private Sub BttnLight_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        My.Settings.CellYFull = Not My.Settings.CellYFull
        RedimLLyControls = False
        Construire()
        Rafraichir()
    End Sub

    ''' <summary>
    ''' Only a user choice that names a listed item is applied. The group is found by name because
    ''' the combo lists only the groups accepted by Est_IdUtil. The column's PrsPln is then rebuilt
    ''' before the group is saved and the column refreshed.
    ''' </summary>
    Private Sub ComboGnt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGnt.SelectedIndexChanged
        If SaisieActive = False Then Exit Sub
        If ComboGnt.Items.Contains(ComboGnt.Text) Then
            Dim Index_G As Integer = Klsgnt.Index_LstGnt(ComboGnt.Text)
            KlsYll.IdGnt_Col(ColCellEC) = Index_G
            KlsYll.ACTU_PrsPln(ColCellEC)
            'ENREGISTREMENT EN MODE POINT (Re)  DE LA CLS BLOC D'ORIGINE
            SaveBloc_RanGnt(Index_G)
            RefreshAll_ColEnCours()
        End If
    End Sub
#End Region

End Class
