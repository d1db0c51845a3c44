' Sets up the form's controls and draws raised 3D borders: it sizes, positions, sets fonts for and
' translates the controls, and paints bevels on buttons, panels and the window frame. DimInit
' stores fixed base sizes in shared fields and applies some of them, and Construire_Bases then
' reads those fields and the resulting control sizes to place everything else, so DimInit has to
' run first. Construire_Bases chains positions: most controls are placed relative to ones placed
' just before, so reordering its statements moves things. Redim_Controls scales the control tree
' by a coefficient and sets the edge margins. The paint handlers swallow any exception, so a
' failed paint just leaves a border undrawn.
#Region "Imports"

Imports System.ComponentModel
Imports System.Drawing.Image
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
#End Region ' Imports 

Partial Public Class Morf_Dgt
    Inherits System.Windows.Forms.Form

#Region "Designer"

#End Region ' Designer

#Region "Redim controles selon coeff"

    ''' <summary>
    ''' The margins are set even when Coeff is 1, which gives 22 and 46; with Coeff 1.5 they become
    ''' 18 + 6 = 24 and 36 + 15 = 51.
    ''' </summary>
    Private Sub Redim_Controls(Coeff As Double)

        ' A coefficient of exactly 1 skips both recursive passes over the controls, so sizes stay
        ' as they are.
        If Coeff <> 1 Then
            InitControlSizesRecursive(Controls)
            ResizeControlsRecursive(Controls, Coeff)
        End If

        BordDroit = 18 + 4 * Coeff
        BordBas = 36 + 10 * Coeff

    End Sub

#End Region ' Redim controles selon coeff

#Region "3DBorduresDessin"

    ''' <summary>
    ''' The sender is taken as Object and Width and Height are read late-bound, so this handler only
    ''' works on a sender that exposes those members; the border covers its whole client area.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)

        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)

    End Sub

    ''' <summary>
    ''' Paints a bevel: light gradient strips along the top and left, and darker gradient lines
    ''' along the bottom and right, with a thickness (Alti) that grows with the panel height.
    ''' </summary>
    Private Sub Panel_Biseau(sender As Object, e As PaintEventArgs)
        Try

            Dim largeur As Integer = sender.Width
            Dim hauteur As Integer = sender.Height
            Dim Alti As Integer = 1
            ' Heights up to 115 give 1 px, 116 to 140 give 2 px, and above 140 give 3 px; for
            ' example, a panel 120 high gets Alti 2.
            If hauteur > 115 Then
                Alti = 2
            End If
            If hauteur > 140 Then
                Alti = 3
            End If
            Dim g As Graphics = e.Graphics

            ' The gradient spans the full panel height, so the left strip fades from white at the
            ' top to light gray at the bottom while the thin top strip stays near white.
            Using TL As New LinearGradientBrush(
                New Rectangle(0, 0, largeur, hauteur),
                Color.White, Color.LightGray, LinearGradientMode.Vertical)

                g.FillRectangle(TL, New Rectangle(0, 0, largeur - 1, Alti))
                g.FillRectangle(TL, New Rectangle(0, 0, Alti, hauteur - 1))

            End Using

            ' The pen is built on the gradient brush, and both are disposed together when the
            ' Using block ends.
            Using BR As New LinearGradientBrush(
                New Rectangle(0, 0, largeur, hauteur),
                Color.LightGray,
                Color.Gray,
                  LinearGradientMode.Vertical),
                  BRPen As New Pen(BR)

                ' The two outer bottom and right lines are always drawn, so the dark edge is at
                ' least 2 px even when Alti is 1; each higher Alti adds one more inset line on
                ' each side.
                g.DrawLine(BRPen, 0, hauteur - 1, largeur, hauteur - 1)
                g.DrawLine(BRPen, 1, hauteur - 2, largeur - 1, hauteur - 2)

                g.DrawLine(BRPen, largeur - 1, 0, largeur - 1, hauteur - 1)
                g.DrawLine(BRPen, largeur - 2, 1, largeur - 2, hauteur - 2)

                If Alti > 1 Then
                    g.DrawLine(BRPen, 2, hauteur - 3, largeur - 2, hauteur - 3)
                    g.DrawLine(BRPen, largeur - 3, 2, largeur - 3, hauteur - 3)
                End If
                If Alti > 2 Then
                    g.DrawLine(BRPen, 3, hauteur - 4, largeur - 3, hauteur - 4)
                    g.DrawLine(BRPen, largeur - 4, 3, largeur - 4, hauteur - 4)
                End If
                If Alti > 3 Then
                    g.DrawLine(BRPen, 4, hauteur - 5, largeur - 4, hauteur - 5)
                    g.DrawLine(BRPen, largeur - 5, 4, largeur - 5, hauteur - 5)
                End If

            End Using
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Draws on the window device context rather than the client area, so the rectangle in window
    ''' coordinates (0, 0, Width, Height) puts the raised border on the form's outer edge.
    ''' </summary>
    Public Sub Redraw3DBorder()

        Try
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)

            ' A zero handle means no device context was obtained, so nothing is drawn and nothing
            ' is released.
            If hdc <> Nothing Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    Dim ClientRect As Rectangle = New Rectangle(0, 0, Me.Width, Me.Height)
                    Call ControlPaint.DrawBorder3D(g, ClientRect, Border3DStyle.Raised)
                End Using
                ' Released only after the Using block has disposed the Graphics, so the Graphics
                ' object is finished with the device context before it is handed back.
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region ' 3DBorduresDessin

#Region "Form Paint 3D"

    ''' <summary>
    ''' Runs on every Paint of the form, so the outer border is drawn again each time the form
    ''' repaints.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint

        Redraw3DBorder()

    End Sub

