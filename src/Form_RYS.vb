' Builds a window that lays out, for each of OBase.LiDYllMax lines, a lock button, two buttons
' showing PrenomDgt and NomDgt, and one toggle button per rank 0 to OBase.ClsVac.RangDerAct, under
' a row of rank title labels. The constructor fixes font sizes and pixel dimensions from
' OBase.CoeffDistAff; Construire then creates the titles before the line buttons, because each
' toggle button takes its X from its title and each line takes its Y from DebY_GroupRep. Clicks
' write straight into OBase.ClsYll and OBase.ClsDgt, save where needed, then call refresh methods
' on each other OBase form that is not Nothing. SaisieActive blocks toggle clicks while the grid
' is being built or refreshed, and Verrouillage enables or disables the whole grid at once.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math

Public Class Form_RYS

#Region "DECLARATIONS DES VARIABLES"

#Region "DECLARATIONS DES BULLES D'AIDE"

    ''' <summary>
    ''' Rebuilt by BullAide_init on each call; stays Nothing while My.Settings.InfoBulles is off.
    ''' </summary>
    Private BullAide As ToolTip = Nothing

#End Region

#Region "DECLARATIONS DE VARIABLES PROPRES AU TABLEAU DES COMPETENCES"

    ''' <summary>
    ''' One title label per rank, indexed by rank; Creer_TitVacrep fills only ranks 0 to
    ''' OBase.ClsVac.RangDerAct.
    ''' </summary>
    Private TitVacRep(19) As Label
    Private Bttn_BloqLin(OBase.LiDYllMax - 1) As Button
    Private Bttn_Nom(OBase.LiDYllMax - 1) As Button
    Private Bttn_Pre(OBase.LiDYllMax - 1) As Button
    ''' <summary>
    ''' Toggle buttons indexed (rank, line), matching the title label above them in column and the
    ''' lock button beside them in row.
    ''' </summary>
    Private BttnMAD(19, OBase.LiDYllMax) As Button
    ''' <summary>
    ''' Copy of each toggle button's Name, which Index_BttnMAD compares with the clicked sender's
    ''' name to find its rank and line.
    ''' </summary>
    Private BttnMAD_Name(19, OBase.LiDYllMax) As String
    Public BttnNom_Lar As Integer
    Public BttnPre_Lar As Integer
    Public BttnSubRes_Lar As Integer
    Public BttnNom_Hau As Integer
    Private EcarDeNom As Integer
    Private Lar_TitVacRep As Integer
    Private Ecart_LblTitVac As Integer
    Private EcartBttnMAD As Integer
    Private Lar_BttnMAD As Integer
    Private Hau_BttnMAD As Integer
    ''' <summary>
    ''' Count of title labels placed so far; after Creer_TitVacrep it equals RangDerAct + 1 and
    ''' Dimensionner uses it for the extended width.
    ''' </summary>
    Private PosX_DerNo As Integer
    Private Lar_BorRAS As Integer
    Private LocX_LblTitVac As Integer
    ''' <summary>
    ''' Y of the first line of buttons, set in Creer_TitVacrep and read by Creer_LinRepart, so
    ''' titles must be created first.
    ''' </summary>
    Private DebY_GroupRep As Integer
    ''' <summary>
    ''' Bottom of the last line plus a 7 pixel margin; Dimensionner adds 35 to it for the window
    ''' height.
    ''' </summary>
    Private LocY_BasForm As Integer
    Private InterBloqLin As Integer

#End Region

#Region "DECLARATIONS DE VARIABLES DIVERSES"

    ''' <summary>
    ''' False during Construire and Rafraichir so that BttnMAD_Cliqued ignores clicks while buttons
    ''' are being created or recoloured.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Set to "Form_RYS" by a mouse press on the form itself; the palette handlers act only when it
    ''' holds that value, and MAJ_Thème clears it.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' Current lock state; Verrouillage compares against it so controls are only touched when the
    ''' state really changes.
    ''' </summary>
    Private Verrouilled As Boolean

    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    Private CoeffAff As Single

#End Region

#End Region

#Region "CONSTRUCTEUR"

    ''' <summary>
    ''' Derives every pixel size from the base values scaled by OBase.CoeffDistAff, with the results
    ''' stored as Integer. At coefficient 1 a title is 120 wide and the next title starts 122
    ''' further right, leaving a 2 pixel gap.
    ''' </summary>
    Public Sub InitDim()
        BttnNom_Hau = OBase.BttnYllLLc_Hau * OBase.CoeffDistAff
        BttnNom_Lar = OBase.BttnNom_LarDef * OBase.CoeffDistAff
        BttnPre_Lar = OBase.BttnPre_LarDef * OBase.CoeffDistAff
        BttnSubRes_Lar = 25 * OBase.CoeffDistAff
        EcarDeNom = 11 * OBase.CoeffDistAff
        Lar_TitVacRep = 120 * OBase.CoeffDistAff
        Ecart_LblTitVac = Lar_TitVacRep + 2
        Hau_BttnMAD = BttnNom_Hau - 4
        Lar_BttnMAD = 60 * OBase.CoeffDistAff
        ' Centres each toggle button under its title: at coefficient 1, (120 - 60) / 2 = 30, so a
        ' 60 wide button sits 30 pixels in from each edge of a 120 wide label.
        EcartBttnMAD = (Lar_TitVacRep - Lar_BttnMAD) / 2
        Lar_BorRAS = 6 * OBase.CoeffDistAff
        InterBloqLin = 2 * OBase.CoeffDistAff

        ' Makes BttnCalerVAD span the three left columns less the width of BttnExtens and 8
        ' pixels, leaving room for BttnExtens, which Construire places just left of the titles.
        BttnCalerVAD.Size = New Drawing.Size(BttnSubRes_Lar + BttnPre_Lar + BttnNom_Lar - BttnExtens.Size.Width - 8, BttnCalerVAD.Size.Height)
        ' TailleFont11 must already be set here, which is why the constructor computes the font
        ' sizes before calling InitDim.
        BttnCalerVAD.Font = New Font("Cambria", TailleFont11, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' Order matters: designer controls first, then font sizes, then InitDim, which reads both the
    ''' font sizes and BttnCalerVAD's location and size.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        AddHandler Me.BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler Me.BttnExtens.Paint, AddressOf Bttn_Paint3D

        ' Font sizes scale with OBase.CoeffDistAff like the dimensions, so text keeps its
        ' proportion to the buttons.
        TailleFont7 = 7 * OBase.CoeffDistAff
        TailleFont8 = 8 * OBase.CoeffDistAff
        TailleFont9 = 9 * OBase.CoeffDistAff
        TailleFont10 = 10 * OBase.CoeffDistAff
        TailleFont11 = 11 * OBase.CoeffDistAff
        TailleFont12 = 12 * OBase.CoeffDistAff

        With Me.BttnCalerVAD
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New Point(6, 6)
        End With

        '  Initialisations
        InitDim()
        ' The form stays hidden until the caller has run Construire and shown it.
        Me.Visible = False
        Verrouilled = False

        BttnExtens.ImageIndex = 0 ' "Flèche - 06 - Gauche.png"

    End Sub

#End Region

#Region "INITIALISATIONS DES BULLES D'AIDE"

    ''' <summary>
    ''' Disposes any previous tooltip first, so repeated calls, for example after a language change,
    ''' do not stack tooltips on the same buttons.
    ''' </summary>
    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then Me.BullAide.Dispose()
        Me.BullAide = Nothing

        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With Me.BullAide
                ' Delays are in milliseconds: a tip appears after 1 s of hover, stays 5 s, and
                ' reappears 0.5 s after moving to another button.
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True

                ' Bttn_BloqLin and Bttn_Nom must already exist here, so this only runs after
                ' Creer_LinRepart has built every line.
                For Lin As Integer = 0 To OBase.LiDYllMax - 1
                    .SetToolTip(Bttn_BloqLin(Lin), LBase.Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Nom(Lin), LBase.Bttn_Nom_Aid)
                Next Lin

                .SetToolTip(BttnCalerVAD, LBase.CaleCompet_Txt)
            End With
        End If

    End Sub

#End Region

#Region "GESTION DES COULEURS DES BOUTONS DU DES COMPETENCES"

#Region "TITRES DES VACATIONS REPETITIVES"

    ''' <summary>
    ''' Gives each created title label, rank by rank, the colour ColorPoints returns for that rank.
    ''' </summary>
    Public Sub Coloryll_TitVacRep()
        ' TitVacRep
        For RgVac As Integer = 0 To OBase.ClsVac.RangDerAct
            TitVacRep(RgVac).BackColor = ColorPoints(RgVac)
        Next RgVac

    End Sub

#End Region

#End Region

#Region "DECLARATION DU DES COMPETENCES et PROCEDURES SPECIFIQUES (A LA CLASSE RYS) DE LA MISE EN TABLEAU"

#Region "GENERATION DE LA MATRICE GRAPHIQUE DE CELLULES"

    ''' <summary>
    ''' Places the title labels left to right from LocX_LblTitVac, one every Ecart_LblTitVac pixels,
    ''' and computes the vertical layout values the line buttons and Dimensionner need.
    ''' </summary>
    Public Sub Creer_TitVacrep()
        ' X where titles start: left border, lock column, PrenomDgt column, a 2 pixel gap, NomDgt
        ' column and a spacing of EcarDeNom.
        LocX_LblTitVac = Lar_BorRAS + BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar + EcarDeNom
        PosX_DerNo = 0
        DebY_GroupRep = BttnCalerVAD.Location.Y + BttnCalerVAD.Size.Height + 10 '  bouton

        ' Each line takes BttnNom_Hau plus InterBloqLin; for example 5 lines of height 20 at
        ' coefficient 1 end 5 × 22 + 7 = 117 pixels below DebY_GroupRep.
        LocY_BasForm = DebY_GroupRep + (OBase.LiDYllMax * (BttnNom_Hau + InterBloqLin)) + 7

        For iRang As Integer = 0 To OBase.ClsVac.RangDerAct
            TitVacRep(iRang) = New Label
            With TitVacRep(iRang)
                .AutoSize = False
                ' With PosX_DerNo at 0, 1, 2 the labels start at LocX_LblTitVac, +122 and +244 at
                ' coefficient 1.
                .Location = New System.Drawing.Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo, BttnCalerVAD.Location.Y + 2)
                .Size = New System.Drawing.Size(Lar_TitVacRep, OBase.LblLLC_Hau)
                .Name = "TitRepart_" & iRang
                .TextAlign = ContentAlignment.MiddleCenter
                ' The title text is found through IdAptDansLstVac, which maps a rank to its entry
                ' in lstVac.
                .Text = OBase.ClsVac.lstVac(OBase.ClsVac.IdAptDansLstVac(iRang)).NomVac
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .ForeColor = Color.Black
            End With

            Me.Controls.Add(TitVacRep(iRang))
            PosX_DerNo += 1
        Next iRang

    End Sub

