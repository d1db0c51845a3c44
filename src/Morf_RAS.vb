' Builds and runs a window with one row per entry up to OBase.LiDAllMax. Each row has a lock
' toggle, a first-name button, a name button and one image toggle per active column (0 to
' BBase.Klsvac.RangDerAct), and each column has a title label above it. New only sizes and places
' the header buttons, so Construire must be called next: it creates the labels, which fix the
' layout anchors, then the rows that depend on them, then applies language, theme and size. Clicks
' change flags in the shared BBase/OBase state and save them. They then refresh every other form
' held in BBase that is not Nothing. SaisieActive blocks toggle clicks while the grid is being
' built or recoloured.
Imports System
Imports System.Windows.Forms
Public Class Morf_RAS
    ''' <summary>
    ''' SOMMAIRE
    ''' 1-Placement des éléments lors de la construction.
    ''' 2-Changement apportés par d'autres éléments
    ''' 3-Changements apportés par cet élément
    ''' </summary>

    'BACKGROUND
#Region "BACKGROUND"
    ''' <summary>
    ''' Redraws a sunken 3D border around the whole client area on each repaint of the form.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub
    ''' <summary>
    ''' Attached with AddHandler to the header buttons and lock buttons. sender is late-bound, so
    ''' any control with Width and Height works, and the raised border covers its full surface.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Draws a bevel: a light strip of thickness bge along the top and left, and bge darker lines
    ''' along the bottom and right. Any exception during painting is caught and the button is left
    ''' as drawn so far.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Dim l, h, bge As Integer
            l = sender.Width
            h = sender.Height
            bge = 1
            ' Thickness follows height: h = 15 gives bge 1, h = 30 gives 2, h = 50 gives 3.
            If h > 20 Then bge = 2
            If h > 40 Then bge = 3
            With e.Graphics
                ' The gradient covers the whole button, so the top strip takes the lightest tones
                ' and the left strip shades down along its length.
                Using G1 As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, l, h), Color.White, Color.LightGray, Drawing2D.LinearGradientMode.Vertical)
                    .FillRectangle(G1, New Rectangle(0, 0, l - 1, bge))
                    .FillRectangle(G1, New Rectangle(0, 0, bge, h - 1))
                End Using
                Using G2 As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, l, h), Color.LightGray, Color.Gray, Drawing2D.LinearGradientMode.Vertical)
                    Using C As Pen = New Pen(G2)
                        ' Each further pair of lines moves one pixel inward, so the bottom and
                        ' right edges grow as thick as the top and left strips.
                        .DrawLine(C, 0, h - 1, l, h - 1)
                        .DrawLine(C, 1, h - 2, l - 1, h - 2)
                        .DrawLine(C, l - 1, 0, l - 1, h - 1)
                        .DrawLine(C, l - 2, 1, l - 2, h - 2)
                        If bge > 1 Then
                            .DrawLine(C, 2, h - 3, l - 2, h - 3)
                            .DrawLine(C, l - 3, 2, l - 3, h - 3)
                        End If
                        If bge > 2 Then
                            .DrawLine(C, 3, h - 4, l - 3, h - 4)
                            .DrawLine(C, l - 4, 3, l - 4, h - 4)
                        End If
                        If bge > 3 Then
                            .DrawLine(C, 4, h - 5, l - 4, h - 5)
                            .DrawLine(C, l - 5, 4, l - 5, h - 5)
                        End If
                    End Using
                End Using
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region

    'ACCES A CE FORMULAIRE
#Region "ACCES A CE FORMULAIRE"
    ''' <summary>
    ''' Holds Nothing whenever tooltips are turned off in settings.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    ''' <summary>
    ''' Disposes any earlier tooltip before building a new one, so a language or settings change
    ''' does not leave stale tips. Reads Bttn_BloqLin and Bttn_Nom for every row, so the rows must
    ''' already exist; IniLang calls this only when LiDAllMax &gt; 0.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles = True Then
            BullAide = New ToolTip
            With BullAide
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True
                For Lin As Integer = 0 To OBase.LiDAllMax - 1
                    .SetToolTip(Bttn_BloqLin(Lin), LBase.Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Nom(Lin), LBase.Bttn_Nom_Aid)
                Next Lin
                .SetToolTip(BttnCalerVAD, LBase.CaleCompet_Txt)
                .SetToolTip(Bttn_ImporDuModèle, LBase.ImporDuModèlePour_Txt)
            End With
        End If
    End Sub
#End Region

    'TAILLES
#Region "TAILLES"
    ''' <summary>
    ''' Pixel sizes, all scaled by OBase.CoeffDistAff in InitDim.
    ''' </summary>
    Public BttnNom_Lar, BttnPre_Lar, BttnSubRes_Lar, BttnNom_Hau As Integer
    Private EcarDeNom,
            Lar_TitVacRep, Ecart_LblTitVac As Integer
    Private Hau_BttnMAD, Lar_BttnMAD, EcartBttnMAD As Integer
    ''' <summary>
    ''' Twenty title labels, indices 0 to 19, so RangDerAct must not exceed 19. BttnMAD and
    ''' BttnMAD_Name share that first bound.
    ''' </summary>
    Private TitVacRep(19) As Label
    ''' <summary>
    ''' Row arrays get their bounds from OBase.LiDAllMax when the instance is created. A larger
    ''' LiDAllMax later would index past them.
    ''' </summary>
    Private Bttn_BloqLin(OBase.LiDAllMax - 1) As Button
    Private Bttn_Nom(OBase.LiDAllMax - 1) As Button
    Private Bttn_Pre(OBase.LiDAllMax - 1) As Button
    Private BttnMAD(19, OBase.LiDAllMax) As Button
    ''' <summary>
    ''' Keeps each toggle's Name so Index_BttnMAD can map a clicked sender back to its column and
    ''' row.
    ''' </summary>
    Private BttnMAD_Name(19, OBase.LiDAllMax) As String
    ''' <summary>
    ''' Number of title labels placed by Creer_TitVacrep. Dimensionner uses it to compute the
    ''' expanded width.
    ''' </summary>
    Private PosX_DerNo As Integer
    Private Lar_BorRAS As Integer
    Private LocX_LblTitVac As Integer
    Private DebY_GroupRep As Integer
    Private LocY_BasForm, InterBloqLin As Integer
    ''' <summary>
    ''' False during Construire and Rafraichir, so BttnMAD_Cliqued ignores clicks while buttons are
    ''' being built or recoloured.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Set by a mouse-down on the form, read by the palette menu handlers and cleared in MAJ_Thème.
    ''' </summary>
    Private ControlNameSelected As String
    Private TailleFont7, TailleFont8, TailleFont9, TailleFont10, TailleFont11, TailleFont12, TailleFont13 As Integer
    Private CoeffAff As Single
    ''' <summary>
    ''' With CoeffDistAff = 1: Lar_TitVacRep = 120, Ecart_LblTitVac = 122, Lar_BttnMAD = 60, and
    ''' EcartBttnMAD = (120 - 60) / 2 = 30, which centres each toggle under its label. Hau_BttnMAD
    ''' is 4 less than the row height, leaving 2 pixels above and below once the +2 offset in
    ''' Creer_LinRepart is applied.
    ''' </summary>
    Public Sub InitDim()

        BttnNom_Hau = OBase.BttnAllLLc_Hau * OBase.CoeffDistAff
        BttnNom_Lar = OBase.BttnNom_LarDef * OBase.CoeffDistAff
        BttnPre_Lar = OBase.BttnPre_LarDef * OBase.CoeffDistAff
        BttnSubRes_Lar = 25 * OBase.CoeffDistAff
        EcarDeNom = 11 * OBase.CoeffDistAff
        Lar_TitVacRep = 120 * OBase.CoeffDistAff
        Ecart_LblTitVac = Lar_TitVacRep + 2
        Hau_BttnMAD = BttnNom_Hau - 4
        Lar_BttnMAD = 60 * OBase.CoeffDistAff
        EcartBttnMAD = (Lar_TitVacRep - Lar_BttnMAD) / 2
        Lar_BorRAS = 6 * OBase.CoeffDistAff
        InterBloqLin = 2 * OBase.CoeffDistAff
        ' Makes BttnCalerVAD plus the two buttons beside it span the width of the lock, first-name
        ' and name columns, less 8 pixels. The font uses TailleFont11, which New must set before
        ' calling InitDim, or the size would be 0.
        BttnCalerVAD.Size = New Size(BttnSubRes_Lar + BttnPre_Lar + BttnNom_Lar - BttnExtens.Size.Width - Bttn_ImporDuModèle.Size.Width - 8, BttnCalerVAD.Size.Height)
        BttnCalerVAD.Font = New Font("Cambria", TailleFont11, FontStyle.Regular)
    End Sub
