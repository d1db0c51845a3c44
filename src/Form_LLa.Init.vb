' Builds this form's interface in code and lays it out from measured control sizes. The
' constructor sets metrics and fonts, calls Creer_LblPrs, Creer_CheckApt and Creer_BttnApt for
' each index 0 to 19, fills the hour and minute combo boxes, and then calls Construire. Construire
' sets the texts through IniLang and picks the full or light layout from My.Settings.CellAFull;
' both layouts store the final width in LLa_Width. IniLang and the tooltip methods read the flags
' of ClsAll.LLcPln(ColCellEC, LinCellEC), so their texts follow whichever cell those indexes
' select. Paint handlers give the borderless form and chosen controls a raised 3D edge.
Partial Public Class Form_LLa
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each array is declared with upper bound 19, so it holds twenty slots, indexes 0 to 19. Every
    ''' loop in the form uses that range, and the constructor fills all slots through the Creer_
    ''' calls before Construire or BullAide_init reads them.
    ''' </summary>
    Public BttnApt(19) As Button
    Public CheckApt(19) As CheckBox
    Public LblPrs(19) As Label


#Region "Relief"

    'Affichage de bord 3D de la page
    Public Sub Redraw3DBorder()

        ' Permet de mettre un effet 3D à la fenêtre sans bordure

        Try
            ' GetWindowDC returns a device context for the whole window, not only the client area.
            ' That is why a rectangle from 0,0 with the form's Width and Height covers the outer
            ' edge of the window.
            Dim m_hDC As IntPtr = GetWindowDC(Handle)
            If m_hDC <> IntPtr.Zero Then
                ' The Using block disposes the Graphics before the device context is released
                ' below, so the context is not freed while something still draws on it.
                Using g As Graphics = Graphics.FromHdc(m_hDC)
                    Dim rect As New Rectangle(0, 0, Width, Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' Hands back the device context taken from GetWindowDC. This only runs when that
                ' call returned a non-zero handle.
                ReleaseDC(Handle, m_hDC)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every Paint of the form, so the raised border is drawn again each time the window
    ''' repaints.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Call Redraw3DBorder()
    End Sub

#End Region