#End Region

#Region "GENERATION DES BOUTONS DE LA MATRICE GRAPHIQUE DE CELLULES"

    ''' <summary>
    ''' Creates one line's buttons; each takes its Y from the lock button so the whole line stays
    ''' aligned, and each toggle button takes its X from the title of its rank.
    ''' </summary>
    Public Sub Creer_LinRepart(ByVal Lin As Integer)
        Bttn_BloqLin(Lin) = New Button()
        With Bttn_BloqLin(Lin)
            .Location = New Drawing.Point(Lar_BorRAS, DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin))
            .Size = New Drawing.Size(BttnSubRes_Lar, BttnNom_Hau)
            .Name = "Tran" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
            .ImageList = LstIcones_1
            .ImageIndex = 1    '  "Cadenas - 08 - Unlock - petit.jpg"
        End With

        AddHandler Me.Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Me.Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D

        Me.Controls.Add(Bttn_BloqLin(Lin))

        'Prénom
        Bttn_Pre(Lin) = New Button()
        With Me.Bttn_Pre(Lin)
            ' Starts 1 pixel right of the lock column.
            .Location = New System.Drawing.Point(Lar_BorRAS + BttnSubRes_Lar + 1, Bttn_BloqLin(Lin).Location.Y)
            .Size = New Drawing.Size(BttnPre_Lar, BttnNom_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Lin)).PrenomDgt
            .FlatStyle = FlatStyle.Flat
        End With

        AddHandler Me.Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau

        Me.Controls.Add(Me.Bttn_Pre(Lin))

        'Nom
        Bttn_Nom(Lin) = New Button()
        With Me.Bttn_Nom(Lin)
            ' Starts after the PrenomDgt column with a 1 pixel gap between the two.
            .Location = New System.Drawing.Point(Lar_BorRAS + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_BloqLin(Lin).Location.Y)
            .Size = New Drawing.Size(BttnNom_Lar, BttnNom_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Lin)).NomDgt
        End With

        AddHandler Me.Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Me.Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau

        Me.Controls.Add(Me.Bttn_Nom(Lin))

        'MAD

        For Rang As Integer = 0 To OBase.ClsVac.RangDerAct
            BttnMAD(Rang, Lin) = New Button()
            With BttnMAD(Rang, Lin)
                .AutoSize = False
                ' Offset 2 pixels down and made 4 pixels shorter than the line, so the toggle
                ' button is vertically centred in it.
                .Location = New System.Drawing.Point(TitVacRep(Rang).Location.X + EcartBttnMAD, Bttn_BloqLin(Lin).Location.Y + 2)
                .Size = New Drawing.Size(Lar_BttnMAD, Hau_BttnMAD)
                .Name = "BttnMAD_" & Rang & "_" & Lin
                ' The name stored here is the only link Index_BttnMAD uses to map a click back to
                ' (rank, line).
                BttnMAD_Name(Rang, Lin) = .Name
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 2
                .FlatAppearance.BorderColor = Color.DimGray
                .BackgroundImageLayout = ImageLayout.Stretch
            End With
            AddHandler Me.BttnMAD(Rang, Lin).MouseClick, AddressOf BttnMAD_Cliqued
            AddHandler Me.BttnMAD(Rang, Lin).Paint, AddressOf Bttn_Biseau

            Me.Controls.Add(Me.BttnMAD(Rang, Lin))
        Next Rang

    End Sub

    ''' <summary>
    ''' The lock icon follows OBase.ClsYll.DgtLib for the line: image 1 when it is True, image 0
    ''' when it is False.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(ByVal Lin As Integer)
        If OBase.ClsYll.DgtLib(Lin) Then  ''=>true
            Bttn_BloqLin(Lin).ImageIndex = 1 ' "Cadenas - 08 - Unlock - petit.jpg"
        Else
            Bttn_BloqLin(Lin).ImageIndex = 0 '    "Cadenas - 08 - Lock - petit.jpg"
        End If

    End Sub

    ''' <summary>
    ''' Redraws the lock icon and the PrenomDgt button of one line from the stored DgtLib state
    ''' without changing it.
    ''' </summary>
    Public Sub BloqLin_FromEx(ByVal Idl As Integer)
        Dessin_BttnBloqLin(Idl)
        Colorer_BttnPre(Idl)
    End Sub

    ''' <summary>
    ''' Same redraw as BloqLin_FromEx for every line.
    ''' </summary>
    Public Sub BloqAll_FromEx()

        For Lin As Integer = 0 To OBase.LiDYllMax - 1
            Dessin_BttnBloqLin(Lin)
            Colorer_BttnPre(Lin)
        Next Lin

    End Sub

    ''' <summary>
    ''' The handler takes no arguments and finds the clicked line as the lock button holding focus;
    ''' Lin stays 0 if no lock button has focus.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()

        Dim Lin As Integer
        Dim LLCColSelIsAffect As Boolean = False

        For iLin As Integer = 0 To OBase.LiDYllMax - 1
            If Bttn_BloqLin(iLin).Focused Then
                Lin = iLin
                ' Toggles the line's DgtLib flag; the icon and the PrenomDgt button are redrawn
                ' right away to match.
                OBase.ClsYll.DgtLib(Lin) = Not OBase.ClsYll.DgtLib(Lin)
                Dessin_BttnBloqLin(Lin)
                Colorer_BttnPre(Lin)
            End If
        Next iLin

        If OBase.FormDYS IsNot Nothing Then
            OBase.FormDYS.BloqLin_FromEx(Lin)
        End If

        ' Locked line: every cell of the line between DebColYll and FinColYll that is not Forced
        ' and has DDispo set gets LLibre = False, and VADonc is set.
        If Not OBase.ClsYll.DgtLib(Lin) Then '=>false   => on ajoute du travail s'il n'y en a pas

            OBase.ClsYll.VADonc(Lin) = True '  on ajoute du travail
            Colorer_BttnPre(Lin)

            For iCol As Integer = OBase.DebColYll To OBase.FinColYll
                If Not (OBase.ClsYll.LLcPln(iCol, Lin).Forced) And OBase.ClsYll.LLcPln(iCol, Lin).DDispo Then
                    OBase.ClsYll.LLcPln(iCol, Lin).LLibre = False
                    ' Remembers whether the cell at (ColCellEC, LinCellEC) was among those
                    ' changed, so FormLLa is refreshed only in that case.
                    If Not LLCColSelIsAffect Then LLCColSelIsAffect = (OBase.ColCellEC = iCol And OBase.LinCellEC = Lin)
                    OBase.FormYll.Colorer_BttnLLc(iCol, Lin)
                End If
            Next iCol

        Else     '  Lib=true => on enlève du travail

            ' Unlocked line: the same non-Forced DDispo cells get LLibre = True, except cells
            ' marked Externe, which keep their value.
            For iCol As Integer = OBase.DebColYll To OBase.FinColYll

                If Not (OBase.ClsYll.LLcPln(iCol, Lin).Forced) And OBase.ClsYll.LLcPln(iCol, Lin).DDispo Then
                    If Not OBase.ClsYll.LLcPln(iCol, Lin).Externe Then
                        OBase.ClsYll.LLcPln(iCol, Lin).LLibre = True
                        OBase.FormYll.Colorer_BttnLLc(iCol, Lin)
                    End If
                    ' Here the current cell counts as touched even when it is Externe and was left
                    ' unchanged.
                    If Not LLCColSelIsAffect Then LLCColSelIsAffect = (OBase.ColCellEC = iCol And OBase.LinCellEC = Lin)
                End If
            Next iCol

        End If

        ' When ModShared is set, the shared counters are recomputed before FormYTT and FormYNT
        ' redisplay them.
        If OBase.ClsYll.ModShared Then
            OBase.ClsYll.CptVisOtt_EstCptShared()

            If OBase.FormYTT IsNot Nothing Then OBase.FormYTT.Rafraichir_CptVisOtt()
            If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Rafraichir_EcarDeVisOtt()
        End If

        If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Actua_BloqLin()

        If OBase.FormYNT IsNot Nothing Then
            OBase.FormYNT.Montrer_LigneVisée(Lin)
            OBase.FormYNT.Colorer_Bttn_Che()
        End If

        If OBase.FormLLa IsNot Nothing Then
            If LLCColSelIsAffect Then OBase.FormLLa.Rafraichir()
        End If

    End Sub

    ''' <summary>
    ''' Finds the clicked line as the NomDgt button holding focus, then opens FormDgt on that line's
    ''' IdDgt_Lin entry and gives it focus.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()

        Dim Lin As Integer

        For iLin As Integer = 0 To OBase.LiDYllMax - 1
            If Bttn_Nom(iLin).Focused Then
                Lin = iLin
                Exit For
            End If
        Next iLin

        Form_AIN.Ouvrir_FormDgt(OBase.ClsYll.IdDgt_Lin(Lin))
        OBase.FormDgt.Focus()

    End Sub