#End Region ' Form Paint 3D

#Region "Dimensionnement contrôles"

    ''' <summary>
    ''' Base sizes are unscaled design values; Construire_Bases reads these fields and the sizes
    ''' applied here to lay out the form.
    ''' </summary>
    Public Sub DimInit()

        InterPanel = 5

        ComboNomDgt_Lar = 135 : ComboNomDgt_Hau = 23

        TxtPrenomDgt_Lar = 107 : TxtPrenomDgt_Hau = 21

        ' pas de redim Hauteur Combo Semaine d'ott
        ComboWeekOtt_Lar = 178
        BttnPlanifPart_Lar = 77

        ComboHebMax_Lar = 60 : ComboHebMax_Hau = 23

        BttnEtendMax_Hau = 24

        BttnSurPlus_Lar = 42 : BttnSurPlus_Hau = 24

        LblObjectif_Lar = 72 : LblObjectif_Hau = 20

        UpDoOttHr_Lar = 52 : UpDoOttHr_Hau = 20

        UpDoOttmn_lar = 40

        HauCheckV = 20
        LarCheckV = 90

        BttnAttribuées_Hau = 25

        LblCompétences_Lar = 98 : LblCompétences_Hau = 22

        LarUpDoV = 45

        Lar_BttnVADActiver = 100

        LocX_Nom = 7 : locY_Nom = 8
        ' Centers the checkbox column under the competences label: 7 + (98 - 90) \ 2 = 11.
        LocX_CheckV = LocX_Nom + (LblCompétences_Lar - LarCheckV) \ 2

        Lar_BttnDepend = 72

        ' The attributed-items button starts 2 px right of the competences label (7 + 98 + 2 =
        ' 107), and its counter label starts 2 px further in (109).
        LocX_BttnAttribuées = LocX_Nom + LblCompétences_Lar + 2
        LocX_LblCptAttribués = LocX_BttnAttribuées + 2

        ' These sizes feed LarGroupeNom in Construire_Bases: 135 + 107 + 6 = 248.
        ComboNomDgt.Size = New Size(ComboNomDgt_Lar, ComboNomDgt_Hau)
        TxtPrenomDgt.Size = New Size(TxtPrenomDgt_Lar, TxtPrenomDgt_Hau)

        ' pas de redim Hauteur Combo Semaine d'ott

        ComboWeekOtt_Hau = ComboWeekOtt.Size.Height

        BttnAjoutDgt_Hau = 25
        BttnPlanifPart_Hau = 23

        ComboDayMax.Size = New Size(ComboHebMax_Lar, ComboHebMax_Hau)
        ComboDayMin.Size = New Size(ComboHebMax_Lar, ComboHebMax_Hau)

        BttnSurPlus.Size = New Size(BttnSurPlus_Lar, BttnSurPlus_Hau)
        BttnDeficit.Size = New Size(BttnSurPlus_Lar, BttnSurPlus_Hau)

        LblObjectif.Size = New Size(LblObjectif_Lar, LblObjectif_Hau)

        UpDoOttHr.Size = New Size(UpDoOttHr_Lar, UpDoOttHr_Hau)
        ' The minutes spinner reuses the hours height, so both spinners line up in one row.
        UpDoOttMn.Size = New Size(UpDoOttmn_lar, UpDoOttHr_Hau)

    End Sub

