' Builds at run time a grid with one row per line (0 to OBase.LiDAllMax - 1). Each row has a lock
' button, a first-name button, a name button and, for each column No (0 to
' BBase.Klsvac.RangDerAct), a count label, a NumericUpDown for the maximum and a counter label;
' each row ends with summary labels, and each column has a title and a status label. New computes
' fonts and sizes, and Construire must then create the controls in a fixed order, because later
' steps read positions stored by earlier ones. User edits go from ValueChanged through
' UpDoMAD_Change to Change_UpDoMAD, which writes MaxAptParPln, saves and refreshes. The
' SaisieActive flag blocks that path while code sets values itself. The refresh routines recolour
' from OBase.QlsClr.ThèmEnCours and call the other forms held on BBase only when they are not
' Nothing.
Imports System.Drawing.Drawing2D

Public Class Morf_DAS
    ''' <summary>
    ''' Draws a sunken outer 3D border around the whole client area on every repaint, on top of
    ''' whatever background Colorer_Me chose.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0,
                                                                           0,
                                                                           ClientSize.Width,
                                                                           ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub

    ''' <summary>
    ''' Shared Paint handler for the three fixed buttons (wired in New) and every lock button (wired
    ''' in Creer_LinRepart). It draws a raised border over the button's own painting. Reading
    ''' sender.Width on an Object is late-bound, so it compiles only with Option Strict Off and
    ''' works for any sender that exposes Width and Height.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Bevel painter for the first-name and name buttons: light strips BorH pixels thick along the
    ''' top and left edges, and darker lines of matching depth along the bottom and right edges.
    ''' Example: H = 30 gives BorH = 2, so the strips are 2 pixels thick and the shadow lines sit at
    ''' H-1, H-2 and H-3 on the bottom and at W-1, W-2 and W-3 on the right.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As PaintEventArgs)
        Try
            Dim W, H As Integer
            W = sender.Width
            H = sender.Height
            Dim BorH As Integer = 1
            ' Bevel thickness follows the button height: up to 20 pixels gives 1, 21 to 40 gives
            ' 2, and above 40 gives 3.
            If H > 20 Then BorH = 2
            If H > 40 Then BorH = 3
            With e.Graphics
                ' Both brushes span the full control rectangle, so the top strip takes the
                ' near-white start of the gradient and the left strip shows the full
                ' white-to-light-gray fade from top to bottom.
                Using KHT As LinearGradientBrush = New LinearGradientBrush(New Rectangle(0, 0, W, H),
                                                                           Color.White,
                                                                           Color.LightGray,
                                                                           LinearGradientMode.Vertical)
                    .FillRectangle(KHT, New Rectangle(0, 0, W - 1, BorH))
                    .FillRectangle(KHT, New Rectangle(0, 0, BorH, H - 1))
                End Using
                Using BGD As LinearGradientBrush = New LinearGradientBrush(New Rectangle(0, 0, W, H),
                                                                           Color.LightGray,
                                                                           Color.Gray,
                                                                           LinearGradientMode.Vertical)
                    Using SBR = New Pen(BGD)
                        ' The two outermost lines on each shadow side are always drawn, so every
                        ' button gets at least a 2-pixel shadow; the conditional blocks below
                        ' deepen it as BorH grows.
                        .DrawLine(SBR, 0, H - 1, W, H - 1)
                        .DrawLine(SBR, 1, H - 2, W - 1, H - 2)
                        .DrawLine(SBR, W - 1, 0, W - 1, H - 1)
                        .DrawLine(SBR, W - 2, 1, W - 2, H - 2)
                        If BorH > 1 Then
                            .DrawLine(SBR, 2, H - 3, W - 2, H - 3)
                            .DrawLine(SBR, W - 3, 2, W - 3, H - 3)
                        End If
                        If BorH > 2 Then
                            .DrawLine(SBR, 3, H - 4, W - 3, H - 4)
                            .DrawLine(SBR, W - 4, 3, W - 4, H - 4)
                        End If
                        If BorH > 3 Then
                            .DrawLine(SBR, 4, H - 5, W - 4, H - 5)
                            .DrawLine(SBR, W - 5, 4, W - 5, H - 5)
                        End If
                    End Using
                End Using
            End With
        Catch ex As Exception
        End Try
    End Sub

#Region "DECLARATIONS_DES_VARIABLES"

    ''' <summary>
    ''' Button sizes computed in InitDim from OBase defaults scaled by OBase.CoeffDistAff; they are
    ''' Public so other code can read the row layout.
    ''' </summary>
    Public BttnNom_Lar,
           BttnPre_Lar,
           BttnSubRes_Lar,
           BttnNom_Hau As Integer
    ''' <summary>
    ''' Pixel metrics for the layout. Sizes are set in InitDim, and positions are set in
    ''' Creer_TitrEtVAcRep, which the later creation steps read. PosX_DerNo counts the column slots
    ''' used so far by visible columns, so hidden columns leave no gap.
    ''' </summary>
    Dim EcarDeNom,
        Hau_UpDoV,
        Lar_LblVacRep,
        Lar_UpDoV,
        Lar_CptMaxADispo,
        Lar_TitVacRep,
        Lar_Lbl_MADCycle,
        PosX_DerNo,
        Lar_BorDAS,
        LocX_LblTitVac,
        DebY_GroupRep,
         LocY_LblVaPourv,
         Ecart_LblTitVac,
         Ecart_LblProjections,
         InterBloqLin As Integer
    ''' <summary>
    ''' When False, UpDoMAD_Change ignores ValueChanged, so values that code assigns to the up-downs
    ''' are not written back into the data or saved. It stays False (its default) until Construire
    ''' finishes.
    ''' </summary>
    Dim SaisieActive As Boolean
    ''' <summary>
    ''' Set to "Morf_DAS" by a mouse-down on the form background; the palette menu handlers read it
    ''' to decide what to recolour, and MAJ_Thème clears it.
    ''' </summary>
    Dim ControlNameSelected As String

#Region "TAILLES_FONT_VARIABLES__POUR_AFFICHAGE"
    ''' <summary>
    ''' Font sizes in points, scaled by OBase.CoeffDistAff in New; a fractional product is rounded
    ''' when stored in these Integer fields, e.g. 11 × 1.25 = 13.75 becomes 14.
    ''' </summary>
    Dim TailleFont7,
        TailleFont8,
        TailleFont9,
        TailleFont10,
        TailleFont11,
        TailleFont12,
        TailleFont13 As Integer

#End Region

    Dim CoeffAff As Single

    ''' <summary>
    ''' Tooltip provider; it stays Nothing when the InfoBulles setting is off, and every BullAide_*
    ''' method checks for that before using it.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing

#Region "DECLARATIONS_DES_CONTROLES_DE_FORMULAIRE"

    ''' <summary>
    ''' Control arrays indexed (No, Lin): the first index is the column, with upper bound 19 (20
    ''' columns at most), and the second is the line. Per-line arrays have upper bound LiDAllMax -
    ''' 1, one entry per line. PECVacRep(No) is a snapshot, taken by INIT_PECVacRep, of whether each
    ''' column is shown. UpDoMAD_Name mirrors each up-down's Name so Index_UpDoMAD can find a
    ''' sender.
    ''' </summary>
    Dim TitVacRep(19) As Label,
        PECVacRep(19) As Boolean,
        LblVacRep(19, OBase.LiDAllMax) As Label,
        Bttn_BloqLin(OBase.LiDAllMax - 1) As Button,
        Bttn_Nom(OBase.LiDAllMax - 1) As Button,
        Bttn_Pre(OBase.LiDAllMax - 1) As Button,
        Lbl_VADDisZon(OBase.LiDAllMax - 1) As Label,
        Lbl_MADCycle(OBase.LiDAllMax - 1) As Label,
        Lbl_ParfEcar_X(OBase.LiDAllMax - 1) As Label,
        Lbl_ParfEcart As Label,
        UpDoMAD(19, OBase.LiDAllMax) As NumericUpDown,
        UpDoMAD_Name(19, OBase.LiDAllMax) As String,
        CptMaxADispo(19, OBase.LiDAllMax) As Label,
         LblVAPourv(19) As Label,
         LBlqrojections As Label

#End Region

#End Region


    '' La procédure InitDim initialise les dimensions relatives des
    '' des contrôles du formulaire par rapport aux dimensions des
    '' boutons de nom
    ''
    Sub InitDim()
        '' Dimensions
        BttnNom_Hau = OBase.BttnAllLLc_Hau * OBase.CoeffDistAff
        ' All these sizes are base pixel values multiplied by OBase.CoeffDistAff, so the whole
        ' grid scales with one display coefficient.
        BttnNom_Lar = OBase.BttnNom_LarDef * OBase.CoeffDistAff
        BttnPre_Lar = OBase.BttnPre_LarDef * OBase.CoeffDistAff
        BttnSubRes_Lar = 25 * OBase.CoeffDistAff

        EcarDeNom = 11 * OBase.CoeffDistAff

        Hau_UpDoV = 20 * OBase.CoeffDistAff
        Lar_LblVacRep = 40 * OBase.CoeffDistAff
        Lar_UpDoV = 45 * OBase.CoeffDistAff
        Lar_CptMaxADispo = 60 * OBase.CoeffDistAff
        ' A column title spans the three cells of one column plus two 2-pixel gaps, matching the
        ' +2 offsets in Creer_LinRepart. With a coefficient of 1: 40 + 45 + 60 + 4 = 149.
        Lar_TitVacRep = Lar_LblVacRep + Lar_UpDoV + Lar_CptMaxADispo + 4
        ' Column pitch is the title width plus 4 pixels of spacing; with a coefficient of 1 that
        ' is 153 pixels between successive visible columns.
        Ecart_LblTitVac = Lar_TitVacRep + 4
        Lar_Lbl_MADCycle = 60 * OBase.CoeffDistAff
        Lar_BorDAS = 6 * OBase.CoeffDistAff
        Ecart_LblProjections = 6 * OBase.CoeffDistAff

        InterBloqLin = 2 * OBase.CoeffDistAff

        '' Fin dimensions
        BttnCalerVAD.Size = New Size(BttnSubRes_Lar + BttnPre_Lar + BttnNom_Lar -
                                            BttnExtens.Size.Width -
                                            Bttn_ImporDuModèle.Size.Width - 8,
                                            BttnCalerVAD.Size.Height)
        ' The width set just above makes BttnCalerVAD, Bttn_ImporDuModèle and BttnExtens together
        ' span the lock, first-name and name columns, less 8 pixels of gaps. TailleFont11 must
        ' already be set, which New does before it calls InitDim.
        BttnCalerVAD.Font = New Font("Cambria", TailleFont11, FontStyle.Regular)

    End Sub


    ''' <summary>
    ''' Builds only the fixed part of the form; the grid itself is created later by Construire,
    ''' which moves the import button again once BttnExtens is placed.
    ''' </summary>
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_ImporDuModèle.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D

        ' The font sizes are set before InitDim because InitDim builds BttnCalerVAD's font from
        ' TailleFont11.
        TailleFont7 = 7 * OBase.CoeffDistAff
        TailleFont8 = 8 * OBase.CoeffDistAff
        TailleFont9 = 9 * OBase.CoeffDistAff
        TailleFont10 = 10 * OBase.CoeffDistAff
        TailleFont11 = 11 * OBase.CoeffDistAff
        TailleFont12 = 12 * OBase.CoeffDistAff

        With BttnCalerVAD
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New Point(6, 6)
        End With
        ' Fixed size; the width 46 is also subtracted in Construire when the gap around this
        ' button is centred.
        Bttn_ImporDuModèle.Size = New Size(46, 29)

        InitDim()

        ' The form starts hidden and unlocked; Verrouillage compares against Verrouilled, so the
        ' field has to start consistent with the enabled controls.
        Me.Visible = False
        Verrouilled = False

        BttnExtens.ImageIndex = 0

        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 3,
                                                BttnCalerVAD.Location.Y)
        Bttn_ImporDuModèle.BackgroundImageLayout = ImageLayout.Stretch
        ' Picks the open or closed icon to match the current OBase.MaxDesCorr state.
        Rafraichir_BttnImporDuModèle()

    End Sub

    ''' <summary>
    ''' Sets the tooltip on every up-down, choosing the text from the CyclePartiel mode. It does
    ''' nothing when tooltips are off and needs the grid to exist already. BullAide_init calls it,
    ''' and it can be called again after the mode changes.
    ''' </summary>
    Public Sub BullAide_Attrib()
        If BullAide IsNot Nothing Then
            With BullAide
                If BBase.KlsAll.CyclePartiel Then
                    For Lin = 0 To OBase.LiDAllMax - 1
                        For No = 0 To BBase.Klsvac.RangDerAct
                            .SetToolTip(UpDoMAD(No, Lin), LBase.COMForm_PartAttrib_Sem_Txt)
                        Next
                    Next
                Else
                    For Lin = 0 To OBase.LiDAllMax - 1
                        For No = 0 To BBase.Klsvac.RangDerAct
                            .SetToolTip(UpDoMAD(No, Lin), LBase.COMForm_MaxAttrib_Sem_Txt)
                        Next
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Tooltips for the per-line and total gap labels. In the LastFlexInOne case both get the same
    ''' flexible text; otherwise the per-line labels and the total label get different texts.
    ''' </summary>
    Public Sub BullAide_ParfaitEcart()
        If BullAide IsNot Nothing Then
            With BullAide
                If BBase.KlsAll.LastFlexInOne Then
                    For Lin = 0 To OBase.LiDAllMax - 1
                        .SetToolTip(Lbl_ParfEcar_X(Lin), LBase.FormDGT_Lbl_ParfEcarFlex_Txt)
                    Next
                    .SetToolTip(Lbl_ParfEcart, LBase.FormDGT_Lbl_ParfEcarFlex_Txt)
                Else
                    For Lin = 0 To OBase.LiDAllMax - 1
                        .SetToolTip(Lbl_ParfEcar_X(Lin), LBase.FormDGT_Lbl_ParfEcarX_Txt)
                    Next
                    .SetToolTip(Lbl_ParfEcart, LBase.FormDGT_Lbl_ParfEcarT_Txt)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Disposes any previous ToolTip before deciding whether to create a new one, so that switching
    ''' the setting off leaves BullAide at Nothing and no old tooltips remain attached.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' Delays are in milliseconds: a tip stays 5 s, appears after 1 s, and moves
                ' between controls after 0.5 s.
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True
                For Lin = 0 To OBase.LiDAllMax - 1
                    .SetToolTip(Bttn_BloqLin(Lin), LBase.Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Nom(Lin), LBase.Bttn_Nom_Aid)
                    .SetToolTip(Lbl_MADCycle(Lin), LBase.MorfDGT_Lbl_MADSem_Txt)
                    .SetToolTip(Lbl_VADDisZon(Lin), LBase.FormDGT_Lbl_VADDisZon_Txt)
                    .SetToolTip(Bttn_Pre(Lin), LBase.Annule_AttribSurCyc_Txt)
                Next
                .SetToolTip(BttnCalerVAD, LBase.CaleLimit_Txt)
                .SetToolTip(Bttn_ImporDuModèle, LBase.ImporDuModèlePour_Txt)
            End With

            ' Mode-dependent tooltips are set last so they reflect the current CyclePartiel and
            ' LastFlexInOne state.
            BullAide_Attrib()
            BullAide_ParfaitEcart()
        End If
    End Sub


    '' La procedre de coloration des contrôles actifs ou inactifs
    ''

    Public Sub Colorer_LBlqrojections()
        ' LBlqrojections is created in Creer_TitrEtVAcRep, so this must not run before that.
        With LBlqrojections
            If BBase.KlsAll.CyclePartiel Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only columns that are shown are recoloured; each column uses its own entry of
    ''' OBase.ColorPoints, the same one used when its title was created.
    ''' </summary>
    Public Sub ColorAll_TitVacRep()
        For No = 0 To BBase.Klsvac.RangDerAct
            If PECVacRep(No) Then
                With TitVacRep(No)
                    .BackColor = OBase.ColorPoints(No)
                    .ForeColor = Color.Black
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates each column's title and status labels and the projections header, and stores the
    ''' geometry that Creer_LinRepart, Creer_Lbl_ParfEcart and Dimensionner read afterwards. Hidden
    ''' columns are still created at the current slot but do not advance it. Example: with PECVacRep
    ''' = True, False, True, columns 0 and 2 take slots 0 and 1, column 1 lies hidden under column
    ''' 2, and PosX_DerNo ends at 2.
    ''' </summary>
    Public Sub Creer_TitrEtVAcRep()
        ' The first column starts right after the border, lock, first-name and name buttons (with
        ' their 2-pixel gap) and the EcarDeNom spacing.
        LocX_LblTitVac = Lar_BorDAS + BttnSubRes_Lar +
                                      BttnPre_Lar + 2 +
                                      BttnNom_Lar + EcarDeNom
        PosX_DerNo = 0
        DebY_GroupRep = BttnCalerVAD.Location.Y + BttnCalerVAD.Size.Height + 10
        ' The status row sits 7 pixels below the last grid row, each row taking BttnNom_Hau +
        ' InterBloqLin pixels.
        LocY_LblVaPourv = DebY_GroupRep + (OBase.LiDAllMax * (BttnNom_Hau + InterBloqLin)) + 7
        For No = 0 To BBase.Klsvac.RangDerAct
            TitVacRep(No) = New Label
            With TitVacRep(No)
                .AutoSize = False
                .Location = New Point(LocX_LblTitVac +
                    (Ecart_LblTitVac * PosX_DerNo),
                    BttnCalerVAD.Location.Y + 2
                )
                .Size = New Size(Lar_TitVacRep, OBase.LblLLC_Hau)
                .Name = "TitRepart_" & CStr(No)
                .TextAlign = ContentAlignment.MiddleCenter
                ' The column number maps through IdAptDansLstVak to its entry in LstVak, which
                ' supplies the title text.
                .Text = BBase.Klsvac.LstVak(BBase.Klsvac.IdAptDansLstVak(No)).NomVac
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .BackColor = OBase.ColorPoints(No)
                .ForeColor = Color.Black
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(TitVacRep(No))

            LblVAPourv(No) = New Label
            With LblVAPourv(No)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
                .Location = New Point(
                    TitVacRep(No).Location.X,
                    LocY_LblVaPourv
                )
                .Size = New Size(Lar_TitVacRep, Hau_UpDoV)
                .Name = "LblVAPourv_" & No
                .TextAlign = ContentAlignment.MiddleCenter
                ' Placeholder text; Rafraichir_LblAPourv replaces it with the real status.
                .Text = "APourv_" & CStr(No)
                .ForeColor = Color.Yellow
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(LblVAPourv(No))

            If PECVacRep(No) Then PosX_DerNo = PosX_DerNo + 1

        Next
        '' LBlqrojections
        LBlqrojections = New Label
        With LBlqrojections
            .AutoSize = False
            ' The projections header starts after the last used slot plus Ecart_LblProjections.
            ' Its width of three summary-label widths plus 8 covers the three per-line summary
            ' labels and their two 4-pixel gaps.
            .Location = New Point(LocX_LblTitVac +
                (Ecart_LblTitVac * PosX_DerNo +
                Ecart_LblProjections), BttnCalerVAD.Location.Y + 2)
            .Size = New Drawing.Size(3 * Lar_Lbl_MADCycle + 8, OBase.LblLLC_Hau)
            .Name = "LBlqrojection"
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Constantia", TailleFont12, FontStyle.Regular)
        End With
        Me.Controls.Add(LBlqrojections)

    End Sub

    ''' <summary>
    ''' Creates the controls of one row and attaches their handlers. It reads DebY_GroupRep,
    ''' PosX_DerNo and LblVAPourv(No).Location, so Creer_TitrEtVAcRep must run first. Rows are
    ''' stacked every BttnNom_Hau + InterBloqLin pixels.
    ''' </summary>
    Public Sub Creer_LinRepart(Lin As Integer)

        Bttn_BloqLin(Lin) = New Button
        Dim Hau_CellGrid As Integer
        With Bttn_BloqLin(Lin)
            .Location = New Drawing.Point(Lar_BorDAS, DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin))
            .Size = New Drawing.Size(BttnSubRes_Lar + 0, BttnNom_Hau)

            .Name = "Tran" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
            .ImageList = LstIcones_1
            .ImageIndex = 1
            Hau_CellGrid = .Location.Y + 5
        End With
        ' The handler takes no parameters (a relaxed delegate), so it finds the clicked row by
        ' checking which lock button has focus.
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqLin(Lin))

        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            .Location = New Point(Lar_BorDAS + BttnSubRes_Lar + 1,
                                  Bttn_BloqLin(Lin).Location.Y)
            .Size = New Size(BttnPre_Lar, BttnNom_Hau)

            .Name = "Pre" & CStr(Lin)
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            ' IdDgt_Lin maps the display line to its entry in lstDgt, which supplies the button
            ' texts; Rafraichir_NomsPrenoms uses the same mapping.
            .Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).PrenomDgt
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_Pre(Lin).MouseClick, AddressOf Bttn_Pre_Clicked
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Pre(Lin))

        Bttn_Nom(Lin) = New Button
        With Bttn_Nom(Lin)
            .Location = New Point(Lar_BorDAS + BttnSubRes_Lar +
                                               BttnPre_Lar + 2,
                                  Bttn_BloqLin(Lin).Location.Y)
            .Size = New Size(BttnNom_Lar, BttnNom_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).NomDgt
        End With
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Nom(Lin))

        For No = 0 To BBase.Klsvac.RangDerAct

            LblVacRep(No, Lin) = New Label
            With LblVacRep(No, Lin)
                .AutoSize = False
                ' Each cell column is aligned to the X of its column's status label, so hidden
                ' columns overlap the next visible one exactly as their titles do.
                .Location = New Point(LblVAPourv(No).Location.X,
                                      Hau_CellGrid)
                .Size = New Size(Lar_LblVacRep, Hau_UpDoV)
                .Name = "LblVac_" & No & "_" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Courier New", TailleFont10, FontStyle.Regular)
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(LblVacRep(No, Lin))

            UpDoMAD(No, Lin) = New NumericUpDown
            With UpDoMAD(No, Lin)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
                .Location = New Point(LblVacRep(No, Lin).Location.X + LblVacRep(No, Lin).Size.Width + 2,
                                      Hau_CellGrid)
                .Size = New Size(Lar_UpDoV, Hau_UpDoV)
                .TextAlign = HorizontalAlignment.Center
                .Name = "UpDoV_" & No & "_" & Lin
                ' The name is stored separately so Index_UpDoMAD can match a sender by name
                ' without walking the form's controls.
                UpDoMAD_Name(No, Lin) = .Name
                ' Values run from 0 (the default minimum) to 99. Assigning a Value outside that
                ' range raises an ArgumentOutOfRangeException, so stored maxima must stay in this
                ' range.
                .Maximum = 99
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(UpDoMAD(No, Lin))
            ' ValueChanged also fires when code assigns Value, which is why refresh routines clear
            ' SaisieActive before setting values.
            AddHandler UpDoMAD(No, Lin).ValueChanged, New EventHandler(AddressOf UpDoMAD_Change)


            CptMaxADispo(No, Lin) = New Label
            With CptMaxADispo(No, Lin)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
                .Location = New Point(UpDoMAD(No, Lin).Location.X + UpDoMAD(No, Lin).Size.Width + 2,
                                      Hau_CellGrid)
                .Size = New Size(Lar_CptMaxADispo, Hau_UpDoV)
                .Name = "CptMaxAD_" & No & "_" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "Vac_" & CStr(No) & "_" & CStr(Lin)
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(CptMaxADispo(No, Lin))
        Next

        Lbl_MADCycle(Lin) = New Label
        With Lbl_MADCycle(Lin)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
            ' The three summary labels of a row line up under the projections header: this one at
            ' the header's X, the next two each one label width plus 4 pixels further right.
            .Location = New Point(LocX_LblTitVac +
                (Ecart_LblTitVac * PosX_DerNo + Ecart_LblProjections),
                Hau_CellGrid)
            .Size = New Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "VADVis_" & CStr(Lin)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_MADCycle(Lin))

        Lbl_VADDisZon(Lin) = New Label
        With Lbl_VADDisZon(Lin)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
            .Location = New Point(Lbl_MADCycle(Lin).Location.X + Lar_Lbl_MADCycle + 4,
                                  Hau_CellGrid)
            .Size = New Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "VADDis_" & CStr(Lin)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_VADDisZon(Lin))

        Lbl_ParfEcar_X(Lin) = New Label
        With Lbl_ParfEcar_X(Lin)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
            .Location = New Point(Lbl_VADDisZon(Lin).Location.X + Lar_Lbl_MADCycle + 4,
                                  Hau_CellGrid)
            .Size = New Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "ParfEcarX_" & CStr(Lin)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_ParfEcar_X(Lin))

    End Sub

    ''' <summary>
    ''' A line flagged ARenfort takes the reinforcement colours regardless of Zérotage; otherwise
    ''' Zérotage chooses between the gap colours and the counter colours.
    ''' </summary>
    Public Sub ColorAll_LBlParfEcart_X()
        For Lin = 0 To OBase.LiDAllMax - 1
            With Lbl_ParfEcar_X(Lin)
                If BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).ARenfort Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    If BBase.KlsAll.Zérotage Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                    End If
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Uses the same Zérotage rule as the per-line labels, without the ARenfort case.
    ''' </summary>
    Public Sub Colorer_LBlParfEcart()
        With Lbl_ParfEcart
            If BBase.KlsAll.Zérotage Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End If
        End With
    End Sub

    ''' <summary>
    ''' Creates the total label in the third summary slot on the status row. Construire calls it
    ''' only when there is at least one line, which is why other methods guard their use of
    ''' Lbl_ParfEcart with LiDAllMax &gt; 0.
    ''' </summary>
    Private Sub Creer_Lbl_ParfEcart()
        Lbl_ParfEcart = New Label
        With Lbl_ParfEcart
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
            .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + Ecart_LblProjections + 2 * (Lar_Lbl_MADCycle + 4), LocY_LblVaPourv)
            .Size = New Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "Parf"
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_ParfEcart)
    End Sub

    ''' <summary>
    ''' Image 1 means the line is free (DgtLib True) and image 0 means it is locked.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(Lin As Integer)
        If BBase.KlsAll.DgtLib(Lin) Then
            Bttn_BloqLin(Lin).ImageIndex = 1
        Else
            Bttn_BloqLin(Lin).ImageIndex = 0
        End If
    End Sub

    Public Sub DessinAll_BttnBloqLin()
        For i = 0 To OBase.LiDAllMax - 1
            Dessin_BttnBloqLin(i)
        Next
    End Sub


    ''' <summary>
    ''' Used by other forms to mirror a lock change made elsewhere: it redraws, recomputes and
    ''' recolours line Idl without toggling DgtLib itself.
    ''' </summary>
    Public Sub BloqLin_FromEx(Idl As Integer)
        Dessin_BttnBloqLin(Idl)
        Actua_BloqLin(Idl)
        Colorer_BttnPre(Idl)
    End Sub

    Public Sub Actuall_BloqLin()
        For Lin = 0 To OBase.LiDAllMax - 1
            Actua_BloqLin(Lin)
        Next
    End Sub

    ''' <summary>
    ''' Same as BloqLin_FromEx, but for every line.
    ''' </summary>
    Public Sub BloqAll_FromEx()
        DessinAll_BttnBloqLin()
        Actuall_BloqLin()
        ColorAll_BttnPre()
    End Sub


    ''' <summary>
    ''' Toggles the lock of the clicked line, found through the focused lock button, then propagates
    ''' the change. Locking sets VADonc and marks each free (DDispo), unforced cell between
    ''' DebColAll and FinColAll as not free. Unlocking frees those cells again, except Externe ones.
    ''' GoRafrichii becomes True when the current cell (ColCellEC, LinCellEC) is among the cells
    ''' examined, so MorfLLa refreshes only then.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()
        Dim Lin As Integer = 0
        Dim GoRafrichii As Boolean = False
        For i = 0 To OBase.LiDAllMax - 1
            If Bttn_BloqLin(i).Focused Then
                Lin = i
                BBase.KlsAll.DgtLib(Lin) = Not BBase.KlsAll.DgtLib(Lin)
                Dessin_BttnBloqLin(Lin)
                Colorer_BttnPre(Lin)
            End If
        Next i
        ' Mirrors the new lock state on MorfRAS before the cell states below are updated.
        If BBase.MorfRAS IsNot Nothing Then BBase.MorfRAS.BloqLin_FromEx(Lin)
        If BBase.KlsAll.DgtLib(Lin) = False Then
            '' Verrouilage de la ligen
            BBase.KlsAll.VADonc(Lin) = True
            For i = OBase.DebColAll To OBase.FinColAll
                If Not BBase.KlsAll.LLcPln(i, Lin).Forced And BBase.KlsAll.LLcPln(i, Lin).DDispo Then
                    BBase.KlsAll.LLcPln(i, Lin).LLibre = False
                    If Not GoRafrichii Then GoRafrichii = (OBase.ColCellEC = i And OBase.LinCellEC = Lin)
                    BBase.MorfAll.Colorer_BttnLLc(i, Lin)
                End If
            Next
        Else
            For i = OBase.DebColAll To OBase.FinColAll
                If Not BBase.KlsAll.LLcPln(i, Lin).Forced And BBase.KlsAll.LLcPln(i, Lin).DDispo Then
                    If Not BBase.KlsAll.LLcPln(i, Lin).Externe Then
                        BBase.KlsAll.LLcPln(i, Lin).LLibre = True
                        BBase.MorfAll.Colorer_BttnLLc(i, Lin)
                    End If
                    If Not GoRafrichii Then GoRafrichii = (OBase.ColCellEC = i And OBase.LinCellEC = Lin)
                End If
            Next
        End If
        ' In shared mode, the shared counters are recomputed and the attendance and gap displays
        ' of the other forms refreshed.
        If BBase.KlsAll.ModShared Then
            BBase.KlsAll.CptVisOtt_EstCptShared()
            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Rafraichir_CptVisOtt()
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Rafraichir_EcarDeVisOtt()
        End If
        ' Recomputes this form's row visibility and totals only after all cell states are updated.
        Actua_BloqLin(Lin)
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Actua_BloqLin()
        If BBase.MorfAnt IsNot Nothing Then
            BBase.MorfAnt.Montrer_LigneVisée(Lin)
            BBase.MorfAnt.Colorer_Bttn_Che()
        End If
        If BBase.MorfLLa IsNot Nothing Then If GoRafrichii Then BBase.MorfLLa.Rafraichir()
    End Sub


    ''' <summary>
    ''' Opens the detail form for the identifier shown on the clicked line and gives it focus.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim Lin As Integer
        For i = 0 To OBase.LiDAllMax - 1
            If Bttn_Nom(i).Focused Then
                Lin = i
                Exit For
            End If
        Next
        Form_AIN.Ouvrir_MorfDgt(BBase.KlsAll.IdDgt_Lin(Lin))
        BBase.MorfDgt.Focus()
    End Sub

    Private Sub Colorer_BttnCalerVAD()
        With BttnCalerVAD
            If BBase.KlsAll.CyclePartiel Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
    End Sub

    ''' <summary>
    ''' Toggles VADonc for the clicked line. The refresh order matters: colour, up-down visibility,
    ''' then Rafraichir_AllLblAPourv (which recomputes requirements first), column label visibility
    ''' and the total gap. The same refreshes then run on MorfDgt when it is open. The button is
    ''' enabled only on free lines.
    ''' </summary>
    Private Sub Bttn_Pre_Clicked()
        Dim Lin As Integer
        For i = 0 To OBase.LiDAllMax - 1
            If Bttn_Pre(i).Focused Then Lin = i
        Next
        BBase.KlsAll.VADonc(Lin) = Not BBase.KlsAll.VADonc(Lin)
        Colorer_BttnPre(Lin)
        Montrer_AllUpDoV()
        Rafraichir_AllLblAPourv()
        Montrer_AllLblVAPourv()
        Rafraichir_ParfaitEcart()
        If BBase.MorfDgt IsNot Nothing Then
            BBase.MorfDgt.Montrer_AllUpDoV()
            BBase.MorfDgt.Montrer_AllRestAPourv()
            BBase.MorfDgt.Rafraichir_ParfaitEcart()
        End If
    End Sub

    Public Sub ColorAll_LblVADVisOtt()
        For i = 0 To OBase.LiDAllMax - 1
            With Lbl_VADDisZon(i)
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
            End With
        Next
    End Sub

    Public Sub ColorAll_LblMADCycle()
        For i = 0 To OBase.LiDAllMax - 1
            With Lbl_MADCycle(i)
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End With
        Next
    End Sub

    Public Sub Colorer_CyclePartielDepend()
        Colorer_BttnCalerVAD()
        Colorer_LBlqrojections()
    End Sub

    ''' <summary>
    ''' Parameters are (Lin, No) while the arrays are indexed (No, Lin). Anomaly colours appear only
    ''' on a free line whose HorRechADispOkOne check fails; locked lines always keep the normal
    ''' colours.
    ''' </summary>
    Private Sub Colorer_UpDoMAD(Lin As Integer, No As Integer)
        With UpDoMAD(No, Lin)
            If BBase.KlsAll.DgtLib(Lin) Then
                If BBase.KlsAll.HorRechADispOkOne(Lin, No) Then
                    With UpDoMAD(No, Lin)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                    With CptMaxADispo(No, Lin)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                Else
                    With UpDoMAD(No, Lin)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    End With
                    With CptMaxADispo(No, Lin)
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    End With
                End If
            Else
                With UpDoMAD(No, Lin)
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                End With
                With CptMaxADispo(No, Lin)
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Recolours every column cell of one line.
    ''' </summary>
    Public Sub ColorLin_UpDoMAD(ByVal Lin)
        For No = 0 To BBase.Klsvac.RangDerAct
            Colorer_UpDoMAD(Lin, No)
        Next
    End Sub

    Public Sub ColorAll_UpDoMAD()
        For Lin = 0 To OBase.LiDAllMax - 1
            ColorLin_UpDoMAD(Lin)
        Next
    End Sub

#Region "ROUTINES DE LA REPARTITION DES VACATIONS"

    ''' <summary>
    ''' Sets the column's status text and colours from RestAPourv of its list entry. DS &lt; 0
    ''' without VacManque_HorRech shows the excess, e.g. DS = -2 gives "2" followed by the v1 text.
    ''' DS &gt; 0 shows e.g. "3" followed by v2. If VacManque_HorRech holds, a negative or zero DS
    ''' shows v5 when NoVADForAll holds, else v3. Zero without it shows v5 or v4.
    ''' </summary>
    Public Sub Rafraichir_LblAPourv(No As Integer)
        SaisieActive = False
        Dim DS As Integer
        Dim IdJL As Integer = BBase.Klsvac.IdAptDansLstVak(No)
        DS = BBase.KlsAll.RestAPourv(IdJL)
        If DS < 0 Then
            If BBase.KlsAll.VacManque_HorRech(No) Then
                If BBase.KlsAll.NoVADForAll(IdJL) Then '' Si absence de VI disponible et pas de ligne attribuable ALORS vacation en trop
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v5_Txt
                    LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                    LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                Else
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v3_Txt
                    LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                End If
            Else
                LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTExced
                LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTExced
                LblVAPourv(No).Text = (-DS).ToString & LBase.FormDGT_LblVAPourv_v1_Txt
            End If
        ElseIf DS > 0 Then
            LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTPourv
            LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTPourv
            LblVAPourv(No).Text = DS.ToString & LBase.FormDGT_LblVAPourv_v2_Txt
        Else
            If BBase.KlsAll.VacManque_HorRech(No) Then
                If BBase.KlsAll.NoVADForAll(IdJL) Then '' Si absence de VI disponible ALORS vacation en trop
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v5_Txt
                    LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                    LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                Else
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v3_Txt
                    LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                End If
            Else
                If BBase.KlsAll.NoVADForAll(IdJL) Then '' Si absence de VI disponible ALORS vacation en  pourvue
                    LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                    LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v5_Txt
                Else
                    LblVAPourv(No).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModASuffis
                    LblVAPourv(No).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModASuffis
                    LblVAPourv(No).Text = LBase.FormDGT_LblVAPourv_v4_Txt
                End If
            End If
        End If
        ' SaisieActive is set back to True unconditionally, so callers that had cleared it are
        ' re-enabled from here on.
        SaisieActive = True
    End Sub


    ''' <summary>
    ''' Applies one edited maximum. The value is stored and requirements are recomputed with
    ''' INIT_AllReqPourCyc before saving and before Rafraichir_LblAPourv reads RestAPourv. Then the
    ''' affected cell, column status, row summaries, total and other forms are refreshed.
    ''' </summary>
    Private Sub Change_UpDoMAD(No As Integer, Lin As Integer)
        BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No).MaxAptParPln = UpDoMAD(No, Lin).Value
        BBase.KlsAll.INIT_AllReqPourCyc()
        BBase.Klsdgt.Enreg_EltDgt(BBase.KlsAll.IdDgt_Lin(Lin))


        Rafraichir_CptMaxADispo(No, Lin)
        Rafraichir_LblAPourv(No)
        Rafraichir_VAttrib(No, Lin)
        Colorer_UpDoMAD(Lin, No)

        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LBlParfEcar_X(Lin)

        Rafraichir_ParfaitEcart()
        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Colorer_Bttn_Che()
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Rafraichir_GroupeMAD()

    End Sub


    Private Sub UpDoMAD_Change(sender As Object, e As EventArgs)
        If SaisieActive Then
            Dim Place As Integer = Index_UpDoMAD(sender)
            If Place > -1 Then
                For Lin = 0 To OBase.LiDAllMax - 1
                    For No = 0 To BBase.Klsvac.RangDerAct
                        If Place = (Lin * (BBase.Klsvac.RangDerAct + 1) + No) Then
                            If BBase.Klsdgt.Dgt_ExisteDansLst(BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))) Then
                                ''
                                '' Boucle qui se réinitialise intempestivement ------
                                ''
                                If (BBase.KlsAll.TachEnCours And OBase.ModAll) Or
                                        (BBase.KlsYll.TachEnCours And Not OBase.ModAll) Then
                                    UpDoMAD(No, Lin).Enabled = False
                                Else
                                    Change_UpDoMAD(No, Lin)
                                End If
                                ' Exit For leaves only the column loop; the line loop keeps
                                ' scanning, but no other pair can match the same Place.
                                Exit For
                            End If
                        End If
                    Next No
                Next Lin
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the flat index of the up-down whose stored name equals the sender's Name, or -1 if
    ''' none matches; Sender.name is read by late binding.
    ''' </summary>
    Private Function Index_UpDoMAD(ByRef Sender As Object) As Integer
        For Lin = 0 To OBase.LiDAllMax - 1
            For No = 0 To BBase.Klsvac.RangDerAct
                If UpDoMAD_Name(No, Lin) = Sender.name Then
                    Return Lin * (BBase.Klsvac.RangDerAct + 1) + No
                End If
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Last lock state applied; Verrouillage compares against it so the enabled states are
    ''' rewritten only on an actual change.
    ''' </summary>
    Dim Verrouilled As Boolean

    ''' <summary>
    ''' Enables or disables every editable control when the requested state differs from
    ''' Verrouilled, e.g. calling it with True twice changes controls only the first time.
    ''' First-name buttons also require a free line (DgtLib), matching the rule in Colorer_BttnPre.
    ''' </summary>
    Public Sub Verrouillage(Verrou As Boolean)
        If Not Verrouilled And Verrou Or Verrouilled And Not Verrou Then

            BttnCalerVAD.Enabled = Not Verrou
            Bttn_ImporDuModèle.Enabled = Not Verrou
            For Lin = 0 To OBase.LiDAllMax - 1
                Bttn_BloqLin(Lin).Enabled = Not Verrou
                Bttn_Pre(Lin).Enabled = Not Verrou And BBase.KlsAll.DgtLib(Lin)
                For No = 0 To BBase.Klsvac.RangDerAct
                    UpDoMAD(No, Lin).Enabled = Not Verrou
                Next
            Next
        End If
        Verrouilled = Verrou
    End Sub

    ''' <summary>
    ''' Rewrites the name and first-name texts through IdDgt_Lin, for use after the identifier list
    ''' or its mapping changes.
    ''' </summary>
    Public Sub Rafraichir_NomsPrenoms()
        For Lin = 0 To OBase.LiDAllMax - 1
            Bttn_Nom(Lin).Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).NomDgt
            Bttn_Pre(Lin).Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).PrenomDgt
        Next
    End Sub