#End Region

#Region "GESTION DES COULEURS DES BOUTONS DU DES COMPETENCES"

    ''' <summary>
    ''' Uses the partial-cycle theme colours when OBase.ClsYll.CyclePartiel is set, the FormYll
    ''' colours otherwise.
    ''' </summary>
    Private Sub Colorer_BttnCalerVAD()

        With Me.BttnCalerVAD
            If OBase.ClsYll.CyclePartiel Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With

    End Sub

    ''' <summary>
    ''' Colour and text of BttnCalerVAD both follow CyclePartiel, so they are refreshed together.
    ''' </summary>
    Public Sub Rafraichir_BttnCalerVAD()
        Colorer_BttnCalerVAD()

        With Me.BttnCalerVAD
            If OBase.ClsYll.CyclePartiel Then
                .Text = LBase.FormDGT_CalerVAD_CyclePartiel_Txt
            Else
                .Text = LBase.FormDGT_CalerVAD_Cycle_Txt
            End If
        End With

    End Sub

#Region "GESTION DES BOUTONS D'AFFECTATION Individuelle DANS LE GROUPEBOX RASCAV"

    ''' <summary>
    ''' Shows image 1 of LstIcones_3 when AcqPourCyc is set for the line's entry at rank No, image 0
    ''' otherwise.
    ''' </summary>
    Public Sub Colorer_BttnMAD(ByVal Lin As Integer, ByVal No As Integer)

        If OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Lin)).VacApt(No).AcqPourCyc Then
            BttnMAD(No, Lin).BackgroundImage = Me.LstIcones_3.Images(1)
        Else
            BttnMAD(No, Lin).BackgroundImage = Me.LstIcones_3.Images(0)
        End If

    End Sub

    ''' <summary>
    ''' Lin has no declared type, so it is passed as Object and converted when Colorer_BttnMAD
    ''' receives it.
    ''' </summary>
    Public Sub ColorLin_BttnMAD(ByVal Lin)
        For No As Integer = 0 To OBase.ClsVac.RangDerAct
            Colorer_BttnMAD(Lin, No)
        Next No
    End Sub

    Public Sub Rafraichir_GroupeMAD()
        For Lin As Integer = 0 To OBase.LiDYllMax - 1
            ColorLin_BttnMAD(Lin)
        Next Lin

    End Sub

    ''' <summary>
    ''' Flips AcqPourCyc for one line and rank, saves that entry with Enreg_EltDgt, then recolours
    ''' the button and rechecks the line before refreshing the dependent forms.
    ''' </summary>
    Private Sub Change_BttnMAD(ByVal No As Integer, ByVal Lin As Integer)

        With OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Lin)).VacApt(No)
            .AcqPourCyc = Not .AcqPourCyc
        End With

        OBase.ClsDgt.Enreg_EltDgt(OBase.ClsYll.IdDgt_Lin(Lin))

        If OBase.FormDgt IsNot Nothing Then
            OBase.FormDgt.Change_FromTabDesComp(No)
        End If

        Colorer_BttnMAD(Lin, No)

        ' The line is checked again before FormYll recolours its cells, so the colours reflect the
        ' new AcqPourCyc.
        OBase.ClsYll.ContrôlLin(Lin, True)
        If OBase.FormYll IsNot Nothing Then
            OBase.FormYll.ColorLin_BttnLLc(Lin)
        End If
        If OBase.FormLLy IsNot Nothing Then OBase.FormLLy.Rafraichir()

        ' If FormDYS reports PECVacRep_Changed it is reopened through Form_AIN; otherwise only
        ' this line is refreshed in it.
        If OBase.FormDYS IsNot Nothing And OBase.DYSExtens Then
            If OBase.FormDYS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_DYS()
            Else
                OBase.FormDYS.RafraichirLin_ForCheckV(Lin)
            End If
        End If

        If OBase.FormQYS IsNot Nothing And OBase.QYSExtens Then
            If OBase.FormQYS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_QYS()
            End If
        End If

        If OBase.FormGnt IsNot Nothing Then OBase.FormGnt.MAJ_SinceFormDgt()

        If OBase.FormPar IsNot Nothing Then
            ' FormPar is refreshed only when its ParEnCours is 14.
            If OBase.FormPar.ParEnCours = 14 Then
                OBase.FormPar.Rafraichir(14)
            End If
        End If

        If OBase.FormYNT IsNot Nothing Then OBase.FormYNT.Colorer_Bttn_Che()


    End Sub

    ''' <summary>
    ''' Ignored while SaisieActive is False; otherwise decodes the sender's index back into (line,
    ''' rank) by scanning every pair.
    ''' </summary>
    Private Sub BttnMAD_Cliqued(ByVal sender As Object, ByVal e As System.EventArgs)

        If SaisieActive Then
            Dim Id As Integer = Index_BttnMAD(sender)
            If Id > -1 Then
                For Lin As Integer = 0 To OBase.LiDYllMax - 1
                    For No As Integer = 0 To OBase.ClsVac.RangDerAct
                        ' The index is Lin × (RangDerAct + 1) + No; with 3 ranks (RangDerAct = 2),
                        ' index 5 gives Lin 1, No 2.
                        If Id = (Lin * (OBase.ClsVac.RangDerAct + 1)) + No Then
                            ' We got It !
                            If OBase.ClsDgt.Dgt_ExisteDansLst(OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Lin))) Then
                                ' Both branches require TachEnCours, so the button is disabled
                                ' whenever TachEnCours is True, whatever ModAll holds, and the
                                ' toggle happens only when it is False.
                                If (OBase.ClsYll.TachEnCours And OBase.ModAll) Or
                                (OBase.ClsYll.TachEnCours And Not OBase.ModAll) Then
                                    BttnMAD(No, Lin).Enabled = False
                                Else
                                    Change_BttnMAD(No, Lin)
                                End If
                                ' Leaves only the rank loop; the line loop goes on, but no other
                                ' pair yields the same index.
                                Exit For
                            End If
                        End If
                    Next No
                Next Lin

            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns the flat index of the toggle button whose stored name equals the sender's Name, read
    ''' late-bound, or -1 when none matches.
    ''' </summary>
    Private Function Index_BttnMAD(ByRef Sender As Object) As Integer
        For iLin As Integer = 0 To OBase.LiDYllMax - 1
            For iDgt As Integer = 0 To OBase.ClsVac.RangDerAct
                If BttnMAD_Name(iDgt, iLin) = Sender.name Then
                    Return (iLin * (OBase.ClsVac.RangDerAct + 1)) + iDgt
                End If
            Next iDgt
        Next iLin

        Return -1

    End Function

#End Region

#End Region

#End Region

#Region "PROCEDURES NON SPECIFIQUES (GENERALES) A L'AIDE D'AFFICHAGE EXPRESS DU TABLEAU DES COMPETENCES "

    ''' <summary>
    ''' Acts only when the requested state differs from Verrouilled; the PrenomDgt buttons are
    ''' enabled only if the grid is unlocked and the line's DgtLib is True.
    ''' </summary>
    Public Sub Verrouillage(ByVal Verrou As Boolean)

        If Not Verrouilled And Verrou Or Verrouilled And Not Verrou Then
            Me.BttnCalerVAD.Enabled = Not Verrou

            For Lin As Integer = 0 To OBase.LiDYllMax - 1
                Me.Bttn_BloqLin(Lin).Enabled = Not Verrou
                Me.Bttn_Pre(Lin).Enabled = Not Verrou And OBase.ClsYll.DgtLib(Lin)
                For No As Integer = 0 To OBase.ClsVac.RangDerAct
                    Me.BttnMAD(No, Lin).Enabled = Not Verrou
                Next No
            Next Lin
        End If

        ' Stored even when nothing changed, so Colorer_BttnPre sees the current state.
        Verrouilled = Verrou
    End Sub

    ''' <summary>
    ''' Reloads the texts of every line from lstDgt through IdDgt_Lin.
    ''' </summary>
    Public Sub Rafraichir_NomsPrenoms()
        For iLin As Integer = 0 To OBase.LiDYllMax - 1
            Me.Bttn_Nom(iLin).Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(iLin)).NomDgt
            Me.Bttn_Pre(iLin).Text = OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(iLin)).PrenomDgt
        Next iLin

    End Sub