#End Region

    'PROPRIETE
#Region "PROPRIETE"
    ''' <summary>
    ''' Hooks the raised-border painting and computes the font sizes before InitDim, which reads
    ''' TailleFont11. The form stays hidden and has no rows until Construire runs.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_ImporDuModèle.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D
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
        ' The width of 46 is also used in Construire to centre this button.
        Bttn_ImporDuModèle.Size = New Size(46, 29)
        InitDim()
        Me.Visible = False
        ' Starts unlocked, so the first Verrouillage(True) passes its change test and disables the
        ' controls.
        Verrouilled = False
        BttnExtens.ImageIndex = 0
        With Bttn_ImporDuModèle
            ' Initially 3 pixels right of BttnCalerVAD. Construire later moves it to the centre of
            ' the gap before BttnExtens.
            .Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 3, BttnCalerVAD.Location.Y)
            .ImageList = LstIcones_2
            .ImageIndex = 1
            .BackColor = Color.WhiteSmoke
        End With
    End Sub
    ''' <summary>
    ''' Clears the shared reference so it no longer points at a closed form.
    ''' </summary>
    Private Sub Morf_RAS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        BBase.MorfRAS = Nothing
    End Sub
#End Region

    'CONSTRUIRE
#Region "CONSTRUIRE"
    ''' <summary>
    ''' Needs the labels from Creer_TitVacrep for every index 0 to RangDerAct.
    ''' </summary>
    Public Sub ColorAll_TitVacRep()
        For NoV As Integer = 0 To BBase.Klsvac.RangDerAct
            TitVacRep(NoV).BackColor = OBase.ColorPoints(NoV)
        Next
    End Sub
    ''' <summary>
    ''' Sets the layout anchors for the rest of the build. LocX_LblTitVac is the x just after the
    ''' name column plus the EcarDeNom gap. DebY_GroupRep is 10 pixels below the header button.
    ''' LocY_BasForm is 7 pixels below the last row: with 3 rows of height 20 and InterBloqLin 2, it
    ''' is DebY_GroupRep + 66 + 7.
    ''' </summary>
    Public Sub Creer_TitVacrep()
        LocX_LblTitVac = Lar_BorRAS + BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar + EcarDeNom
        PosX_DerNo = 0
        DebY_GroupRep = BttnCalerVAD.Location.Y + BttnCalerVAD.Size.Height + 10
        LocY_BasForm = DebY_GroupRep + OBase.LiDAllMax * (BttnNom_Hau + InterBloqLin) + 7
        For PosXAct As Integer = 0 To BBase.Klsvac.RangDerAct
            TitVacRep(PosXAct) = New Label
            With TitVacRep(PosXAct)
                .AutoSize = False
                ' Labels sit one per Ecart_LblTitVac step. With CoeffDistAff = 1, label 0 is at
                ' LocX_LblTitVac and label 1 at LocX_LblTitVac + 122.
                .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo, BttnCalerVAD.Location.Y + 2)
                .Size = New Size(Lar_TitVacRep, OBase.LblLLC_Hau)
                .Name = "TitRepart_" & PosXAct
                .TextAlign = ContentAlignment.MiddleCenter
                ' IdAptDansLstVak maps a column position to an index in LstVak.
                .Text = BBase.Klsvac.LstVak(BBase.Klsvac.IdAptDansLstVak(PosXAct)).NomVac
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .ForeColor = Color.Black
            End With
            Me.Controls.Add(TitVacRep(PosXAct))
            PosX_DerNo += 1
        Next
    End Sub
    ''' <summary>
    ''' Builds one row at y = DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin). It reads
    ''' DebY_GroupRep and the TitVacRep positions, so it must run after Creer_TitVacrep.
    ''' </summary>
    Public Sub Creer_LinRepart(ByVal Lin As Integer)
        'Bttn Verrou
        Bttn_BloqLin(Lin) = New Button
        With Bttn_BloqLin(Lin)
            .Location = New Point(Lar_BorRAS, DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin))
            .Size = New Size(BttnSubRes_Lar, BttnNom_Hau)
            .Name = "Tran" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
            .ImageList = LstIcones_1
            ' Only a starting icon; Dessin_BttnBloqLin sets the real one from DgtLib.
            .ImageIndex = 1
        End With
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqLin(Lin))
        'Bttn Prenom
        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            ' Gaps of 1 and 2 pixels separate the lock, first-name and name columns. The same +2
            ' appears in LocX_LblTitVac.
            .Location = New Point(Lar_BorRAS + BttnSubRes_Lar + 1, Bttn_BloqLin(Lin).Location.Y)
            .Size = New Size(BttnPre_Lar, BttnNom_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            ' IdDgt_Lin maps the row to its element in lstDgt.
            .Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).PrenomDgt
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Pre(Lin))
        'Bttn Nom
        Bttn_Nom(Lin) = New Button
        With Bttn_Nom(Lin)
            .Location = New Point(Lar_BorRAS + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_BloqLin(Lin).Location.Y)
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
        'Buttons M*A*D 
        For NoV As Integer = 0 To BBase.Klsvac.RangDerAct
            BttnMAD(NoV, Lin) = New Button
            With BttnMAD(NoV, Lin)
                .AutoSize = False
                ' x is the column label's x plus EcartBttnMAD, which centres the toggle under its
                ' label. y is 2 pixels lower than the row top.
                .Location = New Point(TitVacRep(NoV).Location.X + EcartBttnMAD, Bttn_BloqLin(Lin).Location.Y + 2)
                .Size = New Size(Lar_BttnMAD, Hau_BttnMAD)
                .Name = "BttnMAD_" & NoV & "_" & Lin
                ' Recorded for Index_BttnMAD, which finds the clicked toggle by name.
                BttnMAD_Name(NoV, Lin) = .Name
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 2
                .FlatAppearance.BorderColor = Color.DimGray
                .BackgroundImageLayout = ImageLayout.Stretch
            End With
            AddHandler BttnMAD(NoV, Lin).MouseClick, AddressOf BttnMAD_Cliqued
            AddHandler BttnMAD(NoV, Lin).Paint, AddressOf Bttn_Biseau
            Me.Controls.Add(BttnMAD(NoV, Lin))
        Next

    End Sub
#End Region

    'CHANGEMENTS APPORTES PAR D AUTRES ELEMENTS
#Region "CHANGEMENTS APPORTES PAR D AUTRES ELEMENTS"
    ''' <summary>
    ''' Icon 1 when DgtLib(Lin) is True, icon 0 otherwise.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(ByVal Lin As Integer)
        If BBase.KlsAll.DgtLib(Lin) Then
            Bttn_BloqLin(Lin).ImageIndex = 1
        Else
            Bttn_BloqLin(Lin).ImageIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Entry point for other forms after they change DgtLib for a row. It redraws the row without
    ''' toggling the flag again.
    ''' </summary>
    Public Sub BloqLin_FromEx(ByVal Idl As Integer)
        Dessin_BttnBloqLin(Idl)
        Colorer_BttnPre(Idl)
    End Sub
    Public Sub BloqAll_FromEx()
        For Lin As Integer = 0 To OBase.LiDAllMax - 1
            Dessin_BttnBloqLin(Lin)
            Colorer_BttnPre(Lin)
        Next
    End Sub

#End Region

    'CHANGEMENTS APPORTES PAR cet ELEMENT
#Region "CHANGEMENTS APPORTES PAR cet ELEMENT"

    ''' <summary>
    ''' Takes no arguments and is attached through a relaxed delegate, so the row is found as the
    ''' lock button that has focus. It flips DgtLib for that row, then syncs MorfDAS. When the flag
    ''' turns False, the row is marked VADonc, and each cell in the column range that is not Forced
    ''' and is DDispo gets LLibre = False. When it turns True, those cells get LLibre = True unless
    ''' they are Externe. Trouv notes whether the current cell (ColCellEC, LinCellEC) was among the
    ''' scanned cells, and MorfLLa is refreshed only in that case.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()
        Dim Lin As Integer
        Dim Trouv As Boolean = False
        For iLin As Integer = 0 To OBase.LiDAllMax - 1
            If Bttn_BloqLin(iLin).Focused Then
                Lin = iLin
                BBase.KlsAll.DgtLib(Lin) = Not BBase.KlsAll.DgtLib(Lin)
                Dessin_BttnBloqLin(Lin)
                Colorer_BttnPre(Lin)
            End If
        Next
        If BBase.MorfDAS IsNot Nothing Then
            BBase.MorfDAS.BloqLin_FromEx(Lin)
        End If

        If BBase.KlsAll.DgtLib(Lin) = False Then
            BBase.KlsAll.VADonc(Lin) = True
            Colorer_BttnPre(Lin)
            For iCol As Integer = OBase.DebColAll To OBase.FinColAll
                If Not (BBase.KlsAll.LLcPln(iCol, Lin).Forced) And BBase.KlsAll.LLcPln(iCol, Lin).DDispo Then
                    BBase.KlsAll.LLcPln(iCol, Lin).LLibre = False
                    If Not Trouv Then Trouv = ((OBase.ColCellEC = iCol) And (OBase.LinCellEC = Lin))
                    BBase.MorfAll.Colorer_BttnLLc(iCol, Lin)
                End If
            Next
        Else
            For iCol As Integer = OBase.DebColAll To OBase.FinColAll
                If Not (BBase.KlsAll.LLcPln(iCol, Lin).Forced) And BBase.KlsAll.LLcPln(iCol, Lin).DDispo Then
                    If Not BBase.KlsAll.LLcPln(iCol, Lin).Externe Then BBase.KlsAll.LLcPln(iCol, Lin).LLibre = True : BBase.MorfAll.Colorer_BttnLLc(iCol, Lin)

                    If Not Trouv Then Trouv = ((OBase.ColCellEC = iCol) And (OBase.LinCellEC = Lin))

                End If
            Next
        End If
        ' In shared mode the shared counters are recomputed first, so the two forms refreshed next
        ' show the updated values.
        If BBase.KlsAll.ModShared Then
            BBase.KlsAll.CptVisOtt_EstCptShared()
            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Rafraichir_CptVisOtt()
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Rafraichir_EcarDeVisOtt()
        End If
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Actua_BloqLin()
        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Montrer_LigneVisée(Lin) : BBase.MorfAnt.Colorer_Bttn_Che()
        If BBase.MorfLLa IsNot Nothing Then If Trouv Then BBase.MorfLLa.Rafraichir()
    End Sub
    ''' <summary>
    ''' Finds the row through the focused name button, as the lock handler does, then opens the
    ''' detail form for that row's element and gives it focus.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim Lin As Integer
        For iLin As Integer = 0 To OBase.LiDAllMax - 1
            If Bttn_Nom(iLin).Focused Then
                Lin = iLin
                Exit For
            End If
        Next
        Form_AIN.Ouvrir_MorfDgt(BBase.KlsAll.IdDgt_Lin(Lin))
        BBase.MorfDgt.Focus()
    End Sub
    'Cell Cadre
    Private Sub Colorer_BttnCalerVAD()
        ' Uses the partial-cycle theme colours when CyclePartiel is True, and the standard form
        ' colours otherwise.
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
    ''' Sets the caption from the same CyclePartiel flag that chooses the colours.
    ''' </summary>
    Public Sub Rafraichir_BttnCalerVAD()
        Colorer_BttnCalerVAD()
        With BttnCalerVAD
            If BBase.KlsAll.CyclePartiel Then
                .Text = LBase.MorfDGT_CalerVAD_CyclePartiel_Txt
            Else
                .Text = LBase.MorfDGT_CalerVAD_Sem_Txt
            End If
        End With
    End Sub
    ''' <summary>
    ''' The arguments are (Lin, No) but the array is indexed (No, Lin). Image 1 marks AcqPourPln
    ''' True and image 0 marks it False.
    ''' </summary>
    Public Sub Colorer_BttnMAD(ByVal Lin As Integer, ByVal No As Integer)
        If BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No).AcqPourPln Then
            BttnMAD(No, Lin).BackgroundImage = LstIcones_3.Images(1)
        Else
            BttnMAD(No, Lin).BackgroundImage = LstIcones_3.Images(0)
        End If
    End Sub
    ''' <summary>
    ''' Lin has no declared type and is converted when passed to Colorer_BttnMAD.
    ''' </summary>
    Public Sub ColorLin_BttnMAD(ByVal Lin)
        For No As Integer = 0 To BBase.Klsvac.RangDerAct
            Colorer_BttnMAD(Lin, No)
        Next
    End Sub
    ''' <summary>
    ''' Flips AcqPourPln for one row and column and saves only that element through Enreg_EltDgt. It
    ''' then recolours the toggle and reruns ContrôlLin for the row, and refreshes each open
    ''' dependent form. For MorfDAS and MorfQAS, a change flagged by PECVacRep_Changed reopens the
    ''' form; otherwise MorfDAS refreshes only that row.
    ''' </summary>
    Private Sub Change_BttnMAD(ByVal No As Integer, ByVal Lin As Integer)
        With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No)
            .AcqPourPln = Not .AcqPourPln
        End With
        BBase.Klsdgt.Enreg_EltDgt(BBase.KlsAll.IdDgt_Lin(Lin))
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Change_FromTabDesComp(No)
        Colorer_BttnMAD(Lin, No)
        BBase.KlsAll.ContrôlLin(Lin, True)
        If BBase.MorfAll IsNot Nothing Then BBase.MorfAll.ColorLin_BttnLLc(Lin)
        If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Rafraichir()
        If BBase.MorfSta IsNot Nothing Then BBase.MorfSta.Rafraichir_FromALL(0, OBase.ColMaxAll)
        If BBase.MorfDAS IsNot Nothing And OBase.DASExtens Then
            If BBase.MorfDAS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_DAS()
            Else
                BBase.MorfDAS.RafraichirLin_ForCheckV(Lin)
            End If
        End If
        If BBase.MorfQAS IsNot Nothing And OBase.QASExtens Then
            If BBase.MorfQAS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_QAS()
            End If
        End If
        If BBase.MorfGnt IsNot Nothing Then BBase.MorfGnt.MAJ_SinceMorfDgt()
        ' The settings form is refreshed only when page 14 is the one shown.
        If BBase.MorfPar IsNot Nothing Then If BBase.MorfPar.ParEnCours = 14 Then BBase.MorfPar.Rafraichir(14)
        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Colorer_Bttn_Che()
    End Sub
    ''' <summary>
    ''' Ignores clicks while SaisieActive is False. The flat index is I = Lin * (RangDerAct + 1) +
    ''' No. With RangDerAct = 2 and a click on BttnMAD_1_2, I = 2 * 3 + 1 = 7, and the loops stop at
    ''' Lin 2, No 1. While a task is running (KlsAll in ModAll mode, KlsYll otherwise), the toggle
    ''' is disabled instead of flipped.
    ''' </summary>
    Private Sub BttnMAD_Cliqued(ByVal sender As Object, ByVal e As System.EventArgs)
        If SaisieActive Then
            Dim I As Integer = Index_BttnMAD(sender)
            If I > -1 Then
                For Lin As Integer = 0 To OBase.LiDAllMax - 1
                    For No As Integer = 0 To BBase.Klsvac.RangDerAct
                        If I = Lin * (BBase.Klsvac.RangDerAct + 1) + No Then
                            ' Acts only when the row's element is found in the list.
                            If BBase.Klsdgt.Dgt_ExisteDansLst(BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))) Then
                                If (BBase.KlsAll.TachEnCours And OBase.ModAll) Or (BBase.KlsYll.TachEnCours And Not OBase.ModAll) Then
                                    BttnMAD(No, Lin).Enabled = False
                                Else
                                    Change_BttnMAD(No, Lin)
                                End If
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Compares each stored name with the sender's late-bound name. Returns the flat index used by
    ''' BttnMAD_Cliqued, or -1 when no toggle matches.
    ''' </summary>
    Private Function Index_BttnMAD(ByRef Sender As Object) As Integer
        For Lin As Integer = 0 To OBase.LiDAllMax - 1
            For No As Integer = 0 To BBase.Klsvac.RangDerAct
                If BttnMAD_Name(No, Lin) = Sender.name Then Return Lin * (BBase.Klsvac.RangDerAct + 1) + No
            Next
        Next
        Return -1
    End Function
    'Formulaire
    Public Sub Verrouillage(ByVal Verrou As Boolean)
        ' Enabled states change only when the lock state actually changes, but Verrouilled is
        ' updated every time. On unlock, a first-name button stays disabled while its row's DgtLib
        ' is False, the same rule Colorer_BttnPre applies.
        If (Not Verrouilled And Verrou) Or (Verrouilled And Not Verrou) Then
            BttnCalerVAD.Enabled = Not Verrou
            Bttn_ImporDuModèle.Enabled = Not Verrou
            For Lin As Integer = 0 To OBase.LiDAllMax - 1
                Bttn_BloqLin(Lin).Enabled = Not Verrou
                Bttn_Pre(Lin).Enabled = BBase.KlsAll.DgtLib(Lin) And Not Verrou
                For No As Integer = 0 To BBase.Klsvac.RangDerAct
                    BttnMAD(No, Lin).Enabled = Not Verrou
                Next
            Next
        End If
        Verrouilled = Verrou
    End Sub
    ''' <summary>
    ''' Current lock state, also read by Colorer_BttnPre.
    ''' </summary>
    Private Verrouilled As Boolean
    ''' <summary>
    ''' Reloads row captions from lstDgt, for example after entries are renamed.
    ''' </summary>
    Public Sub Rafraichir_NomsPrenoms()
        For Lin As Integer = 0 To OBase.LiDAllMax - 1
            Bttn_Nom(Lin).Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).NomDgt
            Bttn_Pre(Lin).Text = BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).PrenomDgt
        Next
    End Sub
    ''' <summary>
    ''' Context menu items 0 and 1 must exist. Without MorfRYS, the title gets the planning suffix
    ''' only outside ModAll. With MorfRYS, both windows get a suffix, planning for this form and
    ''' model for MorfRYS. Tooltips are rebuilt only when rows exist.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_RAS.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_RAS.Items(1).Text = LBase.COMForm_Palette2_Txt
        If BBase.MorfRYS Is Nothing Then
            If OBase.ModAll Then
                Me.Text = " " & LBase.FormRAS_MainTit_Txt & "."
            Else
                Me.Text = " " & LBase.FormRAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
            End If
        Else
            Me.Text = " " & LBase.FormRAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
            BBase.MorfRYS.Text = " " & LBase.FormRAS_MainTit_Txt & ".   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
        End If
        Rafraichir_BttnCalerVAD()
        If OBase.LiDAllMax > 0 Then
            BullAide_init()
        End If
    End Sub
    ''' <summary>
    ''' Uses the reinforcement colours when the row's element has ARenfort set, and the name-button
    ''' colours otherwise.
    ''' </summary>
    Public Sub Colorer_Bttn_Nom(ByVal iLin As Integer)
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
    Public Sub ColorAll_BttnNom()
        For iLin As Integer = 0 To OBase.LiDAllMax - 1
            Colorer_Bttn_Nom(iLin)
        Next
    End Sub
    ''' <summary>
    ''' Shows the background image NoBGa when WhitBG is on and ExceptDistrib is off. Otherwise it
    ''' removes the image and uses the theme colours.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModA
            Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA
        End If
    End Sub
    ''' <summary>
    ''' Reapplies every theme-based colour. ColorAll_BttnPre also reapplies the first-name enabled
    ''' states.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_BttnCalerVAD()
        ColorAll_BttnNom()
        ColorAll_BttnPre()
        Rafraichir_BttnImporDuModèle()
    End Sub
    ''' <summary>
    ''' The expanded width needs RASExtens and at least one column (RangDerAct &gt; -1). It runs
    ''' through every title column plus 20: with CoeffDistAff = 1 and 3 columns, LocX_LblTitVac +
    ''' 366 + 20. Otherwise the form stops just after the name column. The height covers all rows,
    ''' or only the header when there are none. It reads PosX_DerNo and LocY_BasForm, so it must
    ''' follow Creer_TitVacrep. MaximumSize equals Size, so the user cannot enlarge the window.
    ''' </summary>
    Public Sub Dimensionner()
        Dim LglExt As Integer
        Dim HauExt As Integer
        If OBase.RASExtens And BBase.Klsvac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            LglExt = LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + 20
        Else
            BttnExtens.ImageIndex = 1
            If OBase.CoeffDistAff > 1 Then
                LglExt = LocX_LblTitVac + 15
            Else
                LglExt = LocX_LblTitVac + EcarDeNom + 4
            End If
        End If
        If OBase.LiDAllMax > 0 Then
            HauExt = LocY_BasForm + 35
        Else
            HauExt = BttnCalerVAD.Location.Y + BttnCalerVAD.Height + 60
        End If
        Me.Size = New System.Drawing.Size(LglExt, HauExt)
        Me.MaximumSize = New System.Drawing.Size(LglExt, HauExt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    End Sub
    ''' <summary>
    ''' The order matters. Labels come before rows because rows read label positions. Header
    ''' placement follows, then language, theme and size. Positioning comes last because it uses the
    ''' final height. Toggle clicks stay blocked until the end.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        Creer_TitVacrep()
        ColorAll_TitVacRep()

        Dim DecalBttnImp As Integer
        For Lin As Integer = 0 To OBase.LiDAllMax - 1
            Creer_LinRepart(Lin)
        Next
        ' Sets BttnExtens just left of the gap before the first title column.
        BttnExtens.Location = New Point(LocX_LblTitVac - EcarDeNom - BttnExtens.Size.Width, BttnCalerVAD.Location.Y)

        ' Centres the 46-pixel import button between BttnCalerVAD and BttnExtens. A 60-pixel gap
        ' gives (60 - 46) / 2 = 7. The result is kept at 1 or more.
        DecalBttnImp = ((BttnExtens.Location.X - BttnCalerVAD.Location.X - BttnCalerVAD.Size.Width - 46) / 2)
        If DecalBttnImp < 1 Then DecalBttnImp = 1

        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + DecalBttnImp, BttnCalerVAD.Location.Y)

        IniLang()
        Rafraichir_Thème()
        Dimensionner()
        ' With MorfRYS in ModAll mode, this form goes to the remembered position and MorfRYS is
        ' shown directly below it. Otherwise this form is placed directly below MorfRYS.
        If BBase.MorfRYS IsNot Nothing Then
            If OBase.ModAll Then
                Me.Location = New Point(OBase.MemRASLocX, OBase.MemRASLocY)
                BBase.MorfRYS.Location = New Point(OBase.MemRASLocX, OBase.MemRASLocY + Me.Size.Height)
                BBase.MorfRYS.Show()
            Else
                Me.Location = New Point(BBase.MorfRYS.Location.X, BBase.MorfRYS.Location.Y + BBase.MorfRYS.Size.Height)
            End If
        Else
            Me.Location = New Point(OBase.MemRASLocX, OBase.MemRASLocY)
        End If
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Enabled only when the row's DgtLib is True and the form is unlocked. The colour follows
    ''' VADonc.
    ''' </summary>
    Public Sub Colorer_BttnPre(ByVal Lin As Integer)
        With Bttn_Pre(Lin)
            .Enabled = BBase.KlsAll.DgtLib(Lin) And Not (Verrouilled)
            If BBase.KlsAll.VADonc(Lin) Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTBttnPre
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTBttnPre
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End If
        End With
    End Sub
    Public Sub Rafraichir_GroupeMAD()
        For Lin As Integer = 0 To OBase.LiDAllMax - 1
            ColorLin_BttnMAD(Lin)
        Next
    End Sub
    ''' <summary>
    ''' Toggles AcqDesCorr. When it turns on, KlsYll is filled first if it is empty. Each row's
    ''' AcqPourPln values are saved in MemDesAcq, then replaced by the AcqPourCyc values of the
    ''' planned element with the same NomCoD/PrenomCoD, or cleared when none matches. When it turns
    ''' off, the saved values are restored. So MemDesAcq holds the values from the last switch-on.
    ''' The whole file is then saved and the recomputation is pushed to the dependent forms.
    ''' </summary>
    Private Sub Bttn_ImporDuModèle_Click(sender As Object, e As EventArgs) Handles Bttn_ImporDuModèle.Click
        OBase.AcqDesCorr = Not OBase.AcqDesCorr
        Rafraichir_BttnImporDuModèle()
        If OBase.AcqDesCorr = True Then
            If OBase.LiDYllMax = 0 Then
                BBase.KlsYll.MisEnYll()
                BBase.KlsYll.ReMiser = True
            End If
            Dim Id As Integer
            For Lin = 0 To OBase.LiDAllMax - 1
                With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin))
                    Id = BBase.KlsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)
                    If Id > -1 Then
                        For No As Integer = 0 To BBase.Klsvac.RangDerAct
                            With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No)
                                OBase.MemDesAcq(Lin, No) = .AcqPourPln
                                .AcqPourPln = BBase.Klsdgt.lstDgt(Id).VakApt(No).AcqPourCyc
                            End With
                        Next
                    Else
                        For No As Integer = 0 To BBase.Klsvac.RangDerAct
                            With BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No)
                                OBase.MemDesAcq(Lin, No) = .AcqPourPln
                                .AcqPourPln = False
                            End With
                        Next
                    End If
                End With
            Next
        Else
            For Lin = 0 To OBase.LiDAllMax - 1
                For No As Integer = 0 To BBase.Klsvac.RangDerAct
                    BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No).AcqPourPln = OBase.MemDesAcq(Lin, No)
                Next
            Next
        End If
        BBase.Klsdgt.Enreg_FiDgt()
        Rafraichir_GroupeMAD()
        BBase.KlsAll.ContrôlCyc(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt)
        If BBase.MorfAll IsNot Nothing Then BBase.MorfAll.ColorAll_BttnLLc()
        If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Rafraichir()
        If BBase.MorfSta IsNot Nothing Then BBase.MorfSta.Rafraichir_FromALL(0, OBase.ColMaxAll)
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Change_AllFromTabDesComp()
        If BBase.MorfDAS IsNot Nothing And OBase.DASExtens Then
            If BBase.MorfDAS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_DAS()
            Else : BBase.MorfDAS.RafraichirAll_ForCheckV()
            End If
        End If
        If BBase.MorfQAS IsNot Nothing And OBase.QASExtens Then
            If BBase.MorfQAS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_QAS()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets each toggle to whether VAttrib_SurCycRet is above 0 for that row and column, skipping
    ''' columns whose Id is -1. AcqDesCorr is reset without restoring MemDesAcq, so these new values
    ''' stay. The rest follows the same save and refresh path as the import button.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(sender As Object, e As EventArgs) Handles BttnCalerVAD.Click
        Dim Id As Integer
        For Lin As Integer = 0 To OBase.LiDAllMax - 1
            For No As Integer = 0 To BBase.Klsvac.RangDerAct
                Id = BBase.Klsvac.IdAptDansLstVak(No)
                If Id > -1 Then
                    BBase.Klsdgt.lstDgt(BBase.KlsAll.IdDgt_Lin(Lin)).VakApt(No).AcqPourPln = (BBase.KlsAll.VAttrib_SurCycRet(Lin, Id) > 0)
                End If
            Next
        Next
        BBase.Klsdgt.Enreg_FiDgt()
        OBase.AcqDesCorr = False
        Rafraichir_BttnImporDuModèle()
        Rafraichir_GroupeMAD()
        BBase.KlsAll.ContrôlCyc(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt)
        If BBase.MorfAll IsNot Nothing Then BBase.MorfAll.ColorAll_BttnLLc()
        If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Rafraichir()
        If BBase.MorfSta IsNot Nothing Then BBase.MorfSta.Rafraichir_FromALL(0, OBase.ColMaxAll)
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Change_AllFromTabDesComp()
        If BBase.MorfDAS IsNot Nothing And OBase.DASExtens Then
            If BBase.MorfDAS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_DAS()
            Else : BBase.MorfDAS.RafraichirAll_ForCheckV()
            End If
        End If
        If BBase.MorfQAS IsNot Nothing And OBase.QASExtens Then
            If BBase.MorfQAS.PECVacRep_Changed Then
                Form_AIN.Ouvrir_QAS()
            End If
        End If
    End Sub
    Public Sub ColorAll_BttnPre() 'Nomminatifs du tableau
        For Lin As Integer = 0 To OBase.LiDAllMax - 1
            Colorer_BttnPre(Lin)
        Next
    End Sub
    ''' <summary>
    ''' Locks the form if a task is running, then redraws the lock icons, header and toggles from
    ''' the shared state while toggle clicks are blocked.
    ''' </summary>
    Public Sub Rafraichir()
        SaisieActive = False
        If BBase.KlsAll.TachEnCours And Not Verrouilled Then Verrouillage(True)
        ColorAll_BttnPre()
        Dim Lin As Integer
        For Lin = 0 To OBase.LiDAllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next
        Rafraichir_BttnCalerVAD()
        For Lin = 0 To OBase.LiDAllMax - 1
            ColorLin_BttnMAD(Lin)
        Next
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Icon 0 when import is active, icon 1 otherwise.
    ''' </summary>
    Public Sub Rafraichir_BttnImporDuModèle()
        If OBase.AcqDesCorr Then
            Bttn_ImporDuModèle.ImageIndex = 0
        Else
            Bttn_ImporDuModèle.ImageIndex = 1
        End If
    End Sub
    ''' <summary>
    ''' Flips the expanded state and stores the current position in MemRASLocX/Y, which Construire
    ''' uses to place the form, before calling Form_AIN.Ouvrir_RAS.
    ''' </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click
        OBase.RASExtens = Not OBase.RASExtens
        OBase.MemRASLocX = Me.Location.X
        OBase.MemRASLocY = Me.Location.Y
        Form_AIN.Ouvrir_RAS()
    End Sub
#End Region

    'GESTION DES COULEUR--------------------------------
#Region "GESTION DES COULEURS"
    ''' <summary>
    ''' Writes MonThème into the theme list at Id_Thème and saves it. When this form was the
    ''' selected target, it recolours this form and the three related forms, then clears the
    ''' selection so the next palette choice needs a new click.
    ''' </summary>
    Private Sub MAJ_Thème()
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)
        Select Case ControlNameSelected
            Case "Morf_RAS"
                Colorer_Me()
                If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_Me()
                If BBase.MorfQAS IsNot Nothing Then BBase.MorfQAS.Colorer_Me()
                If BBase.MorfDAS IsNot Nothing Then BBase.MorfDAS.Colorer_Me()
        End Select
        ControlNameSelected = ""
        Refresh()
    End Sub

    ''' <summary>
    ''' CoulForB chooses between background and foreground colour. Only the "Morf_RAS" target is
    ''' handled, and a cancelled palette changes nothing.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_RAS"
                    OBase.MonThème.BCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_RAS"
                    OBase.MonThème.FCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same as the first palette handler, but uses the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_RAS"
                    OBase.MonThème.BCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_RAS"
                    OBase.MonThème.FCoulFormDgtModA.Init(OBase.ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Fires only for clicks on the form's own surface, not its child controls. It marks the form
    ''' as the target for the palette menu.
    ''' </summary>
    Private Sub Morf_RAS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Morf_RAS"
    End Sub
#End Region
End Class