#End Region ' Dimensionnement contrôles 

#Region "Init Language"

    ''' <summary>
    ''' Copies the current language strings onto the controls, then refreshes the attributed button
    ''' and the week combo so their text follows the same language.
    ''' </summary>
    Public Sub IniLang()
        'Forms Objects text
        ContextMS_DGT.Items.Item(0).Text = COMForm_Palette1_Txt
        ContextMS_DGT.Items.Item(1).Text = COMForm_Palette2_Txt
        BttnAjoutDgt.Text = COMForm_BttnCréer_Txt
        BttnSupprDgt.Text = COMForm_BttnSuppr_Txt
        BttnRenomDgt.Text = COMForm_BttnRenom_Txt
        CheckRenfort.Text = FormDGT_CheckRenfort_Txt
        LblObjectif.Text = Objectif_Txt
        BttnRajoutTot.Text = COMForm_Planifier_Txt
        BttnRetraitTot.Text = COMForm_Retrait_Total_Txt
        LblMaxDay.Text = COMForm_MaxTol_Txt
        LblMinDay.Text = COMForm_MinReq_Txt
        BttnEtendMax.Text = FormDGT_BttnEtendre_Txt
        BttnEtendMin.Text = FormDGT_BttnEtendre_Txt
        BttnAjoutDepend.Text = COMForm_BttnAjout_Txt
        BttnSupprDepend.Text = COMForm_BttnSuppr_Txt
        LblDepend.Text = FormDGT_LblDepend_Txt
        Lbl_Compétences.Text = FormDGT_compétences_Txt
        ' And binds tighter than Or and Not tighter than And, so CyclePartiel is taken from KlsAll
        ' when ModAll is true and from KlsYll otherwise.
        If ModAll And KlsAll.CyclePartiel Or Not ModAll And KlsYll.CyclePartiel Then
            BttnCalerVAD.Text = MorfDGT_CalerVAD_CyclePartiel_Txt
        Else
            BttnCalerVAD.Text = MorfDGT_CalerVAD_Sem_Txt
        End If
        Montrer_BttnAttribuées()
        Rafraichir_ComboWeekOtt()

    End Sub

#End Region ' Init Language

#Region "EdiTeam Mode"

    ''' <summary>
    ''' The name, create, rename, delete and whole-plan buttons show only in edit mode, and partial
    ''' planning is enabled only then; LblDgt is shown exactly when those controls are hidden.
    ''' </summary>
    Public Sub Appli_EdiTeamMode()
        ComboNomDgt.Visible = My.Settings.ModEdiTeam
        TxtPrenomDgt.Visible = My.Settings.ModEdiTeam
        BttnAjoutDgt.Visible = My.Settings.ModEdiTeam
        BttnRenomDgt.Visible = My.Settings.ModEdiTeam
        BttnSupprDgt.Visible = My.Settings.ModEdiTeam
        BttnRajoutTot.Visible = My.Settings.ModEdiTeam
        BttnRetraitTot.Visible = My.Settings.ModEdiTeam
        BttnPlanifPart.Enabled = My.Settings.ModEdiTeam

        LblDgt.Visible = Not My.Settings.ModEdiTeam

    End Sub

#End Region ' EdiTeam Mode