#End Region

#Region "INITIALISATIONS LANGUES (STATIQUES)"

    ''' <summary>
    ''' Sets the menu and window titles; when OBase.FormRAS exists, this form gets the model label
    ''' and FormRAS the planning label.
    ''' </summary>
    Public Sub IniLang()

        '  TABLEAU DES COMPETENCES : 
        Me.ContextMS_RYS.Items(0).Text = LBase.COMForm_Palette1_Txt
        Me.ContextMS_RYS.Items(1).Text = LBase.COMForm_Palette2_Txt

        If OBase.FormRAS Is Nothing Then
            If OBase.ModAll Then
                Me.Text = " " & LBase.FormRAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
            Else
                Me.Text = " " & LBase.FormRAS_MainTit_Txt & "."
            End If

        Else
            Me.Text = " " & LBase.FormRAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
            OBase.FormRAS.Text = " " & LBase.FormRAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
        End If

        Rafraichir_BttnCalerVAD()

        ' Tooltips are only built when lines exist, since BullAide_init sets them on the line
        ' buttons.
        If OBase.LiDYllMax > 0 Then

            BullAide_init()

        End If

    End Sub


#End Region

#Region "COLORATION DES NOMS DES SALARIEs"

    ''' <summary>
    ''' Lines whose entry has YRenfort set get the reinforcement colours; the others get the normal
    ''' name colours.
    ''' </summary>
    Public Sub Colorer_Bttn_Nom(ByVal iLin As Integer)
        'Noms des salariés
        With Me.Bttn_Nom(iLin)

            If OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom

            End If
        End With

    End Sub

    Public Sub Coloryll_BttnNom()
        ' Bloqué ou pas - On met Bttn_Nom=Orange si Renfort d'effectif
        For iLin As Integer = 0 To OBase.LiDYllMax - 1
            Colorer_Bttn_Nom(iLin)
        Next iLin

    End Sub