#Region "COLORATION_ET_ATTRIBUTION_DU_TEXTE_DES_LABELS_DE_VACATIONS"

    ''' <summary>
    ''' Shows the count attributed to line Lin in column No, taken from the partial or full cycle
    ''' depending on CyclePartiel. Zero clears the label. For acquired columns the count is compared
    ''' with MaxAptParPln: 5 vs 5 gives "5 =" black on white, 3 vs 5 gives "3 &lt;", and 7 vs 5
    ''' gives "7 &gt;" in BttnCalerVAD's colours. A non-acquired column with a count shows it red on
    ''' white, with no sign.
    ''' </summary>
    Public Sub Rafraichir_VAttrib(No As Integer, Lin As Integer)
        Dim Att As Integer
        With LblVacRep(No, Lin)
            If BBase.KlsAll.CyclePartiel Then
                Att = BBase.KlsAll.VAttrib_SurCycRet(Lin, BBase.Klsvac.IdAptDansLstVak(No))
            Else
                Att = BBase.KlsAll.VAttrib_SurCyc(Lin, BBase.Klsvac.IdAptDansLstVak(No))
            End If
            If Att = 0 Then
                .Text = ""
                .BackColor = Drawing.Color.Transparent
                .ForeColor = Me.ForeColor
            Else
                .Text = Att.ToString
                With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
                    If .VakApt(No).AcqPourPln Then
                        If Att = .VakApt(No).MaxAptParPln Then
                            LblVacRep(No, Lin).ForeColor = Drawing.Color.Black
                            LblVacRep(No, Lin).BackColor = Drawing.Color.White
                            LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " ="
                        Else
                            LblVacRep(No, Lin).ForeColor = BttnCalerVAD.ForeColor
                            LblVacRep(No, Lin).BackColor = BttnCalerVAD.BackColor
                            If Att < .VakApt(No).MaxAptParPln Then
                                LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " <"
                            Else
                                LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " >"
                            End If
                        End If
                    Else
                        LblVacRep(No, Lin).BackColor = Drawing.Color.White
                        LblVacRep(No, Lin).ForeColor = Drawing.Color.Red
                    End If
                End With
            End If
        End With
    End Sub


    ''' <summary>
    ''' Refreshes the count labels of one line.
    ''' </summary>
    Public Sub Rafraichir_LinAttrib(Lin As Integer)
        For No = 0 To BBase.Klsvac.RangDerAct
            Rafraichir_VAttrib(No, Lin)
        Next No
    End Sub

    ''' <summary>
    ''' Refreshes the count labels of every line.
    ''' </summary>
    Public Sub Rafraichir_GroupAttrib()
        For Lin = 0 To OBase.LiDAllMax - 1
            Rafraichir_LinAttrib(Lin)
        Next
    End Sub

    ''' <summary>
    ''' The text of BttnCalerVAD reflects the CyclePartiel mode.
    ''' </summary>
    Private Sub Rafraichir_BttnCalerVAD()
        If BBase.KlsAll.CyclePartiel Then
            BttnCalerVAD.Text = LBase.MorfDGT_CalerVAD_CyclePartiel_Txt
        Else
            BttnCalerVAD.Text = LBase.MorfDGT_CalerVAD_Sem_Txt
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Applies the language texts. When MorfDYS exists, both windows get a title suffix: planning
    ''' for this one, model for the other. LBlqrojections must already exist, so this runs after
    ''' Creer_TitrEtVAcRep.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_DAS.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_DAS.Items(1).Text = LBase.COMForm_Palette2_Txt
        If BBase.MorfDYS Is Nothing Then
            If OBase.ModAll Then
                Me.Text = " " & LBase.FormDAS_MainTit_Txt & "."
            Else
                Me.Text = " " & LBase.FormDAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
            End If

        Else
            Me.Text = " " & LBase.FormDAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
            BBase.MorfDYS.Text = " " & LBase.FormDAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
        End If
        Rafraichir_BttnCalerVAD()
        LBlqrojections.Text = LBase.ComFORM_Prévisions_Txt
    End Sub

    ''' <summary>
    ''' Lines flagged ARenfort take the reinforcement colours; others take the name-button colours.
    ''' </summary>
    Public Sub Colorer_Bttn_Nom(iLin As Integer)
        With Bttn_Nom(iLin)
            If BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        End With
    End Sub

    ''' <summary>
    ''' Recolours the name button of every line.
    ''' </summary>
    Public Sub ColorAll_BttnNom()
        For iLin = 0 To OBase.LiDAllMax - 1
            Colorer_Bttn_Nom(iLin)
        Next
    End Sub