#Region "Initialisation police d'écriture"

    Public Sub FontInit()
        LblDgt.Font = New Font("Palatino Linotype", 10, FontStyle.Regular)

        ComboNomDgt.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        TxtPrenomDgt.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        ComboWeekOtt.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        BttnAjoutDgt.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnRenomDgt.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnSupprDgt.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnPlanifPart.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnRajoutTot.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnRetraitTot.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)

        CheckRenfort.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        ' CheckRenfort gets a fixed width in Construire_Bases (84 px at base sizes), so long
        ' translated text is cut with an ellipsis instead of overflowing.
        CheckRenfort.AutoEllipsis = True

        LblMaxDay.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblMinDay.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        ComboDayMax.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        ComboDayMin.Font = New Font("Times New Roman", 9, FontStyle.Regular)

        BttnSurPlus.Font = New Font("Cambria", 9, FontStyle.Regular)
        BttnDeficit.Font = New Font("Cambria", 9, FontStyle.Regular)

        BttnEtendMax.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnEtendMin.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)

        UpDoOttHr.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
        UpDoOttMn.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

        LblDepend.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        ComboDep.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        BttnAjoutDepend.Font = New Font("Microsoft Tai Le", 7, FontStyle.Regular)
        BttnSupprDepend.Font = New Font("Microsoft Tai Le", 7, FontStyle.Regular)

        Lbl_Compétences.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        BttnAttribuées.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnCalerVAD.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnVADActiver.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)

    End Sub

#End Region ' Initialisation police d'écriture