#End Region

#Region "THEME ET COULEURS"

    ''' <summary>
    ''' Uses background image NoBGy from OBase.BGList when WhitBG is set and ExceptDistrib is not;
    ''' otherwise clears the image and applies the theme colours.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Stretch

        Else

            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModY
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModY

        End If

    End Sub

    ''' <summary>
    ''' Recolours the form, BttnCalerVAD and every NomDgt and PrenomDgt button from the current
    ''' theme.
    ''' </summary>
    Public Sub Rafraichir_Thème()

        Colorer_Me()
        Colorer_BttnCalerVAD()
        Coloryll_BttnNom()
        Coloryll_BttnPre()

    End Sub

#End Region

#Region "STRUCTURE"

    ''' <summary>
    ''' Clears OBase.FormRYS when the window closes.
    ''' </summary>
    Private Sub Form_RYS_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        OBase.FormRYS = Nothing

    End Sub

    ''' <summary>
    ''' Sizes the window to its content and fixes it there: MaximumSize equals Size and the border
    ''' is a fixed tool window.
    ''' </summary>
    Public Sub Dimensionner()

        Dim TW, TH As Integer

        ' Extended view shows every title column: at coefficient 1 with 3 ranks, width is
        ' LocX_LblTitVac + 122 × 3 + 20; with no rank (RangDerAct = -1) the narrow view is used.
        If OBase.RYSExtens And OBase.ClsVac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            TW = LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + 20
        Else
            BttnExtens.ImageIndex = 1
            ' Narrow view stops just after the NomDgt column, with a smaller margin when
            ' CoeffDistAff is above 1.
            If OBase.CoeffDistAff > 1 Then
                TW = LocX_LblTitVac + 15
            Else
                TW = LocX_LblTitVac + EcarDeNom + 4
            End If
        End If

        If OBase.LiDYllMax > 0 Then
            TH = LocY_BasForm + 35

        Else
            ' With no lines the height only covers BttnCalerVAD plus a 60 pixel margin.
            TH = BttnCalerVAD.Location.Y + BttnCalerVAD.Height + 60

        End If

        Me.Size = New Drawing.Size(TW, TH)
        Me.MaximumSize = New Drawing.Size(TW, TH)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

    End Sub

    ''' <summary>
    ''' Runs once after the constructor: titles, then lines, then texts and tooltips, then colours,
    ''' then size and position, with clicks blocked until the end.
    ''' </summary>
    Public Sub Construire()
        Dim Decal As Integer


        SaisieActive = False

        'GROUPE DE REPARTITION DU PLANNING


        Creer_TitVacrep()
        Coloryll_TitVacRep()

        For iLin As Integer = 0 To OBase.LiDYllMax - 1
            Creer_LinRepart(iLin)
        Next iLin

        ' Places BttnExtens just left of the first title, on the same row as BttnCalerVAD.
        Me.BttnExtens.Location = New Point(LocX_LblTitVac - EcarDeNom - BttnExtens.Size.Width, Me.BttnCalerVAD.Location.Y)

        Decal = (Me.BttnExtens.Location.X - Me.BttnCalerVAD.Location.X - Me.BttnCalerVAD.Size.Width - 46) / 2
        If Decal < 1 Then Decal = 1

        'GESTION DES LANGUES
        IniLang()

        'GESTION DES COULEURS
        Rafraichir_Thème()

        ' Must follow Creer_TitVacrep, which sets LocX_LblTitVac, PosX_DerNo and LocY_BasForm.
        Dimensionner()

        ' With ModAll set the window goes directly under FormRAS; otherwise it goes to the
        ' remembered position and FormRAS is moved under it and shown.
        If OBase.FormRAS IsNot Nothing Then
            If OBase.ModAll Then
                Me.Location = New System.Drawing.Point(OBase.FormRAS.Location.X, OBase.FormRAS.Location.Y + OBase.FormRAS.Size.Height)
            Else
                Me.Location = New System.Drawing.Point(OBase.MemRYSLocX, OBase.MemRYSLocY)
                OBase.FormRAS.Location = New Point(Me.Location.X, Me.Location.Y + Me.Size.Height)
                OBase.FormRAS.Show()
            End If
        Else
            Me.Location = New System.Drawing.Point(OBase.MemRYSLocX, OBase.MemRYSLocY)
        End If

        SaisieActive = True

    End Sub

