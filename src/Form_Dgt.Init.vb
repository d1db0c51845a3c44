Imports WindowsApplication.OBase
Imports WindowsApplication.LBase
Partial Public Class Form_Dgt
    Inherits System.Windows.Forms.Form

    '##########      C O N T R O L   A R R A Y       ##########
    ''' <summary>
    ''' Arrays declared with 19 hold 20 items, indices 0 to 19. MemDesMax is 21 by 20.
    ''' </summary>
    Dim ComboAcq(19) As ComboBox, CheckV(19) As CheckBox
    Dim MemDesMax(20, 19) As Integer                               ' Tenue à jour du cumul des contrainte max DESIDERATA
    Dim UpDo_MAD(19) As NumericUpDown, UpDo_MAD_Name(19) As String ' Contrôle des contrainte max par semaine
    Dim ComboAcq_Name(19) As String, ComboTextBack(19) As String   ' Contrôle des compétences acquises
    Dim Cpt_MAD(19), Cpt_VADZon(19) As Label, LblVAPourv(19) As Label ' Compteur des contraintes imposées par la demande
    Dim IndexCombAcq(19), IndexVacApt(19) As Integer               'IndexVacApt: Tenue à jour des VA Aptitude/Foreign. maxi!
    Dim LblVAttrib_NF(19), LblVAttribInd(19), LblVAttribExt(19), LblVAttribFor(19) As Label

    '##########      D I M E N S I O N N E M E N T    ##########
    Dim LarCheckV, LblCompétences_Lar, LblCompétences_Hau As Integer, HauCheckV As Integer = 20, LarUpDoV As Integer = 45, Lar_BttnVADActiver As Integer = 100, LocX_Nom, LocY_Nom, LocX_CheckV, Lar_BttnDepend As Integer
    ''' <summary>
    ''' Field initializers run before the constructor, while LocX_Nom and LblCompétences_Lar are
    ''' still 0, so these start at 0 and 2. DimInit sets the real values, and it adds 2 to the
    ''' first, which this line does not.
    ''' </summary>
    Dim LocX_BttnAttribuées As Integer = LocX_Nom + LblCompétences_Lar, LocX_LblCptAttribués As Integer = LocX_BttnAttribuées + 2
    Dim VEcart As Integer = 8
    Dim ChoixZone As Integer = 0
    '##### Réponses au redim:
    '##### Réponses au redim:

    Private Sub Redim_Controls(ByVal Coeff As Double)
        ' At Coeff 1 the controls keep their current sizes. When scaling,
        ' InitControlSizesRecursive always runs before ResizeControlsRecursive.
        If Coeff <> 1 Then
            InitControlSizesRecursive(Me.Controls)
            ResizeControlsRecursive(Me.Controls, Coeff)
        End If
        ' CInt rounds halves to even. Coeff 1.125 gives 18 + 4.5 = 22.5, which becomes 22, and 36
        ' + 11.25, which becomes 47. These margins are set even when Coeff is 1, giving 22 and 46.
        BordDroit = CInt(18 + 4 * Coeff)
        BordBas = CInt(36 + 10 * Coeff)
    End Sub

    ' - Bouton incrusté sur formulaire:
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' sender is typed Object, so Width and Height are late bound and any control exposing them
        ' can use this handler.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ' - Panel avec picots en coin encadrant la zone client:
    Private Sub Panel_Biseau(ByVal sender As Object, ByVal e As PaintEventArgs)
        ' Permet de délimiter la zone client d'un Panel par l'incrustation de picots sur les 4 coins.

        Try
            Dim Larg As Integer = sender.Width
            Dim Haut As Integer = sender.Height  ' Bord du panel:
            Dim biseau As Integer = 1            ' Biseau:
            ' Bevel depth follows height: up to 115 px gives 1, 116 to 140 gives 2, above 140
            ' gives 3. Each extra step draws one more inner line pair, inset one pixel further.
            If Haut > 115 Then biseau = 2
            If Haut > 140 Then biseau = 3        ' Augmenter l'épaisseur du biseau
            Dim G As Graphics = e.Graphics
            '---------------------------------------------
            ' Picots: 
            Using lgBrush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Larg, Haut), Color.White, Color.LightGray, Drawing2D.LinearGradientMode.Vertical)
                ' Light top and left strips, biseau pixels thick. The darker lines below form the
                ' bottom and right edges, which gives the raised look.
                G.FillRectangle(lgBrush, New Rectangle(0, 0, Larg - 1, biseau))
                G.FillRectangle(lgBrush, New Rectangle(0, 0, biseau, Haut - 1))
            End Using
            '-----------
            Using lgBrush As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Larg, Haut), Color.LightGray, Color.Gray, Drawing2D.LinearGradientMode.Vertical)
                Using p As New Pen(lgBrush)
                    G.DrawLine(p, 0, Haut - 1, Larg, Haut - 1)  ' Bas.dr.ext
                    G.DrawLine(p, 1, Haut - 2, Larg - 1, Haut - 2) ' Bas.dr.int
                    G.DrawLine(p, Larg - 1, 0, Larg - 1, Haut - 1) ' Droite ext
                    G.DrawLine(p, Larg - 2, 1, Larg - 2, Haut - 2) ' Droite int
                    If biseau > 1 Then
                        G.DrawLine(p, 2, Haut - 3, Larg - 2, Haut - 3)  ' Bas.dr.int
                        G.DrawLine(p, Larg - 3, 2, Larg - 3, Haut - 3)  ' Droite int
                    End If
                    If biseau > 2 Then
                        G.DrawLine(p, 3, Haut - 4, Larg - 3, Haut - 4)  ' Bas.dr.int
                        G.DrawLine(p, Larg - 4, 3, Larg - 4, Haut - 4)  ' Droite int
                    End If
                    If biseau > 3 Then
                        G.DrawLine(p, 4, Haut - 5, Larg - 4, Haut - 5)  ' Bas.dr.int
                        G.DrawLine(p, Larg - 5, 4, Larg - 5, Haut - 5)  ' Droite int
                    End If
                End Using
            End Using
        Catch ex As Exception
        End Try

    End Sub
    ' - Corrigère la persistence de l'incrustation du formulaire lors d'un resize.
    Public Sub Redraw3DBorder()
        Try
            ' GetWindowDC covers the whole window, frame included, which is why the rectangle uses
            ' the outer Width and Height rather than ClientSize.
            Dim dc As IntPtr = GetWindowDC(Me.Handle)
            If dc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(dc)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' Every DC from GetWindowDC must go back through ReleaseDC. It is released only
                ' after the Graphics built on it has been disposed.
                ReleaseDC(Me.Handle, dc)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ' - Corrigère la persistence de l'incrustation du formulaire lors d'un resize.
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

    ''' <summary>
    ''' The window is built while hidden. InitializeComponent must come first because every control
    ''' used below is created there.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Initialisation des boutons "systèmes":
        Set_BttnSys(BttnAjoutDgt, Color.Gainsboro)
        Set_BttnSys(BttnRenomDgt, Color.Gainsboro)
        Set_BttnSys(BttnSupprDgt, Color.Gainsboro)
        Set_BttnSys(BttnRajoutTot, Color.Linen)
        Set_BttnSys(BttnRetraitTot, Color.Linen)
        Set_BttnSys(BttnPlanifPart, Color.Linen)
        Set_BttnSys(BttnEtendMax, Color.Linen)
        Set_BttnSys(BttnEtendMin, Color.Linen)
        Set_BttnSys(BttnAttribuées, Color.Silver)
        Set_BttnSys(BttnCalerVAD, Color.Silver)
        Set_BttnSys(BttnVADActiver, Color.Silver)
        Set_BttnSys(BttnObjectif, Color.WhiteSmoke)
        Set_BttnSys(BttnAjoutDepend, Color.Gainsboro)
        Set_BttnSys(BttnSupprDepend, Color.Gainsboro)
        ' Bouton en incruste:
        AddHandler BttnAjoutDgt.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRenomDgt.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprDgt.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRajoutTot.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRetraitTot.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnPlanifPart.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnEtendMax.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnEtendMin.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAttribuées.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnVADActiver.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSurPlus.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnDeficit.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnObjectif.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_ImporDuModèle.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_Glob.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRedim.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnEdiTeam.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAjoutDepend.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprDepend.Paint, AddressOf Bttn_Paint3D

        ' Biseau de panel:
        AddHandler PanelHebdo.Paint, AddressOf Panel_Biseau
        AddHandler PanelDepend.Paint, AddressOf Panel_Biseau

        Me.Visible = False  ' Page invisible jusqu'à l'application de toutes commande

        ' Bouton etendre vertical (transparent, masqué, fond.splay activé):
        With BttnExtensV
            ' With a transparent ForeColor the button text cannot be seen, so only the stretched
            ' background image shows.
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .BackgroundImageLayout = ImageLayout.Stretch
        End With

        ' Bouton etendre horizontal (transparent, masqué, fond.splay activé):
        With BttnExtensH
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .BackgroundImageLayout = ImageLayout.Stretch
        End With
        ' Bouton daigt préc:
        With BttnDgtPréc
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            ' LstFlèches must hold at least two images: index 0 for the previous button, index 1
            ' for the next one.
            .BackgroundImage = LstFlèches.Images(0)
            .BackgroundImageLayout = ImageLayout.Stretch
        End With
        ' Bouton daigt suiv:
        With BttnDgtSuiv
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .BackgroundImage = LstFlèches.Images(1)
            .BackgroundImageLayout = ImageLayout.Stretch
        End With

        'Bouton redimension (transparent, masqué, fond.splay activé):
        With BttnRedim
            .BackColor = Color.Transparent
            .ForeColor = Color.Transparent
            .BackgroundImageLayout = ImageLayout.Stretch
        End With

        ' Bouton global (visibilité et transparence effective):
        With Bttn_Glob
            .BackgroundImageLayout = ImageLayout.Stretch
            .BackgroundImage = My.Resources.Ico_StatDgt
        End With

        '~~~~~~~~~~~~~~~~~~~  I n i t i a l i s a t i o n   d e   l a   p a g e    ~~~~~~~~~~~~~~~~~~~
        IniLang()                       ' - Langue de l'interface utilisateur:
        FontInit()                      ' - Initialise et applique les polices
        DimInit()                       ' - Dimensionne le formulaire
        Construire_Bases()              ' - Fait le design des bases du controls

    End Sub

    '############## R E D I M E N S I O N N E M E N T    &    R E P O S I T I O N ##############
    Public Sub DimInit()

        ' DimInit resets each base size to its unscaled value, so calling it again puts the
        ' controls sized below back to those sizes.
        InterPanel = 4    ' - La valeur par défaut de la taille de l'interpanneau vertical

        ComboNomDgt_Lar = 140
        ComboNomDgt_Hau = 23
        TxtPrenomDgt_Lar = 110
        TxtPrenomDgt_Hau = 21
        ComboWeekOtt_Lar = 180
        BttnPlanifPart_Lar = 79
        ComboHebMax_Lar = 64
        ComboHebMax_Hau = 23
        BttnEtendMax_Hau = 24
        BttnSurPlus_Lar = 42
        BttnSurPlus_Hau = 24
        BttnObjectif_Lar = 84
        UpDoOttHr_Lar = 52
        UpDoOttHr_Hau = 20
        UpDoOttmn_lar = 40
        HauCheckV = 20
        BttnAttribuées_Hau = 25      ' Hauteur de la ligne de check des compétences
        LarCheckV = 90
        LblCompétences_Lar = 98
        LblCompétences_Hau = 22
        LarUpDoV = 45
        Lar_BttnVADActiver = 100
        LocX_Nom = 7
        LocY_Nom = 8
        ' Centres the check box under the label: 7 + (98 - 90) \ 2 = 11. Integer division drops an
        ' odd remainder.
        LocX_CheckV = LocX_Nom + (LblCompétences_Lar - LarCheckV) \ 2   ' Centrer le bouton checké sous le label
        Lar_BttnDepend = 72
        ' With the values above this gives 7 + 98 + 2 = 107, which puts the counter label at 109.
        LocX_BttnAttribuées = LocX_Nom + LblCompétences_Lar + 2         ' Position du bouton "Attribuées"
        LocX_LblCptAttribués = LocX_BttnAttribuées + 2                            ' Position du bouton compteur

        ComboNomDgt.Size = New Size(ComboNomDgt_Lar, ComboNomDgt_Hau)
        TxtPrenomDgt.Size = New Size(TxtPrenomDgt_Lar, TxtPrenomDgt_Hau)
        ' FontInit runs before DimInit, so this reads the height after the Times New Roman 10 font
        ' is applied. A ComboBox height follows its font, so it is read back rather than set.
        ComboWeekOtt_Hau = ComboWeekOtt.Size.Height
        BttnAjoutDgt_Hau = 25
        BttnPlanifPart_Hau = 23
        ' The min and max combos share one size. So do the surplus and deficit buttons, and the
        ' two overtime spinners share one height.
        ComboHebMax.Size = New Size(ComboHebMax_Lar, ComboHebMax_Hau)
        ComboHebMin.Size = New Size(ComboHebMax_Lar, ComboHebMax_Hau)
        BttnSurPlus.Size = New Size(BttnSurPlus_Lar, BttnSurPlus_Hau)
        BttnDeficit.Size = New Size(BttnSurPlus_Lar, BttnSurPlus_Hau)
        UpDoOttHr.Size = New Size(UpDoOttHr_Lar, UpDoOttHr_Hau)
        UpDoOttMn.Size = New Size(UpDoOttmn_lar, UpDoOttHr_Hau)

    End Sub

    '##################################   P O L I C E S   ############################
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
        ' AutoEllipsis cuts text that is too long for the control with an ellipsis and shows the
        ' full text as a tooltip on hover.
        CheckRenfort.AutoEllipsis = True
        LblMaxHeb.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        LblMinHeb.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        ComboHebMax.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        ComboHebMin.Font = New Font("Times New Roman", 9, FontStyle.Regular)
        BttnSurPlus.Font = New Font("Cambria", 9, FontStyle.Regular)
        BttnDeficit.Font = New Font("Cambria", 9, FontStyle.Regular)
        BttnEtendMax.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnEtendMin.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnObjectif.Font = New Font("Microsoft Tai Le", 8, FontStyle.Regular)
        BttnObjectif.AutoEllipsis = True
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

    '################################       L A N G U A G E   ############################
    Public Sub IniLang()

        ' The context menu must hold at least two items, since indexes 0 and 1 are set here.
        ContextMS_DGT.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_DGT.Items(1).Text = COMForm_Palette2_Txt
        BttnAjoutDgt.Text = COMForm_BttnCréer_Txt
        BttnSupprDgt.Text = COMForm_BttnSuppr_Txt
        BttnRenomDgt.Text = COMForm_BttnRenom_Txt
        CheckRenfort.Text = FormDGT_CheckRenfort_Txt
        BttnObjectif.Text = Objectif_Txt
        BttnRajoutTot.Text = COMForm_Planifier_Txt                 ' Rajout/ retiré total soit "Planifier"
        BttnRetraitTot.Text = COMForm_Retrait_Total_Txt
        LblMaxHeb.Text = COMForm_MaxTol_Txt
        LblMinHeb.Text = COMForm_MinReq_Txt
        BttnEtendMax.Text = FormDGT_BttnEtendre_Txt
        BttnEtendMin.Text = FormDGT_BttnEtendre_Txt
        BttnAjoutDepend.Text = COMForm_BttnAjout_Txt               ' Ajouter dépendance
        BttnSupprDepend.Text = COMForm_BttnSuppr_Txt               ' Supprimer dépendance
        LblDepend.Text = FormDGT_LblDepend_Txt
        Lbl_Compétences.Text = FormDGT_compétences_Txt             ' Intitulé cadre résident

        ' ModAll decides whose CyclePartiel counts, ClsAll or ClsYll. A partial cycle takes
        ' precedence over CycleMensuel.
        If (ModAll And ClsAll.CyclePartiel) Or (Not ModAll And ClsYll.CyclePartiel) Then
            BttnCalerVAD.Text = FormDGT_CalerVAD_CyclePartiel_Txt
        Else
            If CycleMensuel Then
                BttnCalerVAD.Text = FormDGT_CalerVAD_Mois_Txt
            Else
                BttnCalerVAD.Text = FormDGT_CalerVAD_Cycle_Txt
            End If
        End If

        Montrer_BttnAttribuées() ' Permet de faire le décompte des compétences non encore attribuées
        Rafraichir_ComboWeekOtt() 'Libelles du combo weekotte

    End Sub
    ''' <summary>
    ''' Reads My.Settings.ModEdiTeam on each call, so a changed setting shows only once this is
    ''' called again. With the setting off, name entry and team buttons are hidden, BttnPlanifPart
    ''' stays visible but disabled, and LblDgt is shown instead.
    ''' </summary>
    Sub Appli_EdiTeamMode()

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

End Class