#End Region

#Region "ROUTINES DES FORMULAIRES ET DES CONTROLES"

    ''' <summary>
    ''' Uses the background image OBase.BGList(NoBGa) only when WhitBG is on and ExceptDistrib is
    ''' off; otherwise it uses the theme colours. Count labels are refreshed afterwards because
    ''' their zero state copies Me.ForeColor.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            With Me
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModA
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
            End With
        End If
        Rafraichir_GroupAttrib()
    End Sub

    ''' <summary>
    ''' Reapplies the current theme to every coloured element. Lbl_ParfEcart exists only when there
    ''' is at least one line, hence the guard.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_BttnCalerVAD()
        ColorAll_BttnNom()
        ColorAll_BttnPre()
        ColorAll_LblVADVisOtt()
        ColorAll_LblMADCycle()
        Rafraichir_BttnImporDuModèle()
        Colorer_LBlqrojections()
        ColorAll_LBlParfEcart_X()
        If OBase.LiDAllMax > 0 Then Colorer_LBlParfEcart()
    End Sub

    ''' <summary>
    ''' Snapshots which columns are shown. Column visibility is fixed when the controls are created,
    ''' so PECVacRep_Changed compares against this snapshot.
    ''' </summary>
    Public Sub INIT_PECVacRep()
        For No = 0 To BBase.Klsvac.RangDerAct
            PECVacRep(No) = BBase.KlsAll.PEC_VakApt(No)
        Next
    End Sub

    ''' <summary>
    ''' Returns True at the first column whose shown state differs from the snapshot, and False when
    ''' none differ or there are no columns.
    ''' </summary>
    Public Function PECVacRep_Changed() As Boolean
        For No = 0 To BBase.Klsvac.RangDerAct
            If PECVacRep(No) <> BBase.KlsAll.PEC_VakApt(No) Then
                Return True
            End If
        Next
        Return False
    End Function

#Region "DIMENSIONS_ET_CONSTRUCTION"

    ''' <summary>
    ''' Computes the window size. Extended mode (DASExtens with at least one column) reaches the end
    ''' of the summary labels plus 31 pixels. Example: 300 + 153 × 2 + 3 × 60 + 6 + 31 = 823.
    ''' Otherwise the width stops near the column start. The height reaches below the status row,
    ''' with extra room when OptaVAD is on and FlexInOne is false.
    ''' </summary>
    Public Sub Dimensionner()
        Dim hau, lar As Integer

        If OBase.DASExtens And BBase.Klsvac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            lar = LocX_LblTitVac + (Ecart_LblTitVac * PosX_DerNo) +
                                              3 * Lar_Lbl_MADCycle + Ecart_LblProjections +
                                              31
        Else
            BttnExtens.ImageIndex = 1
            If OBase.CoeffDistAff > 1 Then
                lar = LocX_LblTitVac + 15
            Else
                lar = LocX_LblTitVac + EcarDeNom + 4
            End If
        End If
        If OBase.LiDAllMax > 0 Then
            If OBase.My_Settings_OptaVAD Then
                If BBase.KlsAll.FlexInOne() Then
                    hau = LocY_LblVaPourv + 35
                Else
                    hau = LocY_LblVaPourv + Hau_UpDoV + 45
                End If
            Else
                hau = LocY_LblVaPourv + 35
            End If
        Else
            hau = BttnCalerVAD.Location.Y + BttnCalerVAD.Height + 60
        End If

        ' The size is applied while the border is sizable and the border is then fixed, so the
        ' computed size is kept and the user cannot resize the window.
        Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
        Me.MaximumSize = New Size(lar, hau)
        Me.Size = New Size(lar, hau)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

    End Sub

    ''' <summary>
    ''' Creates the whole grid. Order is required: the snapshot feeds visibility, the titles store
    ''' the geometry, the rows read it, and the language, theme and sizing steps need all controls.
    ''' SaisieActive stays False throughout, so setting up the controls never writes data back.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        INIT_PECVacRep()
        Creer_TitrEtVAcRep()
        ColorAll_TitVacRep()
        For Lin = 0 To OBase.LiDAllMax - 1
            Creer_LinRepart(Lin)
        Next

        ' BttnExtens sits just left of the first column, separated by EcarDeNom.
        BttnExtens.Location = New Point(LocX_LblTitVac - EcarDeNom - BttnExtens.Size.Width,
                                        BttnCalerVAD.Location.Y)
        ' Centres the import button (width 46) in the free space between BttnCalerVAD and
        ' BttnExtens. Example: BttnExtens at 200, BttnCalerVAD at 6 with width 120: (200 - 6 - 120
        ' - 46) / 2 = 14. The result is kept at 1 or more.
        Dim EcartBoutons As Integer = ((BttnExtens.Location.X - BttnCalerVAD.Location.X -
                                        BttnCalerVAD.Size.Width - 46) / 2)

        If EcartBoutons < 1 Then EcartBoutons = 1
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + EcartBoutons,
                                                BttnCalerVAD.Location.Y)
        IniLang()

        ' The total label and tooltips exist only when there are lines.
        If OBase.LiDAllMax > 0 Then
            Creer_Lbl_ParfEcart()
            If My.Settings.InfoBulles Then BullAide_init()
        End If

        Rafraichir_Thème()
        Dimensionner()

        ' With MorfDYS open in ModAll mode, this form goes to the remembered location and MorfDYS
        ' is placed directly below it and shown; otherwise this form is placed directly below
        ' MorfDYS.
        If BBase.MorfDYS IsNot Nothing Then

            If OBase.ModAll Then
                '' Positionnement de MorfDAS et MorfDYS
                Me.Location = New Point(OBase.MemDASLocX, OBase.MemDASLocY)
                BBase.MorfDYS.Location = New Point(OBase.MemDASLocX, OBase.MemDASLocY +
                                                 Me.Size.Height)
                BBase.MorfDYS.Show()
            Else
                Me.Location = New Point(BBase.MorfDYS.Location.X,
                                    BBase.MorfDYS.Location.Y + BBase.MorfDYS.Size.Height)
            End If
        Else
            Me.Location = New Point(OBase.MemDASLocX, OBase.MemDASLocY)
        End If

        SaisieActive = True

    End Sub
#End Region

    '' ---------------------------------------------------------------------------
    ''  MAINTIEN GUI D'UNE LIGNE DES UPDOWN REPARTITION DES MAD
    '' ---------------------------------------------------------------------------


    Private Sub Rafraichir_UpDoMAD(Lin As Integer)
        ' Copies stored maxima into the up-downs for acquired columns only; other columns keep
        ' their displayed value. Callers must clear SaisieActive first, or ValueChanged would
        ' write the values back.
        For No = 0 To BBase.Klsvac.RangDerAct
            With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
                If .VakApt(No).AcqPourPln Then
                    UpDoMAD(No, Lin).Value = .VakApt(No).MaxAptParPln
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Shows the maximum count multiplied by the column's HTCompta, formatted by MnsEnString; e.g.
    ''' a maximum of 3 shows three times that column's HTCompta.
    ''' </summary>
    Private Sub Rafraichir_CptMaxADispo(No As Integer, Lin As Integer)
        With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
            If .VakApt(No).AcqPourPln Then
                CptMaxADispo(No, Lin).Text = OBase.MnsEnString(.VakApt(No).MaxAptParPln *
                                          BBase.Klsvac.RefVac(.VakApt(No).NomApt).HTCompta)
            End If
        End With
    End Sub

    Private Sub Rafraichir_LinCptMaxADispo(Lin As Integer)
        For No = 0 To BBase.Klsvac.RangDerAct
            Rafraichir_CptMaxADispo(No, Lin)
        Next
    End Sub

    '' ---------------------------------------------------------------------------
    ''  MODIFICATION DE LA LIGNE PARFAIT ECART POUR LE LIGNE DE VI DE TETE
    '' ---------------------------------------------------------------------------

    Public Sub Rafraichir_ParfaitEcart()
        ' Only the first free line decides: if PilAPourv holds, the total gap is shown as text and
        ' its visibility follows FullVAD. With no free line, or when PilAPourv is false, the label
        ' is hidden.
        Dim Monter As Boolean = False
        For Lin = 0 To OBase.LiDAllMax - 1
            If BBase.KlsAll.DgtLib(Lin) Then
                If BBase.KlsAll.PilAPourv() Then
                    Lbl_ParfEcart.Text = OBase.MnsEnString(BBase.KlsAll.ParfaitEcart())
                    Monter = BBase.KlsAll.FullVAD()
                End If
                Exit For
            End If
        Next
        If OBase.LiDAllMax > 0 Then Lbl_ParfEcart.Visible = Monter
    End Sub

    Public Sub Rafraichir_LBlParfEcar_X(Lin As Integer)
        ' In the FlexInOne case a "~" replaces the per-line gap.
        If BBase.KlsAll.FlexInOne() Then
            Lbl_ParfEcar_X(Lin).Text = "~"
        Else
            Lbl_ParfEcar_X(Lin).Text = OBase.MnsEnString(BBase.KlsAll.ParfEcar_X(Lin))
        End If
    End Sub

    ''' <summary>
    ''' Same rule as Rafraichir_LBlParfEcar_X, with FlexInOne checked once for all lines.
    ''' </summary>
    Public Sub Rafraichir_AllLBlParfEcar_X()
        If BBase.KlsAll.FlexInOne() Then
            For Lin = 0 To OBase.LiDAllMax - 1
                Lbl_ParfEcar_X(Lin).Text = "~"
            Next
        Else
            For Lin = 0 To OBase.LiDAllMax - 1
                Lbl_ParfEcar_X(Lin).Text = OBase.MnsEnString(BBase.KlsAll.ParfEcar_X(Lin))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The cycle total comes from the partial or full cycle depending on CyclePartiel; the zone
    ''' total is always Compt_VADDisZon.
    ''' </summary>
    Private Sub Rafraichir_LblVADVisOtt(Lin As Integer)
        If BBase.KlsAll.CyclePartiel Then
            Lbl_MADCycle(Lin).Text = OBase.MnsEnString(BBase.KlsAll.Compt_MADCyclePartiel(Lin))
        Else
            Lbl_MADCycle(Lin).Text = OBase.MnsEnString(BBase.KlsAll.Compt_MADCycle(Lin))
        End If
        Lbl_VADDisZon(Lin).Text = OBase.MnsEnString(BBase.KlsAll.Compt_VADDisZon(Lin))
    End Sub
    Private Sub Rafraichir_AllLblVADVisOtt()
        For Lin = 0 To OBase.LiDAllMax - 1
            Rafraichir_LblVADVisOtt(Lin)
        Next
    End Sub

    '' ---------------------------------------------------------------------------
    ''  GESTION DES COULEUR ET DEFINITION DE LA VALEUR DES BOUTONS BOUTONS PREMAD
    '' ---------------------------------------------------------------------------

    Public Sub Colorer_BttnPre(Lin As Integer)
        ' Also sets the enabled state, so a locked line, or a locked form (Verrouilled), disables
        ' its first-name button.
        With Bttn_Pre(Lin)
            .Enabled = BBase.KlsAll.DgtLib(Lin) And Not Verrouilled
            If BBase.KlsAll.VADonc(Lin) Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTBttnPre
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTBttnPre
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End If
        End With
    End Sub

    Public Sub ColorAll_BttnPre()
        For Lin = 0 To OBase.LiDAllMax - 1
            Colorer_BttnPre(Lin)
        Next
    End Sub

    '' ---------------------------------------------------------------------------
    ''  GESTION DE L'AFFICHAGE DES MAD de la repartition 
    '' ---------------------------------------------------------------------------

    Public Sub Montrer_UpDoV(Lin As Integer)
        ' Shows the up-down and counter of each acquired column only when the line is free and
        ' VADonc is set; on an inactive line Monter stays False, so every cell is hidden. The
        ' three summary labels are shown when any column is shown. Example: active line with
        ' acquired columns True, False: only column 0 appears and the summaries are shown.
        Dim Monter, MontrerLine, LigneActive As Boolean
        Monter = False
        MontrerLine = False
        With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
            LigneActive = BBase.KlsAll.DgtLib(Lin) And BBase.KlsAll.VADonc(Lin)
            For No = 0 To BBase.Klsvac.RangDerAct
                If LigneActive Then Monter = .VakApt(No).AcqPourPln
                UpDoMAD(No, Lin).Visible = Monter
                CptMaxADispo(No, Lin).Visible = Monter
                If Not MontrerLine Then MontrerLine = Monter
            Next
        End With
        Lbl_VADDisZon(Lin).Visible = MontrerLine
        Lbl_MADCycle(Lin).Visible = MontrerLine
        Lbl_ParfEcar_X(Lin).Visible = MontrerLine
    End Sub

    Public Sub Montrer_AllUpDoV()
        For Lin = 0 To OBase.LiDAllMax - 1
            Montrer_UpDoV(Lin)
        Next
    End Sub
    ''' <summary>
    ''' Shows a column's status label when at least one active line has that column acquired;
    ''' MontrerLine latches True at the first such line.
    ''' </summary>
    Public Sub Montrer_AllLblVAPourv()
        Dim Monter As Boolean
        Dim MontrerLine As Boolean
        For No = 0 To BBase.Klsvac.RangDerAct
            Monter = False
            MontrerLine = False
            For Lin = 0 To OBase.LiDAllMax - 1
                With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
                    If BBase.KlsAll.DgtLib(Lin) And BBase.KlsAll.VADonc(Lin) Then
                        Monter = .VakApt(No).AcqPourPln
                    End If
                    If Not MontrerLine Then MontrerLine = Monter
                End With
            Next Lin
            LblVAPourv(No).Visible = MontrerLine
        Next No
    End Sub

    ''' <summary>
    ''' Requirements are recomputed once before the column loop, because every status label reads
    ''' RestAPourv.
    ''' </summary>
    Public Sub Rafraichir_AllLblAPourv()
        BBase.KlsAll.INIT_AllReqPourCyc()
        For No = 0 To BBase.Klsvac.RangDerAct
            Rafraichir_LblAPourv(No)
        Next
    End Sub

    ''' <summary>
    ''' Refreshes one line's up-downs, counters, colours and summaries with SaisieActive cleared, so
    ''' the assigned values are not written back.
    ''' </summary>
    Public Sub Rafraichir_LinMAD(Lin As Integer)
        SaisieActive = False
        Rafraichir_UpDoMAD(Lin)
        Rafraichir_LinCptMaxADispo(Lin)
        ColorLin_UpDoMAD(Lin)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LBlParfEcar_X(Lin)
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Row refreshes come before the column statuses and the total, which depend on the updated
    ''' values.
    ''' </summary>
    Public Sub Rafraichir_GroupeMAD()
        For Lin = 0 To OBase.LiDAllMax - 1
            Rafraichir_LinMAD(Lin)
        Next
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Refreshes the values first, then recomputes what is visible.
    ''' </summary>
    Public Sub Montrer_GroupeMAD()
        Rafraichir_GroupeMAD()
        Montrer_AllUpDoV()
        Montrer_AllLblVAPourv()
    End Sub

    '' ---------------------------------------------------------------------------
    ''  GESTION DE L'AFFICHAGE DES LABELS VISITATION DES VADISPONIBLES
    '' ---------------------------------------------------------------------------

    Public Sub Rafraichir_GroupeVADVisOtt()
        ' Recolours the cells and refreshes the row summaries, column statuses and total without
        ' touching the stored maxima.
        ColorAll_UpDoMAD()
        Rafraichir_AllLblVADVisOtt()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

#End Region
    ''
    '' LES ACTUALISATEURS
    ''
    '' L'ensemble des procédures (de type Vaptitudes)  
    '' ========================================
    '' implique en séquence unique 
    ''       1- les réévaluations les VADisponibles en repartition 
    ''       2- l'évaluations des quantité à pourvoir : Vac à pourvoir et ParfaitEcart
    ''       3- les le réaffichage
    ''
    '' DONC : Pour éviter toute incohérence,
    ''        Les prodédures de type Vaptitudes sont TOUJOURS
    ''        marquées dans le code par un double maquage en vert

    ''
    '' Vaptitudes()
    '' =============
    ''  Utilisé en phase initiale après construction complète de la matrice
    Public Sub Vaptitudes()
        ' Counts first, then the button text, then the maxima, statuses and total.
        Rafraichir_GroupAttrib()
        Rafraichir_BttnCalerVAD()
        Rafraichir_GroupeMAD()
    End Sub


    ''
    '' Actua_BloqLin()
    '' ===============
    ''  Utilisé dans l'expression et la suppression des blocages de ligne
    ''
    Public Sub Actua_BloqLin(Lin As Integer)
        ' Visibility is set before the statuses and the total are recomputed, mirroring the order
        ' in Bttn_Pre_Clicked.
        Montrer_UpDoV(Lin)
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Full refresh of every element. The controls are locked first when a KlsAll task is running
    ''' and the form is not already locked. SaisieActive stays cleared until the end, though
    ''' Rafraichir_LblAPourv sets it back earlier.
    ''' </summary>
    Public Sub Rafraichir()
        SaisieActive = False

        If BBase.KlsAll.TachEnCours And Not Verrouilled Then Verrouillage(True)

        ColorAll_BttnPre()

        For Lin = 0 To OBase.LiDAllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next
        Rafraichir_GroupAttrib()
        Rafraichir_BttnCalerVAD()

        For Lin = 0 To OBase.LiDAllMax - 1
            Rafraichir_UpDoMAD(Lin)
            Rafraichir_LinCptMaxADispo(Lin)
            ColorLin_UpDoMAD(Lin)
            Rafraichir_LblVADVisOtt(Lin)
            Rafraichir_LBlParfEcar_X(Lin)
        Next

        Montrer_AllUpDoV()
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()

        SaisieActive = True
    End Sub