#End Region

#Region "COLORER LES BOUTON_PRE et MettreActif ou Inactif en roulant sur les boutons _BloqLin"

    ''' <summary>
    ''' Enabled only when the line's DgtLib is True and the grid is not locked; the colour follows
    ''' VADonc.
    ''' </summary>
    Public Sub Colorer_BttnPre(ByVal Lin As Integer)

        With Me.Bttn_Pre(Lin)
            .Enabled = OBase.ClsYll.DgtLib(Lin) And Not Verrouilled

            If OBase.ClsYll.VADonc(Lin) Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnPre
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End If
        End With
    End Sub

    ''' <summary>
    ''' For each line and rank, sets AcqPourCyc when VAttrib_SurCycRet for that line and aptitude is
    ''' above 0; ranks whose IdAptDansLstVac is -1 are left as they are.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnCalerVAD.Click
        Dim iAptAPlacer As Integer

        For iLin = 0 To OBase.LiDYllMax - 1

            For iReg = 0 To OBase.ClsVac.RangDerAct
                iAptAPlacer = OBase.ClsVac.IdAptDansLstVac(iReg)

                If iAptAPlacer > -1 Then
                    OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(iLin)).VacApt(iReg).AcqPourCyc = OBase.ClsYll.VAttrib_SurCycRet(iLin, iAptAPlacer) > 0
                End If

            Next iReg
        Next iLin
        ' The whole list is saved once after the loops, rather than entry by entry as in
        ' Change_BttnMAD.
        OBase.ClsDgt.Enreg_FiDgt()

        OBase.AcqDesCorr = False  '  vieux système d'optimisation

        Rafraichir_GroupeMAD()

        ' Rechecks the columns from PreColOtt to DerColOtt before FormYll recolours every cell.
        OBase.ClsYll.ContrôlZon(OBase.ClsByc.PreColOtt, OBase.ClsByc.DerColOtt)

        If OBase.FormYll IsNot Nothing Then
            OBase.FormYll.ColorAll_BttnLLc()
        End If

        If OBase.FormLLy IsNot Nothing Then OBase.FormLLy.Rafraichir()
        If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Change_AllFromTabDesComp()

        If OBase.FormDYS IsNot Nothing And OBase.DYSExtens Then
            If OBase.FormDYS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_DYS()
            Else
                OBase.FormDYS.RafraichirAll_ForCheckV()
            End If
        End If

        If OBase.FormQYS IsNot Nothing And OBase.QYSExtens Then
            If OBase.FormQYS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_QYS()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies Colorer_BttnPre to every line.
    ''' </summary>
    Public Sub Coloryll_BttnPre()
        ' Bloqué ou pas :   On met Bttn_Pre à activer
        For iLin As Integer = 0 To OBase.LiDYllMax - 1
            Colorer_BttnPre(iLin)
        Next iLin
    End Sub

    ''' <summary>
    ''' Redraws the lock icons, PrenomDgt buttons, BttnCalerVAD and toggle images from the current
    ''' data; it locks the grid when TachEnCours is set and only ever locks here.
    ''' </summary>
    Public Sub Rafraichir()
        Dim Lin As Integer

        SaisieActive = False

        If OBase.ClsYll.TachEnCours And Not Verrouilled Then Verrouillage(True)
        Coloryll_BttnPre()

        Lin = 0
        For Lin = 0 To OBase.LiDYllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next Lin

        Rafraichir_BttnCalerVAD()

        For Lin = 0 To OBase.LiDYllMax - 1
            ColorLin_BttnMAD(Lin)
        Next Lin

        SaisieActive = True

    End Sub