#Region "Construire Bases"

    ''' <summary>
    ''' Lays out the whole form from the DimInit fields, creates the 20 per-row control groups and
    ''' fills the hour combos; positions depend on the edit-mode setting, which is read and may be
    ''' forced off first.
    ''' </summary>
    Public Sub Construire_Bases()

        ' The dependency panel shows only when the setting is on and ModAll is true.
        PanelDepend.Visible = My.Settings.GestionDepend And ModAll

        Colorer_PanelVisOtt()

        ' Item(0) requires LstVak to hold at least one entry; when its admin code is not blank and
        ' BloquEdit is set, edit mode is turned off in the settings before any layout reads it.
        If Not String.IsNullOrWhiteSpace(Klsvac.LstVak.Item(0).CodAdmin.Trim(" "c)) Then
            If BloquEdit Then
                My.Settings.ModEdiTeam = False
            End If
        End If

        If My.Settings.ModEdiTeam Then
            BttnEdiTeam.ImageIndex = 3
        Else
            BttnEdiTeam.ImageIndex = 2
        End If

        ExtensHOk = True
        ExtensVOk = True

        BttnCalerVAD.TextAlign = ContentAlignment.MiddleCenter

        With Lbl_Compétences
            .Size = New Size(LblCompétences_Lar, LblCompétences_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
        End With

        Bttn_ImporDuModèle.Size = New Size(LarUpDoV, HauCheckV + 2)

        Creer_LblCptAttribués()

        Creer_Lbl_MADCycle()

        Creer_Lbl_ParfEcar_X()

        Creer_Lbl_ParfEcart()

        ComboDayMax.Items.Clear()
        ComboDayMin.Items.Clear()

        Dim I As Integer
        ' Adds EcarKren + 1 items, so an item's index equals its hour count; with EcarKren 3 the
        ' items run from "0 : 00" to "3 : 00", and a negative EcarKren leaves both combos empty.
        For I = 0 To EcarKren
            ComboDayMax.Items.Add(I.ToString + " : 00")
            ComboDayMin.Items.Add(I.ToString + " : 00")
        Next

        ' Hours run from 0 to 99 and minutes from 0 to 59.
        UpDoOttHr.Maximum = 99 : UpDoOttHr.Minimum = 0 : UpDoOttHr.Increment = 1
        UpDoOttMn.Maximum = 59 : UpDoOttMn.Minimum = 0 : UpDoOttMn.Increment = 1

        Bttn_ImporDuModèle.BackgroundImageLayout = ImageLayout.Stretch
        Rafraichir_BttnImporDuModèle()

        Verrouilled = False

        LarGroupeNom = ComboNomDgt.Size.Width + TxtPrenomDgt.Size.Width + 6

        ComboNomDgt.Location = New Point(LocX_Nom, locY_Nom)
        ' Bottom-aligns the first-name box 1 px above the combo's bottom: x = 7 + 135 + 6 = 148, y
        ' = 8 + 23 - 21 - 1 = 9.
        TxtPrenomDgt.Location = New Point(ComboNomDgt.Location.X + ComboNomDgt.Size.Width + 6, ComboNomDgt.Location.Y + ComboNomDgt.Size.Height - TxtPrenomDgt.Size.Height - 1)

        LblDgt.Location = New Point(LocX_Nom, locY_Nom - 1)

        Dim Lar_Bttn As Integer

        ' With LarGroupeNom 248, Lar_Bttn = 82, so the add button is 70 wide and rename 90; delete
        ' gets 248 - 70 - 90 - 1 = 87 and is right-aligned to x 255, so the row spans the name
        ' group with 1 px gaps.
        Lar_Bttn = CInt((LarGroupeNom - 2) / 3)

        BttnAjoutDgt.Size = New Size(Lar_Bttn - 12, BttnAjoutDgt_Hau)
        BttnRenomDgt.Size = New Size(Lar_Bttn + 8, BttnAjoutDgt_Hau)

        BttnAjoutDgt.Location = New Point(ComboNomDgt.Location.X - 1, ComboNomDgt.Location.Y + ComboNomDgt.Size.Height + 6)
        BttnRenomDgt.Location = New Point(BttnAjoutDgt.Location.X + BttnAjoutDgt.Size.Width + 1, BttnAjoutDgt.Location.Y)

        BttnSupprDgt.Size = New Size(LarGroupeNom - BttnAjoutDgt.Size.Width - BttnRenomDgt.Size.Width - 1, BttnAjoutDgt_Hau)
        BttnSupprDgt.Location = New Point(TxtPrenomDgt.Location.X + TxtPrenomDgt.Size.Width - BttnSupprDgt.Size.Width, BttnAjoutDgt.Location.Y)

        ' Integer division: (248 - 16) \ 6 = 38 px per navigation or extension button, and
        ' CheckRenfort gets 2 * 38 + 8 = 84.
        Dim Lar_BttnPréc_Suiv As Integer = (LarGroupeNom - 16) \ 6

        BttnDgtPréc.Size = New Size(Lar_BttnPréc_Suiv, BttnAjoutDgt_Hau)
        BttnDgtSuiv.Size = New Size(Lar_BttnPréc_Suiv, BttnDgtPréc.Size.Height)

        BttnExtensH.Size = New Size(Lar_BttnPréc_Suiv, BttnAjoutDgt_Hau)
        BttnExtensV.Size = New Size(Lar_BttnPréc_Suiv, BttnExtensH.Size.Height)

        CheckRenfort.Size = New Size(2 * Lar_BttnPréc_Suiv + 8, BttnAjoutDgt_Hau)

        ' In edit mode the checkbox sits on its own row below the name buttons; otherwise it takes
        ' the row of the hidden buttons, 2 px lower.
        If My.Settings.ModEdiTeam Then
            CheckRenfort.Location = New Point(ComboNomDgt.Location.X + 1, BttnAjoutDgt.Location.Y + BttnAjoutDgt.Size.Height + 6)
        Else
            CheckRenfort.Location = New Point(ComboNomDgt.Location.X + 1, BttnAjoutDgt.Location.Y + 2)
        End If
        BttnDgtPréc.Location = New Point(CheckRenfort.Location.X + CheckRenfort.Size.Width + 2, CheckRenfort.Location.Y - 1)
        BttnDgtSuiv.Location = New Point(BttnDgtPréc.Location.X + BttnDgtPréc.Size.Width + 2, BttnDgtPréc.Location.Y)

        BttnExtensH.Location = New Point(TxtPrenomDgt.Location.X + TxtPrenomDgt.Size.Width - BttnExtensH.Size.Width, BttnDgtPréc.Location.Y)

        PanelJour.Location = New Point(TxtPrenomDgt.Location.X + TxtPrenomDgt.Size.Width + InterPanel + 2, locY_Nom)

        BttnEdiTeam.Location = New Point(4 + InterPanel, 6)
        ComboWeekOtt.Location = New Point(BttnEdiTeam.Location.X + BttnEdiTeam.Size.Width + InterPanel, BttnEdiTeam.Location.Y)

        ' Applied here, after edit mode may have been forced off above, so visibility matches the
        ' positions computed around it.
        Appli_EdiTeamMode()

        ComboWeekOtt.Size = New Size(ComboWeekOtt_Lar, ComboWeekOtt.Size.Height)

        ' The panel takes the wider of the top row (edit button, week combo, partial-plan button)
        ' and the max row (label, combo, extend button, surplus button); when the max row is
        ' wider, the partial-plan button grows to absorb the difference.
        Paneljour_Lar = 2 * BttnEdiTeam.Location.X + BttnEdiTeam.Size.Width + ComboWeekOtt_Lar + BttnPlanifPart_Lar + 2 * InterPanel
        If LblMaxDay.Size.Width + 2 + ComboDayMax.Size.Width + 2 + BttnEtendMax.Size.Width + 2 + BttnSurPlus.Size.Width + 2 * BttnEdiTeam.Location.X > Paneljour_Lar Then
            Paneljour_Lar = LblMaxDay.Size.Width + 2 + ComboDayMax.Size.Width + 2 + BttnEtendMax.Size.Width + 2 + BttnSurPlus.Size.Width + 2 * BttnEdiTeam.Location.X
            BttnPlanifPart_Lar = Paneljour_Lar - (2 * BttnEdiTeam.Location.X + BttnEdiTeam.Size.Width) - ComboWeekOtt.Size.Width - 2 * InterPanel
        End If

        BttnPlanifPart.Size = New Size(BttnPlanifPart_Lar, BttnPlanifPart_Hau)

        BttnPlanifPart.Location = New Point(ComboWeekOtt.Location.X + ComboWeekOtt.Size.Width + InterPanel, ComboWeekOtt.Location.Y)

        If My.Settings.ModEdiTeam Then
            ' The surplus button is right-aligned with the same margin as the edit button's X (9
            ' at base values); edit mode adds vertical room for the whole-plan row.
            BttnSurPlus.Location = New Point(Paneljour_Lar - BttnSurPlus.Size.Width - BttnEdiTeam.Location.X, BttnRajoutTot.Location.Y + BttnPlanifPart_Hau + 10)
        Else
            BttnSurPlus.Location = New Point(Paneljour_Lar - BttnSurPlus.Size.Width - BttnEdiTeam.Location.X, BttnRajoutTot.Location.Y + 4)
        End If

        ' The extend buttons take whatever width is left between the hour combo and the surplus
        ' button inside the span of the edit button plus the week combo, less 20 px.
        BttnEtendMax.Size = New Size((BttnEdiTeam.Size.Width + ComboWeekOtt.Size.Width) - ComboDayMax.Size.Width - BttnSurPlus.Size.Width - 20, BttnEtendMax_Hau)
        BttnEtendMin.Size = New Size(BttnEtendMax.Size.Width, BttnEtendMax.Size.Height)

        BttnEtendMax.Location = New Point(BttnSurPlus.Location.X - BttnEtendMax.Width - 2, BttnSurPlus.Location.Y)

        ComboDayMax.Location = New Point(BttnEtendMax.Location.X - ComboDayMax.Size.Width - 4, BttnSurPlus.Location.Y)

        LblMaxDay.Location = New Point(BttnEdiTeam.Location.X, ComboDayMax.Location.Y + 4)

        BttnDeficit.Location = New Point(BttnSurPlus.Location.X, BttnSurPlus.Location.Y + BttnSurPlus.Size.Height + 6)
        BttnEtendMin.Location = New Point(BttnEtendMax.Location.X, BttnDeficit.Location.Y)

        ComboDayMin.Location = New Point(ComboDayMax.Location.X, BttnDeficit.Location.Y)

        LblMinDay.Location = New Point(LblMaxDay.Location.X, ComboDayMin.Location.Y + 4)

        ' The panel height ends 8 px below the minimum-hours combo.
        PanelJour.Size = New Size(Paneljour_Lar, ComboDayMin.Location.Y + ComboDayMin.Size.Height + 8)

        BttnRajoutTot.Size = New Size(CInt((PanelJour.Size.Width - InterPanel - 2 * BttnEdiTeam.Location.X) / 2), BttnPlanifPart_Hau)
        BttnRetraitTot.Size = New Size(BttnRajoutTot.Size.Width, BttnRajoutTot.Size.Height)

        ' Half of the free vertical gap between the partial-plan button and the max row, left
        ' after the whole-plan button height, so that row sits centered in the gap.
        Dim InterVert As Integer = CInt((BttnEtendMax.Location.Y - BttnPlanifPart.Location.Y - BttnPlanifPart.Size.Height - BttnRetraitTot.Size.Height) / 2)

        BttnRetraitTot.Location = New Point(PanelJour.Size.Width - BttnRetraitTot.Size.Width - BttnEdiTeam.Location.X, BttnPlanifPart.Location.Y + BttnPlanifPart.Size.Height + InterVert)
        BttnRajoutTot.Location = New Point(BttnEdiTeam.Location.X - 1, BttnRetraitTot.Location.Y)

        ' The view panel runs from the add button's x to 4 px before BttnExtensH and is
        ' bottom-aligned with PanelJour.
        PanelVisOtt.Size = New Size(BttnExtensH.Location.X - BttnAjoutDgt.Location.X - 4, UpDoOttHr.Size.Height + 12)

        PanelVisOtt.Location = New Point(ComboNomDgt.Location.X, PanelJour.Location.Y + PanelJour.Size.Height - PanelVisOtt.Size.Height)

        BttnExtensV.Location = New Point(PanelVisOtt.Location.X + PanelVisOtt.Size.Width - BttnExtensV.Size.Width + 1, BttnDgtPréc.Location.Y)
        BttnRedim.Location = New Point(BttnExtensH.Location.X, PanelVisOtt.Location.Y)
        BttnRedim.Size = New Size(BttnExtensH.Size.Width, PanelVisOtt.Size.Height)

        ' The spinners are placed from the right: minutes, then the label and hours, each 2 px
        ' apart, with a right margin scaled by CoeffPersAff and centered vertically.
        UpDoOttMn.Location = New Point(CInt(PanelVisOtt.Size.Width - UpDoOttMn.Size.Width - 6 * CoeffPersAff), (PanelVisOtt.Size.Height - UpDoOttMn.Size.Height) \ 2)
        LblOttHr.Location = New Point(UpDoOttMn.Location.X - LblOttHr.Size.Width - 2, UpDoOttMn.Location.Y + 1)
        UpDoOttHr.Location = New Point(LblOttHr.Location.X - UpDoOttHr.Size.Width - 2, UpDoOttMn.Location.Y)

        LblObjectif.Size = New Size(LblObjectif_Lar, PanelVisOtt.Size.Height - 8)
        LblObjectif.Location = New Point(6, (PanelVisOtt.Size.Height - LblObjectif.Size.Height) \ 2)

        ' The width makes the button end at the name group's right edge: 7 + 248 - 107 = 148,
        ' which measured from x 107 reaches 255, the first-name box's right edge.
        BttnAttribuées.Size = New Size(PanelVisOtt.Location.X + LarGroupeNom - LocX_BttnAttribuées, BttnAttribuées_Hau)
        ' With width 148, the counter label is (148 - 4) \ 2 = 72 wide and LarVAttrib is CInt(140
        ' / 4) = 35.
        LblCptAttribués.Size = New Size((BttnAttribuées.Size.Width - 4) \ 2, HauCheckV + 2)

        LarVAttrib = CInt((BttnAttribuées.Size.Width - 8) / 4)
        BttnVADActiver.Size = New Size(Lar_BttnVADActiver, BttnAttribuées.Size.Height)

        Dim I1 As Integer

        ' Rows 0 to 19 each get a checkbox or an acquisition combo, chosen by FDgtPrime, plus the
        ' spinner, counter, label and group controls.
        For I1 = 0 To 19
            If My.Settings.FDgtPrime Then
                Creer_CheckV(I1)
            Else
                Creer_ComboAcq(I1)
            End If
            Creer_UpDo_MAD(I1)
            Creer_Cpt_MAD(I1)
            Creer_LblVAPourv(I1)
            Creer_GroupeVAttribs(I1)
        Next

        Colorer_GroupVac()

        If My.Settings.FDgtPrime Then
            Bttn_Glob.Size = New Size(LblCompétences_Lar, LblCompétences_Hau)
        End If

        MaxDesCorr = False

    End Sub

#End Region ' Construire Bases 

End Class