#Region "GESTIONNAIRE DE COMPTE RENDU"

    ''' <summary>
    ''' Clearing BBase.MorfDAS makes the other forms' Nothing checks skip this form once it is
    ''' closed.
    ''' </summary>
    Private Sub Form_DAS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        BBase.MorfDAS = Nothing
        If BullAide IsNot Nothing Then BullAide.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Sets every acquired maximum to the count attributed on the retained cycle
    ''' (VAttrib_SurCycRet) and every other maximum to 0; e.g. 4 attributed gives a maximum of 4,
    ''' shown as "4 =". It closes the import toggle without restoring MemDesMax, saves everything,
    ''' then runs Vaptitudes and refreshes MorfDgt (or MorfAnt when MorfDgt is closed).
    ''' </summary>
    Private Sub BttnCalerVAD_Click(sender As Object, e As EventArgs) Handles BttnCalerVAD.Click
        Dim ADjl As Integer
        SaisieActive = False

        For Lin = 0 To OBase.LiDAllMax - 1
            With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
                For No = 0 To BBase.Klsvac.RangDerAct
                    ADjl = BBase.Klsvac.IdAptDansLstVak(No)
                    If .VakApt(No).AcqPourPln Then
                        .VakApt(No).MaxAptParPln = BBase.KlsAll.VAttrib_SurCycRet(Lin, ADjl)
                        UpDoMAD(No, Lin).Value = .VakApt(No).MaxAptParPln
                    Else
                        .VakApt(No).MaxAptParPln = 0
                        UpDoMAD(No, Lin).Value = 0
                    End If
                Next
            End With
        Next
        OBase.MaxDesCorr = False
        Rafraichir_BttnImporDuModèle()
        BBase.Klsdgt.Enreg_FiDgt()
        Vaptitudes()
        If BBase.MorfDgt IsNot Nothing Then
            BBase.MorfDgt.Rafraichir_GroupeMAD()
            BBase.MorfDgt.Rafraichir_BttnImporDuModèle()
        Else
            If BBase.MorfAnt IsNot Nothing Then
                BBase.MorfAnt.Colorer_Bttn_Che()
            End If
        End If
        SaisieActive = True
    End Sub


    ''' <summary>
    ''' The open icon shows that imported values are active, i.e. OBase.MaxDesCorr is True.
    ''' </summary>
    Public Sub Rafraichir_BttnImporDuModèle()
        If OBase.MaxDesCorr Then
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimOuv
        Else
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimFer
        End If
    End Sub

    ''' <summary>
    ''' Toggles import of maxima from the model. Turning it on fills the model side first if
    ''' LiDYllMax is 0. Each line's current maxima are saved in MemDesMax. A line found in the model
    ''' by NomCoD and PrenomCoD takes the model's MaxAptParCyc for acquired columns (0 otherwise); a
    ''' line not found has its acquired columns set to 0. Turning it off restores MemDesMax, so two
    ''' toggles in a row return to the earlier values.
    ''' </summary>
    Private Sub Bttn_ImporDuModèle_Click(sender As Object, e As EventArgs) Handles Bttn_ImporDuModèle.Click
        SaisieActive = False
        OBase.MaxDesCorr = Not OBase.MaxDesCorr
        Rafraichir_BttnImporDuModèle()
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Rafraichir_BttnImporDuModèle()

        If OBase.MaxDesCorr Then
            If OBase.LiDYllMax = 0 Then
                BBase.KlsYll.MisEnYll()
                BBase.KlsYll.ReMiser = True
            End If
            For Lin = 0 To OBase.LiDAllMax - 1
                With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
                    Dim IdYl = BBase.KlsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)
                    If IdYl > -1 Then ''Transfert du modèle AVEC MEMOIRE et copie du cycle
                        For No = 0 To BBase.Klsvac.RangDerAct
                            With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No)
                                OBase.MemDesMax(Lin, No) = .MaxAptParPln
                                If .AcqPourPln Then
                                    .MaxAptParPln = BBase.Klsdgt.lstDgt(IdYl).VakApt(No).MaxAptParCyc
                                Else
                                    .MaxAptParPln = 0
                                End If
                                UpDoMAD(No, Lin).Value = .MaxAptParPln
                            End With
                        Next
                    Else ''Transfert du modèle SANS MEMOIRE et mise a 0
                        For No = 0 To BBase.Klsvac.RangDerAct
                            With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No)
                                OBase.MemDesMax(Lin, No) = .MaxAptParPln
                                If .AcqPourPln Then
                                    .MaxAptParPln = 0
                                    UpDoMAD(No, Lin).Value = .MaxAptParPln
                                End If
                            End With
                        Next
                    End If
                End With
            Next
        Else ''Restauration de la valeur des MAD 
            For Lin = 0 To OBase.LiDAllMax - 1
                For No = 0 To BBase.Klsvac.RangDerAct
                    With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No)
                        .MaxAptParPln = OBase.MemDesMax(Lin, No)
                        UpDoMAD(No, Lin).Value = .MaxAptParPln
                    End With
                Next
            Next
        End If
        ' Saves and refreshes after all values are set, with SaisieActive cleared, so individual
        ' ValueChanged events do not save partial states.
        BBase.Klsdgt.Enreg_FiDgt()
        Rafraichir_GroupeMAD()
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Rafraichir_GroupeMAD()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Refreshes visibility, counts, counters and summaries for one line, then the column statuses
    ''' and the total that depend on it.
    ''' </summary>
    Public Sub RafraichirLin_ForCheckV(Lin As Integer)
        Montrer_UpDoV(Lin)
        Rafraichir_LinAttrib(Lin)
        Rafraichir_LinCptMaxADispo(Lin)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LBlParfEcar_X(Lin)
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Same sequence as RafraichirLin_ForCheckV for every line, with the column-wide steps run once
    ''' at the end.
    ''' </summary>
    Public Sub RafraichirAll_ForCheckV()
        For Lin = 0 To OBase.LiDAllMax - 1
            Montrer_UpDoV(Lin)
            Rafraichir_LinAttrib(Lin)
            Rafraichir_LinCptMaxADispo(Lin)
            Rafraichir_LblVADVisOtt(Lin)
            Rafraichir_LBlParfEcar_X(Lin)
        Next
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Toggles the extended width and saves the current position, then reopens the form through
    ''' Form_AIN.Ouvrir_DAS; Construire places it back at the saved location. Nothing happens when
    ''' there are no columns.
    ''' </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click
        If BBase.Klsvac.RangDerAct > -1 Then
            OBase.DASExtens = Not OBase.DASExtens
            OBase.MemDASLocX = Me.Location.X
            OBase.MemDASLocY = Me.Location.Y
            Form_AIN.Ouvrir_DAS()
        End If
    End Sub


    ''' <summary>
    ''' Stores the edited theme at the current theme index and saves it. Only when the form
    ''' background was the selected target are this form and the open MorfDgt, MorfQAS and MorfRAS
    ''' forms recoloured. The selection is then cleared.
    ''' </summary>
    Private Sub MAJ_Thème()
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)
        Select Case ControlNameSelected
            Case "Morf_DAS"
                Colorer_Me()
                If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_Me()
                If BBase.MorfQAS IsNot Nothing Then BBase.MorfQAS.Colorer_Me()
                If BBase.MorfRAS IsNot Nothing Then BBase.MorfRAS.Colorer_Me()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' After a confirmed choice from the first palette, CoulForB decides whether the chosen colour
    ''' becomes the background or the foreground of the form colour. It takes effect only when a
    ''' mouse-down on the form set the selection.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_DAS"
                    OBase.MonThème.BCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_DAS"
                    OBase.MonThème.FCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same as PAL1_TSMI_Click, using the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_DAS"
                    OBase.MonThème.BCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_DAS"
                    OBase.MonThème.FCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' A mouse-down on the form background (such as the one that opens the context menu) marks it
    ''' as the recolouring target for the palette handlers.
    ''' </summary>
    Private Sub Morf_DAS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Morf_DAS"
    End Sub

    Private Sub Form_DAS_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
End Class