#End Region

#Region "BOUTON D'EXTENSION DE LA FORM"

    ''' <summary>
    ''' Toggles RYSExtens and saves the current position in MemRYSLocX and MemRYSLocY, which
    ''' Construire reads when placing the window, before calling Form_AIN.Ouvrir_RYS.
    ''' </summary>
    Private Sub BttnExtens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnExtens.Click
        OBase.RYSExtens = Not OBase.RYSExtens
        OBase.MemRYSLocX = Me.Location.X
        OBase.MemRYSLocY = Me.Location.Y

        Form_AIN.Ouvrir_RYS()
    End Sub

#End Region

#Region "Menu contextuel des coulerus d'arrière plan des labels"
    ''' <summary>
    ''' Writes OBase.MonThème into lstClr at Id_Thème and saves it, then recolours this form and the
    ''' open FormDgt, FormQYS and FormDYS.
    ''' </summary>
    Private Sub MAJ_Thème()

        QlsClr.lstClr(QlsClr.Id_Thème) = OBase.MonThème
        QlsClr.Enreg_EltClr(MonThème)

        Select Case Me.ControlNameSelected
            Case "Form_RYS"
                'Form_RYS
                Colorer_Me()
                'Form_DGT
                If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Colorer_Me()
                'Form_QYS
                If OBase.FormQYS IsNot Nothing Then OBase.FormQYS.Colorer_Me()
                'Form_DYS
                If OBase.FormDYS IsNot Nothing Then OBase.FormDYS.Colorer_Me()

            Case Else
        End Select

        ' Cleared so a later palette choice does nothing until the form is pressed again.
        ControlNameSelected = ""
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Exits if the palette dialog was not confirmed; CoulForB selects whether ChoiCoul goes to the
    ''' background or foreground colour of the theme.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_RYS" : OBase.MonThème.BCoulFormDgtModY.Init(ChoiCoul)
                Case Else
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_RYS" : OBase.MonThème.FCoulFormDgtModY.Init(ChoiCoul)
                Case Else
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same as PAL1_TSMI_Click, but opens the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_RYS" : OBase.MonThème.BCoulFormDgtModY.Init(ChoiCoul)
                Case Else
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_RYS" : OBase.MonThème.FCoulFormDgtModY.Init(ChoiCoul)
                Case Else
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    Private Sub Form_RYS_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ControlNameSelected = "Form_RYS"
    End Sub

    Private Sub Form_RYS_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region

#Region "Form_RYS(Tableau des compétences)"

    ''' <summary>
    ''' Draws a sunken 3D border around the whole client area.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub
#End Region

#Region "Bttn_Paint3D"

    ''' <summary>
    ''' Draws a raised 3D border over the control passing through; sender is read late-bound, so any
    ''' control with Width and Height works.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