#Region "Init Interface"

    ''' <summary>
    ''' Sets the pixel metrics that the layout code reads, for example EcartBttn, BordBas1 and
    ''' BttnAPourv_Hau in Construire_Full and Construire_Light. It then applies the fixed sizes. The
    ''' constructor calls it before any control is placed.
    ''' </summary>
    Public Sub DimInit()
        LarBttnExtens = 30
        ' Only the width of the extension buttons changes; each button keeps its designer height.
        BttnExtensH.Size = New Size(LarBttnExtens, BttnExtensH.Size.Height)
        BttnExtensV.Size = New Size(LarBttnExtens, BttnExtensV.Size.Height)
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
        ComboHr_Lar = 52
        ComboHr_Hau = 21
        ComboMn_Lar = 40
        ComboGnt_Lar = 108
        ComboGnt_Hau = 23
        BttnAPourv_Hau = 29
        ' BttnVac is made 4 px taller than BttnVac_Hau, so with the values above it is 80 by 28.
        BttnVac.Size = New Size(BttnVac_Lar, BttnVac_Hau + 4)
        CombAnnexeHr.Size = New Size(ComboHr_Lar, ComboHr_Hau)
        ' The minute combos take the hour combo height ComboHr_Hau, so both combos on a row have
        ' the same height.
        CombAnnexeMn.Size = New Size(ComboMn_Lar, ComboHr_Hau)
        ComboJourHr.Size = New Size(ComboHr_Lar, ComboHr_Hau)
        ComboJourMn.Size = New Size(ComboMn_Lar, ComboHr_Hau)
        ComboGnt.Size = New Size(ComboGnt_Lar, ComboGnt_Hau)
    End Sub

    ''' <summary>
    ''' The fonts must be set before Construire, because the layout reads control widths and heights
    ''' after their texts are set. A font change made after layout would leave those measurements
    ''' out of date.
    ''' </summary>
    Public Sub FontInit()
        LblDgt.Font = (New Font("Times New Roman", 12, FontStyle.Regular))
        ComboVac.Font = (New Font("Microsoft Sans Serif", 9, FontStyle.Regular))
        BttnVac.Font = (New Font("century", 8, FontStyle.Regular))
        CheckBloqued.Font = (New Font("Georgia", 11, FontStyle.Regular))
        CheckDDispo.Font = (New Font("Georgia", 11, FontStyle.Regular))
        CheckExterne.Font = (New Font("Georgia", 11, FontStyle.Regular))
        CheckForced.Font = (New Font("Georgia", 11, FontStyle.Regular))
        LblPlage.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Bold))
        LblDebPla.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Regular))
        Lblà.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Regular))
        LblFinPla.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Regular))
        LblAnnexe.Font = (New Font("Georgia", 9, FontStyle.Regular))
        CombAnnexeHr.Font = (New Font("Times New Roman", 9, FontStyle.Regular))
        CombAnnexeMn.Font = (New Font("Times New Roman", 9, FontStyle.Regular))
        LblExtraHr.Font = (New Font("Times New Roman", 9, FontStyle.Bold))
        LblTitrDurée.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Bold))
        LblCptDurée.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Regular))
        LblDuréeLimite.Font = (New Font("Georgia", 10, FontStyle.Italic))
        ComboJourHr.Font = (New Font("Times New Roman", 9, FontStyle.Regular))
        ComboJourMn.Font = (New Font("Times New Roman", 9, FontStyle.Regular))
        LblJourHr.Font = (New Font("Times New Roman", 9, FontStyle.Bold))
        LblTitrHebdo.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Bold))
        LblCptHebdo.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Regular))
        LblMaxHeb.Font = (New Font("Georgia", 10, FontStyle.Italic))
        ValMaxHeb.Font = (New Font("Microsoft Sans Serif", 9, FontStyle.Regular))
        LblMinHeb.Font = (New Font("Georgia", 10, FontStyle.Italic))
        ValMinHeb.Font = (New Font("Microsoft Sans Serif", 9, FontStyle.Regular))
        LblTitrCons.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Bold))
        LblCptCons.Font = (New Font("Microsoft Sans Serif", 10, FontStyle.Regular))
        CheckPolyvac.Font = (New Font("Georgia", 10, FontStyle.Italic))
        LblPrest.Font = (New Font("Microsoft Sans Serif", 11, FontStyle.Regular))
        ComboGnt.Font = (New Font("Microsoft Sans Serif", 9, FontStyle.Regular))
        BttnAPourv.Font = (New Font("Georgia", 9, FontStyle.Regular))
        LbLFiltraV.Font = (New Font("Georgia", 9, FontStyle.Regular))
        LblChoix.Font = (New Font("Georgia", 9, FontStyle.Regular))
    End Sub

    ''' <summary>
    ''' Sets the tooltips that depend on the current cell and does nothing when InfoBulles is off.
    ''' It uses BullAide, which BullAide_init creates just before calling it.
    ''' </summary>
    Private Sub BullAide_Sub()
        Dim IndColor As Integer
        If My.Settings.InfoBulles Then
            With BullAide
                ' BttnApt gets the v2 tooltip only when the cell is Forced and not Externe. Forced
                ' with Externe, or not Forced, gives v1.
                If ClsAll.LLcPln(ColCellEC, LinCellEC).Forced And Not ClsAll.LLcPln(ColCellEC, LinCellEC).Externe Then
                    For IndColor = 0 To 19
                        .SetToolTip(BttnApt(IndColor), BullAid_BttnApt_v2_Txt)
                    Next
                Else
                    For IndColor = 0 To 19
                        .SetToolTip(BttnApt(IndColor), BullAid_BttnApt_v1_Txt)
                    Next
                End If
                ' DDispo False selects the v1 text for ComboVac and True selects v2.
                If Not ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo Then
                    .SetToolTip(ComboVac, BullAid_ComboVac_v1_Txt)
                Else
                    .SetToolTip(ComboVac, BullAid_ComboVac_v2_Txt)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tooltip component from scratch.
    ''' </summary>
    Public Sub BullAide_init()
        ' Disposes the previous ToolTip before replacing it, so repeated calls do not keep earlier
        ' instances with their tips attached. When InfoBulles is off, BullAide is left as Nothing.
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' ToolTip delays are in milliseconds.
                .AutoPopDelay = 6000 ' 6 sec
                .InitialDelay = 2000 ' 2 sec
                .ReshowDelay = 500 ' 1/2 sec
                Dim IndColor As Integer
                For IndColor = 0 To 19
                    .SetToolTip(CheckApt(IndColor), BullAid_CheckApt_Txt)
                    .SetToolTip(LblPrs(IndColor), BullAid_LblPrs_Txt)
                Next
                .SetToolTip(CheckDDispo, BullAid_CheckDDispo_Txt)
                .SetToolTip(CheckForced, BullAid_CheckForced_Txt)
                .SetToolTip(CheckExterne, BullAid_CheckExterne_Txt)
                .SetToolTip(CheckBloqued, BullAid_CheckLLibre_Txt)
                .SetToolTip(LblTitrHebdo, BullAid_LblTitrHebdo_Txt)
                .SetToolTip(LblTitrCons, BullAid_LblTitrCons_Txt)
                .SetToolTip(ComboGnt, BullAid_ComboGnt_Txt)
                .SetToolTip(LblAnnexe, BullAid_LblAnnexe_Txt)
                .SetToolTip(CheckPolyvac, BullAid_CheckPolyVac_Txt)

                ' Adds the cell-dependent tips after the fixed ones, reusing the same ToolTip.
                BullAide_Sub()

                .IsBalloon = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Assigns all display texts from the string fields and first refreshes the three combo
    ''' contents. It runs at the start of each Construire, so the texts are in place before the
    ''' layout measures them.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_LLa.Items.Item(0).Text = COMForm_Palette1_Txt
        ContextMS_LLa.Items.Item(1).Text = COMForm_Palette2_Txt
        Rafraichir_ComboGnt()
        Rafraichir_GntEnCours()
        Rafraichir_ComboVac()
        ' The flag-to-text mapping is not the same for each box. DDispo True gives v1, Forced True
        ' gives v2, and LLibre True gives v1.
        If ClsAll.LLcPln(ColCellEC, LinCellEC).DDispo Then
            CheckDDispo.Text = FormLLa_CheckDDispo_v1_Txt
        Else
            CheckDDispo.Text = FormLLa_CheckDDispo_v2_Txt
        End If
        If ClsAll.LLcPln(ColCellEC, LinCellEC).Forced Then
            CheckForced.Text = FormLLa_CheckForced_v2_Txt
        Else
            CheckForced.Text = FormLLa_CheckForced_v1_Txt
        End If
        If ClsAll.LLcPln(ColCellEC, LinCellEC).LLibre Then
            CheckBloqued.Text = FormLLa_CheckBloqued_v1_Txt
        Else
            CheckBloqued.Text = FormLLa_CheckBloqued_v2_Txt
        End If
        CheckPolyvac.Text = FormLLa_CheckPolyVac_Txt
        CheckExterne.Text = FormANT_Bttn_AffichExt_Txt
        LblPlage.Text = FormLLa_LblPlage_Txt
        Lblà.Text = " - "
        LblTitrDurée.Text = FormLla_LblTitrDurée_Txt
        LblDuréeLimite.Text = COMForm_MaxTol_Txt
        LblTitrHebdo.Text = FormLLa_LblTitrHebdo_Txt
        ' The spaces around the text widen LblMaxHeb and LblMinHeb, which then widens the value
        ' column placed after them in Construire_Full.
        LblMaxHeb.Text = " " & COMForm_MaxTol_Txt & " "
        LblMinHeb.Text = " " & COMForm_MinReq_Txt & " "
        LblTitrCons.Text = FormLLa_LblTitrCons_Txt
        LblPrest.Text = Mission_du_Txt
        BttnAPourv.Text = FormLLa_BttnAPourv_Txt
        LbLFiltraV.Text = FormLLa_LbLFiltraV_Txt
        LblChoix.Text = FormLLa_LblChoix_Txt
    End Sub

#End Region

#Region "Dimensions de Cellule"

    ''' <summary>
    ''' The order of steps matters here. Handlers and metrics come first, then fonts, then the
    ''' dynamic controls, because Construire places LblPrs, CheckApt and BttnApt and reads LblPrs(0)
    ''' and BttnApt(0) sizes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Setting this flag makes the first Construire run Redim_Controls once; Construire clears
        ' the flag afterwards.
        OBase.RedimLLaControls = True
        ' Several buttons and panels share the two paint routines, Bttn_Paint3D and
        ' Panel_PaintRaised.
        AddHandler BttnVac.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAPourv.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler PanelJour.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelHebdo.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelCons.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelPrest.Paint, AddressOf Panel_PaintRaised
        AddHandler PanelResp.Paint, AddressOf Panel_PaintRaised
        ' DimInit must run before the Creer_ calls and Construire, which depend on the metrics it
        ' sets.
        DimInit()
        FontInit()
        For IndColor = 0 To 19
            Creer_LblPrs(IndColor)
            Creer_CheckApt(IndColor)
            Creer_BttnApt(IndColor)
        Next
        Construire()
        ' Création des combo box d'heure d'annexe
        CombAnnexeHr.Items.Clear()
        ' CombAnnexeHr gets 26 entries: 12 down to 0, then " - " 0 up to 12, so 0 appears twice,
        ' first as positive and then as negative. The padding keeps every text five characters
        ' long: "   12", "    9", " -  0" and " - 10".
        For IndHr = 12 To 10 Step -1
            CombAnnexeHr.Items.Add("   " & IndHr.ToString)
        Next
        For IndHr = 9 To 0 Step -1
            CombAnnexeHr.Items.Add("    " & IndHr.ToString)
        Next
        For IndHr = 0 To 9
            CombAnnexeHr.Items.Add(" -  " & IndHr.ToString)
        Next
        For IndHr = 10 To 12
            CombAnnexeHr.Items.Add(" - " & IndHr.ToString)
        Next
        ' There are 24 hour entries, 0 to 23, each prefixed with ComboSpace.
        For IndHr = 0 To 23
            ComboJourHr.Items.Add(ComboSpace & IndHr.ToString)
        Next
        ' There are 12 minute entries in steps of five: 0, 5, up to 55.
        For IndMn = 0 To 55 Step 5
            ComboJourMn.Items.Add(IndMn.ToString)
        Next
        Rafraichir_ComboVac()
        Rafraichir_ComboGnt()
        Rafraichir_Thème()
        ' BullAide_init checks InfoBulles again itself, so this test only skips the call.
        If My.Settings.InfoBulles Then BullAide_init()

    End Sub

    ''' <summary>
    ''' Lays out the form. IniLang runs first so that every width measured below belongs to the
    ''' current texts.
    ''' </summary>
    Public Sub Construire()
        IniLang()
        LblDgt.Location = (New Point(5, 8))
        CheckDDispo.Location = (New Point(4, LblDgt.Location.Y + LblDgt.Size.Height + 12))
        ' Redim_Controls runs with CoeffCellAff only while RedimLLaControls is True and then
        ' clears the flag. Later calls skip it until the flag is set again.
        If OBase.RedimLLaControls Then
            Redim_Controls(CoeffCellAff)
            OBase.RedimLLaControls = False
        End If
        ' CellAFull True gives the full layout, ExtensVOk False and image 2. False gives the light
        ' layout, ExtensVOk True and image 3.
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
    ''' Computes the heights of the day, weekly and cons frames from label heights plus fixed gaps.
    ''' It then finds one common width for all the small frames and positions the right-hand column
    ''' and the twenty rows, building LLa_Width as the largest right edge found.
    ''' </summary>
    Private Sub Construire_Full()
        '---------------- Profil Vertical
        ' Horaires de prestation cadre jour
        LblDebPla.Text = "23 : 59"
        LblFinPla.Text = "23 : 59"
        '---------------- Profil Horizontal
        '   Il faut d'abord définir la hauteur à attribuer à chaque cadre pour décider de sa largeur.
        ' Hauteur du cadre jour
        Dim CadreJourHau As Integer = 6 + LblPlage.Size.Height + 8 + LblAnnexe.Size.Height + 10 + LblTitrDurée.Size.Height + 10 + LblDuréeLimite.Size.Height + 8
        ' Hauteur du cadre Hebdo
        Dim CadreHebdoHau As Integer = 6 + LblTitrHebdo.Size.Height + 8 + LblMinHeb.Size.Height + 6 + LblMaxHeb.Size.Height + 6
        ' Hauteur du cadre de la semaine en charge
        Dim CadreConsHau As Integer = 4 + LblTitrCons.Size.Height + 4
        ' Définition de la largeur du cadre jour...qui d'ailleurs est la plus grosse.
        '   La largeur minimale pour l'affichage des annexes est imposée par la largeur de l'étiquette de présentation
        ' de la variation, Cette largeur est testée une première fois sous la forme normale, une deuxième fois en 
        ' plus grand parce que la fin de la variable LblAnnexe se termine par une lettre pas majuscule, et une troisième
        ' fois sous la forme la plus longue en remplaçant la variation avec la variable "annexe" 
        ' Traitement pour déterminer en première estimation la valeur de "LargAnnHr"
        LblAnnexe.Text = FormLLa_LblAnn_v1_Txt
        ' LargAnnHr is the widest of the three LblAnnexe texts and LblDuréeLimite, plus 2. For
        ' example, widths 90, 110, 100 and 95 give 112. LblAnnexe keeps the v3 text afterwards.
        Dim LargAnnHr As Integer = LblAnnexe.Size.Width
        LblAnnexe.Text = FormLLa_LblAnn_v2_Txt
        If LblAnnexe.Size.Width > LargAnnHr Then LargAnnHr = LblAnnexe.Size.Width
        LblAnnexe.Text = FormLLa_LblAnn_v3_Txt
        If LblAnnexe.Size.Width > LargAnnHr Then LargAnnHr = LblAnnexe.Size.Width
        If LblDuréeLimite.Size.Width > LargAnnHr Then LargAnnHr = LblDuréeLimite.Size.Width
        LargAnnHr = LargAnnHr + 2
        ' Selon la visibilité ou non des annexes, c'est soit la fin de la semaine il faud avoir prévu suffisamment de place
        ' ou la présentation de l'annexe.
        Dim JourLar As Integer = LargAnnHr + CombAnnexeHr.Size.Width + LblExtraHr.Size.Width + CombAnnexeMn.Size.Width + 14
        ' JoursRest is the width of the time-range row. JourLar keeps the larger of that value and
        ' the annex row width.
        Dim JoursRest As Integer = LblPlage.Size.Width + LblDebPla.Size.Width + LblFinPla.Size.Width + Lblà.Width + 4
        If JoursRest > JourLar Then JourLar = JoursRest
        ' Largeur du cadre de la semaine hebdo
        Dim HebLar1 As Integer = LblTitrHebdo.Size.Width + LblDebPla.Size.Width + 10
        ' CadrePetitLar takes the largest of HebLar1, HebLar2 and JourLar, then two lower bounds.
        ' For example, 150, 140 and 180 give 180. Then CheckDDispo 120 plus BttnVac 80 plus 4
        ' raises it to 204, unless CheckPolyvac plus 8 is larger still.
        Dim HebLar2 As Integer = LblTitrCons.Size.Width + LblDebPla.Size.Width + 10
        Dim CadrePetitLar As Integer
        If HebLar1 > HebLar2 Then
            CadrePetitLar = HebLar1
        Else
            CadrePetitLar = HebLar2
        End If
        If JourLar > CadrePetitLar Then CadrePetitLar = JourLar
        ' La limite inferieure de la largeur des petits cadres est imposée par le curseur de vacation
        If CheckDDispo.Size.Width + BttnVac.Size.Width + 4 > CadrePetitLar Then CadrePetitLar = CheckDDispo.Size.Width + BttnVac.Size.Width + 4
        If CheckPolyvac.Size.Width + 8 > CadrePetitLar Then CadrePetitLar = CheckPolyvac.Size.Width + 8
        ' Affectation des dimensions des quatre cadres
        PanelJour.Size = New Size(CadrePetitLar, CadreJourHau)
        ' All four frames share CadrePetitLar, so their edges line up; only their heights differ.
        PanelHebdo.Size = New Size(CadrePetitLar, CadreHebdoHau)
        PanelCons.Size = New Size(CadrePetitLar, CadreConsHau)
        PanelResp.Size = New Size(CadrePetitLar, CheckPolyvac.Size.Height + 10)
        ' Positionnement des cadres à l'intérieur du cadre jour
        PanelJour.Location = New Point(LblDgt.Location.X, CheckDDispo.Location.Y + CheckDDispo.Size.Height + 8)
        ' Each label on the time-range row starts at the right edge of the one before it.
        LblPlage.Location = New Point(2, 6)
        LblDebPla.Location = New Point(LblPlage.Location.X + LblPlage.Size.Width, 6)
        Lblà.Location = New Point(LblDebPla.Location.X + LblDebPla.Size.Width, 6)
        LblFinPla.Location = New Point(Lblà.Location.X + Lblà.Size.Width, 6)
        LblAnnexe.Location = (New Point(LblPlage.Location.X, LblPlage.Location.Y + LblPlage.Size.Height + 8))
        ' The annex controls are aligned from the right: the minute combo ends 6 px inside
        ' CadrePetitLar, and LblExtraHr and the hour combo follow leftwards with 2 px gaps. The
        ' combos sit 3 px above the label row.
        CombAnnexeMn.Location = (New Point(CadrePetitLar - CombAnnexeMn.Size.Width - 6, LblAnnexe.Location.Y - 3))
        LblExtraHr.Location = (New Point(CombAnnexeMn.Location.X - LblExtraHr.Size.Width - 2, LblAnnexe.Location.Y))
        CombAnnexeHr.Location = (New Point(LblExtraHr.Location.X - CombAnnexeHr.Size.Width - 2, CombAnnexeMn.Location.Y))
        LblTitrDurée.Location = (New Point(LblPlage.Location.X, LblAnnexe.Location.Y + LblAnnexe.Size.Height + 10))
        LblCptDurée.Location = (New Point(LblTitrDurée.Location.X + LblTitrDurée.Size.Width, LblTitrDurée.Location.Y))
        LblDuréeLimite.Location = (New Point(LblPlage.Location.X, LblTitrDurée.Location.Y + LblTitrDurée.Size.Height + 10))
        ' The day hour and minute controls reuse the X positions of the annex controls, so the two
        ' rows form matching columns.
        ComboJourHr.Location = (New Point(CombAnnexeHr.Location.X, LblDuréeLimite.Location.Y - 3))
        LblJourHr.Location = (New Point(LblExtraHr.Location.X, LblDuréeLimite.Location.Y))
        ComboJourMn.Location = (New Point(CombAnnexeMn.Location.X, ComboJourHr.Location.Y))
        ' Positionnement des cadres à l'intérieur du cadre hebdo
        PanelHebdo.Location = New Point(LblDgt.Location.X, PanelJour.Location.Y + PanelJour.Size.Height + 6)
        LblTitrHebdo.Location = New Point(4, 6)
        LblCptHebdo.Location = New Point(LblTitrHebdo.Location.X + LblTitrHebdo.Size.Width + 2, LblTitrHebdo.Location.Y)
        LblMaxHeb.Location = New Point(LblTitrHebdo.Location.X, LblTitrHebdo.Location.Y + LblTitrHebdo.Size.Height + 8)
        LblMinHeb.Location = New Point(LblTitrHebdo.Location.X, LblMaxHeb.Location.Y + LblMaxHeb.Size.Height + 6)
        ' The value column starts 12 px past the wider of LblMaxHeb and LblMinHeb, so both values
        ' line up.
        Dim ValHebLar As Integer = LblMaxHeb.Size.Width
        If LblMinHeb.Size.Width > ValHebLar Then ValHebLar = LblMinHeb.Size.Width
        ValHebLar = ValHebLar + 12
        ValMaxHeb.Location = (New Point(LblMaxHeb.Location.X + ValHebLar, LblMaxHeb.Location.Y))
        ValMinHeb.Location = (New Point(LblMaxHeb.Location.X + ValHebLar, LblMinHeb.Location.Y))
        ' Positionnement des cadres à l'intérieur du cadre cons
        PanelCons.Location = New Point(LblDgt.Location.X, PanelHebdo.Location.Y + PanelHebdo.Size.Height + 7)
        LblTitrCons.Location = New Point(4, 4)
        LblCptCons.Location = (New Point(LblTitrCons.Location.X + LblTitrCons.Size.Width + 2, LblTitrCons.Location.Y))
        ' Positionnement du cadre "responsable/polyvalent"
        PanelResp.Location = New Point(LblDgt.Location.X, PanelCons.Location.Y + PanelCons.Size.Height + 7)
        ' Placement de la barre arrière-plan de contrôle de vacations à droite et à mi-hauteur
        Dim BarsolHau As Integer = LblDgt.Location.Y + LblDgt.Size.Height
        ' BttnVac is right-aligned to the frame width and centred vertically in the gap between
        ' LblDgt and PanelJour. For example, BarsolHau 30, PanelJour at Y 70 and height 28 give Y
        ' = 30 + (70 − 30 − 28) / 2 = 36. CInt rounds any half value.
        BttnVac.Location = New Point(LblDgt.Location.X + CadrePetitLar - BttnVac.Width, CInt(BarsolHau + (PanelJour.Location.Y - BarsolHau - BttnVac.Size.Height) / 2))
        ' Placement dans le cadre disposé sur la droite de la LLa
        Dim LLaTest_X As Integer = LblDgt.Location.X + CadrePetitLar + 8
        CheckBloqued.Location = (New Point(LLaTest_X, LblDgt.Location.Y - 2))
        PanelPrest.Location = (New Point(LLaTest_X, PanelJour.Location.Y))
        ' This is only a first minimum width for LLa_Width; it is recomputed once LLa_Width is
        ' final.
        Dim ComboPrestLar As Integer = LblPrest.Size.Width + ComboGnt.Size.Width + 10
        CheckExterne.Location = (New Point(LLaTest_X, CheckDDispo.Location.Y))
        Dim ComboGntHt As Integer = LblPrest.Size.Height + 16
        BttnAPourv.Location = (New Point(LLaTest_X, PanelPrest.Location.Y + ComboGntHt + EcartBttn))
        ' BttnAPourv's width comes from LblPrs(0), so the labels must already exist.
        BttnAPourv.Size = New Size(LblPrs(0).Size.Width + 12, BttnAPourv_Hau)
        LbLFiltraV.Location = (New Point(BttnAPourv.Location.X + BttnAPourv.Size.Width + 4, BttnAPourv.Location.Y + EcartBttn))
        LblChoix.Location = (New Point(LbLFiltraV.Location.X + LbLFiltraV.Size.Width + 6, BttnAPourv.Location.Y + EcartBttn))
        ' préparation pour le placement des boutons d'affichage des conseillers
        For IndColor = 0 To 19
            ' Label and checkbox rows share a pitch of the label height plus 4. With height 20,
            ' row i sits at the base Y plus i × 24.
            LblPrs(IndColor).Location = New Point(BttnAPourv.Location.X + 6, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + IndColor * (LblPrs(IndColor).Size.Height + 4))
            CheckApt(IndColor).Location = New Point(LbLFiltraV.Location.X + 10, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + IndColor * (LblPrs(IndColor).Size.Height + 4))
        Next
        Dim MaxWid As Integer
        ' MaxWid is the larger of LblChoix and the BttnApt width minus 4, so the right edge covers
        ' either the title or the buttons under it.
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            MaxWid = LblChoix.Size.Width
        Else
            MaxWid = BttnApt(0).Size.Width - 4
        End If
        ' LLa_Width grows as each later candidate right edge is tested against it.
        LLa_Width = LblChoix.Location.X + MaxWid
        If LLaTest_X + ComboPrestLar > LLa_Width Then LLa_Width = LLaTest_X + ComboPrestLar

        Dim WrkWid As Integer
        ' Saves the current text, measures both CheckForced variants, then restores the text. The
        ' reserved width then fits either state without changing what is shown.
        Dim TxtForced As String = CheckForced.Text

        CheckForced.Text = FormLLa_CheckForced_v1_Txt
        WrkWid = CheckForced.Size.Width
        CheckForced.Text = FormLLa_CheckForced_v2_Txt
        If CheckForced.Size.Width > WrkWid Then WrkWid = CheckForced.Size.Width
        CheckForced.Text = TxtForced
        If LLaTest_X + CheckExterne.Size.Width + 4 + WrkWid > LLa_Width Then LLa_Width = LLaTest_X + CheckExterne.Size.Width + 4 + WrkWid
        ' Déterminer la largeur entre les étiquettes CheckBloqued, au cas la ComboGnt ne sera pas suffisanteee
        Dim TxtBloqued As String = CheckBloqued.Text
        ' Uses the same save, measure both texts, restore sequence for CheckBloqued, so the column
        ' is wide enough for either of its labels.
        CheckBloqued.Text = FormLLa_CheckBloqued_v1_Txt
        Dim LargLibre As Integer = CheckBloqued.Size.Width
        CheckBloqued.Text = FormLLa_CheckBloqued_v2_Txt
        If CheckBloqued.Size.Width > LargLibre Then LargLibre = CheckBloqued.Size.Width
        CheckBloqued.Text = TxtBloqued
        If LLaTest_X + LargLibre > LLa_Width Then LLa_Width = LLaTest_X + LargLibre

        ' Puis définir le rectangle de fond
        ComboPrestLar = LLa_Width - LLaTest_X
        ' PanelPrest stretches from LLaTest_X to the final LLa_Width, so it spans the whole
        ' right-hand column.
        PanelPrest.Size = New Size(ComboPrestLar, LblPrest.Size.Height + 18)
        BttnExtensH.Location = New Point(LLa_Width - BttnExtensH.Size.Width - 2, 4)
        ' CheckForced is right-aligned to LLa_Width using the wider of its two texts, so switching
        ' text does not push it past the edge.
        CheckForced.Location = New Point(LLa_Width - WrkWid, CheckExterne.Location.Y)
        ' Dimensionnement et emplacement des boutons des postes
        For IndColor = 0 To 19
            ' BttnApt buttons are stacked 10 px below LblChoix with a pitch of the button height
            ' plus 2, and start 6 px to the left of LblChoix.
            BttnApt(IndColor).Location = New Point(LblChoix.Location.X - 6, LblChoix.Location.Y + LblChoix.Size.Height + 10 + IndColor * (BttnApt(IndColor).Size.Height + 2))
        Next
        CheckPolyvac.Location = New Point(6, 6)
        LblPrest.Location = New Point(6, 8)
        ' ComboGnt is right-aligned 6 px inside the final PanelPrest width.
        ComboGnt.Location = New Point(ComboPrestLar - ComboGnt.Width - 6, 6)
        ' Adds a 10 px right margin to the computed width.
        LLa_Width = LLa_Width + 10
    End Sub

    ''' <summary>
    ''' Builds the reduced layout. Only LblDgt, BttnAPourv, the filter and choice labels, the twenty
    ''' rows and BttnExtensH are positioned here.
    ''' </summary>
    Private Sub Construire_Light()
        ' Horaires de prestation cadre jour
        LblDebPla.Text = "23 : 59"
        LblFinPla.Text = "23 : 59"
        ' Traitement pour déterminer en première estimation la valeur de "LargAnnHr"
        LblAnnexe.Text = FormLLa_LblAnn_v1_Txt
        Dim LargAnnHr As Integer = LblAnnexe.Size.Width
        LblAnnexe.Text = FormLLa_LblAnn_v2_Txt
        If LblAnnexe.Size.Width > LargAnnHr Then LargAnnHr = LblAnnexe.Size.Width
        LblAnnexe.Text = FormLLa_LblAnn_v3_Txt
        If LblAnnexe.Size.Width > LargAnnHr Then LargAnnHr = LblAnnexe.Size.Width
        If LblDuréeLimite.Size.Width > LargAnnHr Then LargAnnHr = LblDuréeLimite.Size.Width
        LargAnnHr = LargAnnHr + 2
        ' Selon la visibilité ou non des annexes, c'est soit la fin de la semaine il faud avoir prévu suffisamment de place
        ' ou la présentation de l'annexe.
        Dim JourLar As Integer = LargAnnHr + CombAnnexeHr.Size.Width + LblExtraHr.Size.Width + CombAnnexeMn.Size.Width + 14
        Dim JoursRest As Integer = LblPlage.Size.Width + LblDebPla.Size.Width + LblFinPla.Size.Width + Lblà.Width + 4
        If JoursRest > JourLar Then JourLar = JoursRest
        ' Largeur du cadre de la semaine hebdo
        Dim HebLar1 As Integer = LblTitrHebdo.Size.Width + LblDebPla.Size.Width + 10
        ' Largeur du cadre de la semaine en charge
        Dim HebLar2 As Integer = LblTitrCons.Size.Width + LblDebPla.Size.Width + 10
        Dim CadrePetitLar As Integer
        If HebLar1 > HebLar2 Then
            CadrePetitLar = HebLar1
        Else
            CadrePetitLar = HebLar2
        End If
        ' La limite inferieure de la largeur des petits cadres est imposée par la largeur de la visibilité de la
        ' variation, ainsi que par le Pavé de manoeuvre de l'affichage hebdomadaire.
        If JourLar > CadrePetitLar Then CadrePetitLar = JourLar
        ' With no frames column, BttnAPourv sits directly under LblDgt with a gap of two
        ' EcartBttn.
        BttnAPourv.Location = New Point(LblDgt.Location.X + 2, LblDgt.Location.Y + LblDgt.Size.Height + 2 * EcartBttn)
        BttnAPourv.Size = New Size(LblPrs(0).Size.Width + 12, BttnAPourv_Hau)
        LbLFiltraV.Location = (New Point(BttnAPourv.Location.X + BttnAPourv.Size.Width + 4, BttnAPourv.Location.Y + EcartBttn))
        LblChoix.Location = (New Point(LbLFiltraV.Location.X + LbLFiltraV.Size.Width + 6, BttnAPourv.Location.Y + EcartBttn))
        For IndColor = 0 To 19
            ' The rows use the same pitch as in the full layout: label height plus 4.
            LblPrs(IndColor).Location = New Point(BttnAPourv.Location.X + 6, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + IndColor * (LblPrs(IndColor).Size.Height + 4))
            CheckApt(IndColor).Location = New Point(LbLFiltraV.Location.X + 10, BttnAPourv.Location.Y + BttnAPourv.Size.Height + BordBas1 + IndColor * (LblPrs(IndColor).Size.Height + 4))
        Next
        Dim MaxWid As Integer
        If LblChoix.Size.Width > BttnApt(0).Size.Width - 4 Then
            MaxWid = LblChoix.Size.Width
        Else
            MaxWid = BttnApt(0).Size.Width - 4
        End If
        ' The width comes only from the choice column here, as the larger of LblChoix and the
        ' BttnApt width minus 4.
        LLa_Width = LblChoix.Location.X + MaxWid
        For IndColor = 0 To 19
            ' The buttons start 4 px to the left of LblChoix here, compared with 6 px in the full
            ' layout.
            BttnApt(IndColor).Location = New Point(LblChoix.Location.X - 4, LblChoix.Location.Y + LblChoix.Size.Height + 10 + IndColor * (BttnApt(IndColor).Size.Height + 2))
        Next
        ' BttnExtensH is placed flush against the current LLa_Width at the top of the form.
        BttnExtensH.Location = New Point(LLa_Width - BttnExtensH.Size.Width, 4)
        If BttnExtensH.Location.X + BttnExtensH.Size.Width > LLa_Width Then LLa_Width = BttnExtensH.Location.X + BttnExtensH.Size.Width
        ' Adds the same 10 px right margin as the full layout.
        LLa_Width = LLa_Width + 10
    End Sub

    ''' <summary>
    ''' Disables the editing controls and all twenty BttnApt and CheckApt entries. The LblPrs
    ''' labels, BttnVac, BttnAPourv and the extension buttons keep their current state.
    ''' </summary>
    Public Sub Verrouillage()
        ComboGnt.Enabled = False
        CheckBloqued.Enabled = False
        CheckExterne.Enabled = False
        CheckDDispo.Enabled = False
        CheckForced.Enabled = False
        CombAnnexeHr.Enabled = False
        CombAnnexeMn.Enabled = False
        ComboJourHr.Enabled = False
        ComboJourMn.Enabled = False
        CheckPolyvac.Enabled = False
        For IndColor = 0 To 19
            BttnApt(IndColor).Enabled = False
            CheckApt(IndColor).Enabled = False
        Next
    End Sub

#End Region

End Class