#End Region

#Region "Bttn_Biseau"
    ''' <summary>
    ''' Draws a bevel: light gradient bands on the top and left edges, and darker lines along the
    ''' bottom and right edges.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim W, H, Deb, Lar As Integer

        Try
            W = sender.Width
            H = sender.Height

            Deb = 0
            Lar = 1
            ' Bevel thickness follows height: 1 pixel up to 20, 2 from 21 to 40, 3 above 40; a 30
            ' pixel high button gets 2.
            If H > 20 Then Lar = 2
            If H > 40 Then Lar = 3

            With e.Graphics

                Using LgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, W, H), Color.White, Color.LightGray, System.Drawing.Drawing2D.LinearGradientMode.Vertical)

                    .FillRectangle(LgBrush, New Rectangle(0, Deb, W - 1, Lar))
                    .FillRectangle(LgBrush, New Rectangle(Deb, 0, Lar, H - 1))
                End Using

                Using LgBrush2 As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, W, H), Color.LightGray, Color.Gray, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    Using LgPen As New System.Drawing.Pen(LgBrush2)

                        ' Each extra pair of lines moves one pixel inward, so the shadow grows as
                        ' thick as the top and left bands.
                        .DrawLine(LgPen, 0, H - 1, W, H - 1)
                        .DrawLine(LgPen, 1, H - 2, W - 1, H - 2)
                        .DrawLine(LgPen, W - 1, 0, W - 1, H - 1)
                        .DrawLine(LgPen, W - 2, 1, W - 2, H - 2)

                        If Lar > 1 Then
                            .DrawLine(LgPen, 2, H - 3, W - 2, H - 3)
                            .DrawLine(LgPen, W - 3, 2, W - 3, H - 3)
                        End If
                        If Lar > 2 Then
                            .DrawLine(LgPen, 3, H - 4, W - 3, H - 4)
                            .DrawLine(LgPen, W - 4, 3, W - 4, H - 4)
                        End If

                        If Lar > 3 Then
                            .DrawLine(LgPen, 4, H - 5, W - 4, H - 5)
                            .DrawLine(LgPen, W - 5, 4, W - 5, H - 5)
                        End If
                    End Using
                End Using
            End With

        Catch ex As Exception

        End Try

    End Sub
#End Region

End Class
