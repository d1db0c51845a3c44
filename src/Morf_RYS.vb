' Builds at run time a grid of owner-drawn buttons, with one row per line from 0 to LiDYllMax - 1
' and one column per index from 0 to Klsvac.RangDerAct, and keeps their colours, images and
' enabled state in step with flags held in KlsYll and Klsdgt. New computes font sizes and calls
' InitDim. Construire must run next: Creer_TitVacrep sets the layout origins and title labels, and
' then Creer_LinRepart reads them to place each row. Click handlers toggle the shared flags and
' then refresh whichever other forms are open. SaisieActive blocks column-button clicks while the
' grid is being built or refreshed, and Verrouilled remembers the last lock state that was
' applied.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Math
Public Class Morf_RYS
    ''' <summary>
    ''' Repaints a sunken outer 3D border over the whole client area on every paint of the form.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub
    ''' <summary>
    ''' Shared paint handler for BttnCalerVAD, BttnExtens and every row lock button; sender is used
    ''' late-bound to read its Width and Height.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub
    ''' <summary>
    ''' Draws a bevel over the button: a light band on the top and left edges, W pixels thick, and
    ''' darker lines on the bottom and right edges. W comes from the height: up to 20 gives 1, 21 to
    ''' 40 gives 2, above 40 gives 3. For h = 30, W = 2, so the top and left band is 2 px and the
    ''' bottom and right shadow is 3 lines deep.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As PaintEventArgs)
        Try
            Dim R As Integer = sender.Width
            Dim h As Integer = sender.Height
            Dim W As Integer = 1
            If h > 20 Then W = 2
            If h > 40 Then W = 3
            With e.Graphics
                ' The gradient covers the full button rectangle, so each pixel's shade depends on
                ' its vertical position in the button, not in the thin rectangle being filled.
                Using LGB As New LinearGradientBrush(New Rectangle(0, 0, R, h), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                    .FillRectangle(LGB, New Rectangle(0, 0, R - 1, W))
                    .FillRectangle(LGB, New Rectangle(0, 0, W, h - 1))
                End Using
                ' A second brush, LightGray to Gray down the height, is used for the shadow lines.
                Using LGB As New LinearGradientBrush(New Rectangle(0, 0, R, h), Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
                    Using stPenLGrudA As New Pen(LGB)
                        .DrawLine(stPenLGrudA, 0, h - 1, R, h - 1)
                        .DrawLine(stPenLGrudA, 1, h - 2, R - 1, h - 2)
                        .DrawLine(stPenLGrudA, R - 1, 0, R - 1, h - 1)
                        .DrawLine(stPenLGrudA, R - 2, 1, R - 2, h - 2)
                        If W > 1 Then
                            .DrawLine(stPenLGrudA, 2, h - 3, R - 2, h - 3)
                            .DrawLine(stPenLGrudA, R - 3, 2, R - 3, h - 3)
                        End If
                        If W > 2 Then
                            .DrawLine(stPenLGrudA, 3, h - 4, R - 3, h - 4)
                            .DrawLine(stPenLGrudA, R - 4, 3, R - 4, h - 4)
                        End If
                        If W > 3 Then
                            .DrawLine(stPenLGrudA, 4, h - 5, R - 4, h - 5)
                            .DrawLine(stPenLGrudA, R - 5, 4, R - 5, h - 5)
                        End If
                    End Using
                End Using
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Scales every base size by CoeffDistAff; CInt rounds to the nearest integer. With
    ''' CoeffDistAff = 1.25: BttnSubRes_Lar = 31, EcarDeNom = 14, Lar_TitVacRep = 150 and
    ''' Lar_BttnMAD = 75.
    ''' </summary>
    Public Sub InitDim()
        BttnNom_Hau = CInt(BttnYllLLc_Hau * CoeffDistAff)
        BttnNom_Lar = CInt(BttnNom_LarDef * CoeffDistAff)
        BttnPre_Lar = CInt(BttnPre_LarDef * CoeffDistAff)
        BttnSubRes_Lar = CInt(25 * CoeffDistAff)
        EcarDeNom = CInt(11 * CoeffDistAff)
        Lar_TitVacRep = CInt(120 * CoeffDistAff)
        ' Each column title label's slot is 2 px wider than the label, which leaves a 2 px gap
        ' between columns.
        Ecart_LblTitVac = Lar_TitVacRep + 2
        ' Column buttons are 4 px shorter than a row and are placed 2 px below the row's top, so
        ' they sit centred vertically.
        Hau_BttnMAD = BttnNom_Hau - 4
        Lar_BttnMAD = CInt(60 * CoeffDistAff)
        ' "/" is floating division, rounded on assignment. It centres a column button under its
        ' title label: (150 - 75) / 2 = 37.5, which becomes 38.
        EcartBttnMAD = (Lar_TitVacRep - Lar_BttnMAD) / 2
        Lar_BorRAS = CInt(6 * CoeffDistAff)
        InterBloqLin = CInt(2 * CoeffDistAff)
        ' Spans the lock, first-name and name button widths, less BttnExtens's width and 8 px; the
        ' height is left unchanged.
        BttnCalerVAD.Size = New Size(BttnSubRes_Lar + BttnPre_Lar + BttnNom_Lar - BttnExtens.Size.Width - 8, BttnCalerVAD.Size.Height)
        ' TailleFont11 has to be set before this runs; New sets it before calling InitDim.
        BttnCalerVAD.Font = New Font("Cambria", TailleFont11, FontStyle.Regular)
    End Sub
    ' Indiquent les largeurs et hauteur standard des btt YLL et YNT
    Public BttnNom_Lar As Integer
    Public BttnPre_Lar As Integer
    Public BttnSubRes_Lar As Integer
    Public BttnNom_Hau As Integer

    Private EcarDeNom As Integer                  ' espace entre le dernier bloudange et le bltx
    Private Lar_TitVacRep As Integer
    Private Ecart_LblTitVac As Integer
    Private EcartBttnMAD As Integer
    Private Lar_BttnMAD As Integer
    Private Hau_BttnMAD As Integer
    ''' <summary>
    ''' Number of title labels created so far, reset in Creer_TitVacrep; Dimensionner uses it to
    ''' compute the extended width.
    ''' </summary>
    Private PosX_DerNo As Integer
    Private Lar_BorRAS As Integer
    ''' <summary>
    ''' X of the first column title label; also anchors BttnExtens and the collapsed form width.
    ''' </summary>
    Private LocX_LblTitVac As Integer
    ''' <summary>
    ''' Y of the top of row 0.
    ''' </summary>
    Private DebY_GroupRep As Integer
    ''' <summary>
    ''' Y just below the last row; Dimensionner adds 35 to get the form height.
    ''' </summary>
    Private LocY_Basmorf As Integer
    Private InterBloqLin As Integer
    ''' <summary>
    ''' False during Construire and Rafraichir, so that BttnMAD_Cliqued ignores clicks.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Set by a mouse down on the form, read by the palette handlers and cleared by MAJ_Thème.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' Lock state last passed to Verrouillage; Colorer_BttnPre also reads it.
    ''' </summary>
    Private Verrouilled As Boolean
    Private TailleFont7 As Integer, TailleFont8 As Integer, TailleFont9 As Integer, TailleFont10 As Integer, TailleFont11 As Integer, TailleFont12 As Integer, TailleFont13 As Integer

    Private CoeffAff As Single
    Private BullAide As ToolTip = Nothing ' initialisé par défaut à Nothing
    ''' <summary>
    ''' Holds 20 labels, indices 0 to 19, so Klsvac.RangDerAct must not exceed 19.
    ''' </summary>
    Private TitVacRep(19) As Label
    ''' <summary>
    ''' Sized from LiDYllMax when the form object is created; valid indices run from 0 to LiDYllMax
    ''' - 1.
    ''' </summary>
    Private Bttn_BloqLin(LiDYllMax - 1) As Button
    Private Bttn_Nom(LiDYllMax - 1) As Button
    Private Bttn_Pre(LiDYllMax - 1) As Button
    ''' <summary>
    ''' Indexed as (column, row), the reverse of the (row, column) argument order used by
    ''' Colorer_BttnMAD.
    ''' </summary>
    Private BttnMAD(19, LiDYllMax) As Button
    ''' <summary>
    ''' Mirrors each column button's Name, so that Index_BttnMAD can find a button from its click
    ''' sender.
    ''' </summary>
    Private BttnMAD_Name(19, LiDYllMax) As String

    ''' <summary>
    ''' Font sizes are computed before InitDim, which uses TailleFont11. The form starts hidden, and
    ''' its grid is built later by Construire.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D
        TailleFont7 = CInt(7 * CoeffDistAff)
        TailleFont8 = CInt(8 * CoeffDistAff)
        TailleFont9 = CInt(9 * CoeffDistAff)
        TailleFont10 = CInt(10 * CoeffDistAff)
        TailleFont11 = CInt(11 * CoeffDistAff)
        TailleFont12 = CInt(12 * CoeffDistAff)
        With BttnCalerVAD
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New Point(6, 6)
        End With
        InitDim()
        Me.Visible = False
        Verrouilled = False
        BttnExtens.ImageIndex = 0
    End Sub

    ''' <summary>
    ''' Disposes any previous tooltip, so that repeated calls from IniLang do not stack handlers. A
    ''' new one is created only when the InfoBulles setting is on. It needs the row buttons to exist
    ''' already.
    ''' </summary>
    Public Sub BullAide_init() 'créer les infobulles associées aux btt de la fenêtre principale
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip()
            With BullAide
                .AutoPopDelay = 5000      ' The period of time the tooltip remains visible if the pointer is stationary on a control with 
                .InitialDelay = 1000      ' latency before the tooltip is displayed when a user hovers over a control.
                .ReshowDelay = 500        ' latency before the tooltip is displayed again after it has been hidden.
                .IsBalloon = True
                For I = 0 To LiDYllMax - 1
                    .SetToolTip(Bttn_BloqLin(I), Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Nom(I), Bttn_Nom_Aid)
                Next
                .SetToolTip(BttnCalerVAD, CaleCompet_Txt)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Uses the same index range as Creer_TitVacrep, so it must run after the labels are created.
    ''' </summary>
    Public Sub Coloryll_TitVacRep()
        For I = 0 To Klsvac.RangDerAct : TitVacRep(I).BackColor = ColorPoints(I) : Next I
    End Sub
    ''' <summary>
    ''' LocX_LblTitVac is the sum of the border, lock, first-name and name widths, the 2 px gaps
    ''' between buttons and EcarDeNom. Label k is placed at LocX_LblTitVac + Ecart_LblTitVac * k;
    ''' with Ecart_LblTitVac = 122, label 2 sits 244 px to the right of the first.
    ''' </summary>
    Public Sub Creer_TitVacrep()
        LocX_LblTitVac = Lar_BorRAS + BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar + EcarDeNom : PosX_DerNo = 0
        DebY_GroupRep = BttnCalerVAD.Location.Y + BttnCalerVAD.Size.Height + 10
        ' Each row takes BttnNom_Hau + InterBloqLin; 7 px of margin is added below the last row.
        LocY_Basmorf = DebY_GroupRep + LiDYllMax * (BttnNom_Hau + InterBloqLin) + 7
        For I = 0 To Klsvac.RangDerAct
            TitVacRep(I) = New Label()
            With TitVacRep(I)
                .AutoSize = False
                ' Labels share the row of BttnCalerVAD, offset 2 px down.
                .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo, BttnCalerVAD.Location.Y + 2)
                .Size = New Size(Lar_TitVacRep, LblLLC_Hau)
                .Name = "TitRepart_" & I
                .TextAlign = ContentAlignment.MiddleCenter
                ' The column index goes through IdAptDansLstVak before the lookup in LstVak.
                .Text = Klsvac.LstVak(Klsvac.IdAptDansLstVak(I)).NomVac
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .ForeColor = Color.Black
            End With
            Me.Controls.Add(TitVacRep(I))
            PosX_DerNo += 1
        Next I
    End Sub
    ''' <summary>
    ''' Builds row Lin: the lock button at the border, the first-name button 1 px to its right, the
    ''' name button 1 px after that, then one column button under each title label. Creer_TitVacrep
    ''' must have run first, because this reads DebY_GroupRep and TitVacRep(i).Location.
    ''' </summary>
    Public Sub Creer_LinRepart(Lin As Integer)
        Bttn_BloqLin(Lin) = New Button()
        With Bttn_BloqLin(Lin)
            ' Row top = DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin). With a height of 25
            ' and a gap of 2, row 3 starts 81 px below row 0.
            .Location = New Point(Lar_BorRAS, DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin))
            .Size = New Size(BttnSubRes_Lar, BttnNom_Hau)
            .Name = "Tran" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
            .ImageList = LstIcones_1
            ' Initial image only; Dessin_BttnBloqLin resets it from KlsYll.DgtLib.
            .ImageIndex = 1
        End With
        ' The handler takes no parameters, so it works out which row was clicked from the button
        ' that has focus.
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqLin(Lin))
        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            .Location = New Point(Lar_BorRAS + BttnSubRes_Lar + 1, Bttn_BloqLin(Lin).Location.Y)
            .Size = New Size(BttnPre_Lar, BttnNom_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).PrenomDgt
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Pre(Lin))
        Bttn_Nom(Lin) = New Button
        With Bttn_Nom(Lin)
            .Location = New Point(Lar_BorRAS + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_BloqLin(Lin).Location.Y)
            .Size = New Size(BttnNom_Lar, BttnNom_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).NomDgt
        End With
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Nom(Lin))
        For i = 0 To Klsvac.RangDerAct
            BttnMAD(i, Lin) = New Button()
            With BttnMAD(i, Lin)
                .AutoSize = False
                .Location = New Point(TitVacRep(i).Location.X + EcartBttnMAD, Bttn_BloqLin(Lin).Location.Y + 2)
                .Size = New Size(Lar_BttnMAD, Hau_BttnMAD)
                ' The name encodes the column and the row, for example BttnMAD_2_5, and is stored
                ' for lookup by Index_BttnMAD.
                .Name = "BttnMAD_" & i & "_" & Lin
                BttnMAD_Name(i, Lin) = .Name
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 2
                .FlatAppearance.BorderColor = Color.DimGray
                .BackgroundImageLayout = ImageLayout.Stretch
            End With
            AddHandler BttnMAD(i, Lin).MouseClick, AddressOf BttnMAD_Cliqued
            AddHandler BttnMAD(i, Lin).Paint, AddressOf Bttn_Biseau
            Me.Controls.Add(BttnMAD(i, Lin))
        Next
    End Sub

    ''' <summary>
    ''' Image 1 when KlsYll.DgtLib(Lin) is true, image 0 otherwise.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(Lin As Integer)
        If KlsYll.DgtLib(Lin) Then Bttn_BloqLin(Lin).ImageIndex = 1 Else Bttn_BloqLin(Lin).ImageIndex = 0
    End Sub

    ''' <summary>
    ''' Lets other forms redraw one row's lock image and first-name button from the current KlsYll
    ''' state, without changing that state.
    ''' </summary>
    Public Sub BloqLin_FromEx(Idl As Integer)
        Dessin_BttnBloqLin(Idl)
        Colorer_BttnPre(Idl)
    End Sub
    Public Sub BloqAll_FromEx()
        For l = 0 To LiDYllMax - 1
            Dessin_BttnBloqLin(l)
            Colorer_BttnPre(l)
        Next
    End Sub

    ''' <summary>
    ''' Toggles DgtLib for the row whose lock button has focus, redraws the row, then tells MorfDYS,
    ''' updates the row's cells and refreshes the dependent forms.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()
        Dim Idl As Integer
        Dim clyll_found As Boolean = False
        For L = 0 To LiDYllMax - 1
            If Bttn_BloqLin(L).Focused Then
                Idl = L
                KlsYll.DgtLib(Idl) = Not KlsYll.DgtLib(Idl)
                Dessin_BttnBloqLin(Idl)
                Colorer_BttnPre(Idl)
            End If
        Next
        If MorfDYS IsNot Nothing Then MorfDYS.BloqLin_FromEx(Idl)
        ' Locking (DgtLib now false) sets VADonc and clears LLibre on every cell from DebColYll to
        ' FinColYll that is not Forced and is DDispo. Unlocking sets LLibre again on those same
        ' cells, except cells marked Externe.
        If Not KlsYll.DgtLib(Idl) Then
            KlsYll.VADonc(Idl) = True
            Colorer_BttnPre(Idl)
            For C = DebColYll To FinColYll
                If Not KlsYll.LLcPln(C, Idl).Forced And KlsYll.LLcPln(C, Idl).DDispo Then
                    KlsYll.LLcPln(C, Idl).LLibre = False
                    ' Records whether the current cell (ColCellEC, LinCellEC) is among the cells
                    ' visited, so that MorfLLa is refreshed only in that case.
                    If Not clyll_found Then clyll_found = ColCellEC = C And LinCellEC = Idl
                    MorfYll.Colorer_BttnLLc(C, Idl)
                End If
            Next
        Else
            For C = DebColYll To FinColYll
                If Not KlsYll.LLcPln(C, Idl).Forced And KlsYll.LLcPln(C, Idl).DDispo Then
                    If Not KlsYll.LLcPln(C, Idl).Externe Then
                        KlsYll.LLcPln(C, Idl).LLibre = True
                        MorfYll.Colorer_BttnLLc(C, Idl)
                    End If
                    ' In this branch the current cell counts even when it is Externe and its
                    ' LLibre was left unchanged.
                    If Not clyll_found Then clyll_found = ColCellEC = C And LinCellEC = Idl
                End If
            Next
        End If
        ' Shared counts are recomputed before MorfYtt and MorfYnt redraw from them.
        If KlsYll.ModShared Then
            KlsYll.CptVisOtt_EstCptShared()
            If MorfYtt IsNot Nothing Then MorfYtt.Rafraichir_CptVisOtt()
            If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_EcarDeVisOtt()
        End If
        If MorfDgt IsNot Nothing Then MorfDgt.Actua_BloqLin()
        If MorfYnt IsNot Nothing Then MorfYnt.Montrer_LigneVisée(Idl) : MorfYnt.Colorer_Bttn_Che()
        If MorfLLa IsNot Nothing Then If clyll_found Then MorfLLa.Rafraichir()
    End Sub
    ''' <summary>
    ''' Opens the entry form for the row whose name button has focus, then moves focus to that form.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim Idl As Integer
        For L = 0 To LiDYllMax - 1
            If Bttn_Nom(L).Focused Then Idl = L : Exit For
        Next
        Form_AIN.Ouvrir_MorfDgt(KlsYll.IdDgt_Lin(Idl)) : MorfDgt.Focus()
    End Sub

    Private Sub Colorer_BttnCalerVAD()
        With BttnCalerVAD
            If KlsYll.CyclePartiel Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With
    End Sub
    ''' <summary>
    ''' Both the text and the colours follow KlsYll.CyclePartiel.
    ''' </summary>
    Public Sub Rafraichir_BttnCalerVAD()
        Colorer_BttnCalerVAD()
        With BttnCalerVAD
            If KlsYll.CyclePartiel Then
                .Text = MorfDGT_CalerVAD_CyclePartiel_Txt
            Else
                .Text = MorfDGT_CalerVAD_Sem_Txt
            End If
        End With
    End Sub
    ''' <summary>
    ''' Shows image 1 of LstIcones_3 when the column's AcqPourCyc flag is set for the row's entry,
    ''' and image 0 otherwise.
    ''' </summary>
    Public Sub Colorer_BttnMAD(Lin As Integer, No As Integer)
        If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).VakApt(No).AcqPourCyc Then BttnMAD(No, Lin).BackgroundImage = LstIcones_3.Images(1) Else BttnMAD(No, Lin).BackgroundImage = LstIcones_3.Images(0)
    End Sub
    Public Sub ColorLin_BttnMAD(Lin)
        For C = 0 To Klsvac.RangDerAct
            Colorer_BttnMAD(Lin, C)
        Next
    End Sub

    Public Sub Rafraichir_GroupeMAD()
        For I = 0 To LiDYllMax - 1
            ColorLin_BttnMAD(I)
        Next
    End Sub


    ''' <summary>
    ''' Flips AcqPourCyc and saves the entry before ContrôlLin and the other forms read it. Finally,
    ''' MorfDYS and MorfQYS are reopened when PECVacRep_Changed reports a change; otherwise MorfDYS
    ''' refreshes just this row.
    ''' </summary>
    Private Sub Change_BttnMAD(No As Integer, Lin As Integer)
        With Klsdgt.lstDgt(KlsYll.IdDgt_Lin(Lin)).VakApt(No) : .AcqPourCyc = Not .AcqPourCyc : End With
        Klsdgt.Enreg_EltDgt(KlsYll.IdDgt_Lin(Lin))
        If MorfDgt IsNot Nothing Then MorfDgt.Change_FromTabDesComp(No)
        Colorer_BttnMAD(Lin, No)
        KlsYll.ContrôlLin(Lin, True)
        If MorfYll IsNot Nothing Then MorfYll.ColorLin_BttnLLc(Lin)
        If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
        If MorfDYS IsNot Nothing And DYSExtens Then If MorfDYS.PECVacRep_Changed Then Form_AIN.Ouvrir_DYS() Else MorfDYS.RafraichirLin_ForCheckV(Lin)
        If MorfQYS IsNot Nothing And QYSExtens Then If MorfQYS.PECVacRep_Changed Then Form_AIN.Ouvrir_QYS()
        If MorfGnt IsNot Nothing Then MorfGnt.MAJ_SinceMorfDgt()
        ' MorfPar is refreshed only while its current page is 14.
        If MorfPar IsNot Nothing Then If MorfPar.ParEnCours = 14 Then MorfPar.Rafraichir(14)
        If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
    End Sub
    ''' <summary>
    ''' Maps the sender to a flat index, row * (RangDerAct + 1) + column, then searches the grid for
    ''' it. With 4 columns (RangDerAct = 3), row 2 column 1 gives index 9. Nothing happens if the
    ''' row's entry is no longer in lstDgt.
    ''' </summary>
    Private Sub BttnMAD_Cliqued(sender As Object, e As System.EventArgs)
        If Not SaisieActive Then Exit Sub
        Dim Ctrl As Integer = Index_BttnMAD(sender)
        If Ctrl > -1 Then
            For I = 0 To LiDYllMax - 1
                For J = 0 To Klsvac.RangDerAct
                    If Ctrl = I * (Klsvac.RangDerAct + 1) + J Then
                        If Klsdgt.Dgt_ExisteDansLst(Klsdgt.lstDgt(KlsYll.IdDgt_Lin(I))) Then
                            ' True exactly when KlsYll.TachEnCours is true, whatever ModAll is;
                            ' the button is then disabled instead of toggled.
                            If KlsYll.TachEnCours And ModAll Or KlsYll.TachEnCours And Not ModAll Then
                                BttnMAD(J, I).Enabled = False
                            Else
                                Change_BttnMAD(J, I)
                            End If
                            ' Leaves only the column loop; the row loop keeps running.
                            Exit For
                        End If
                    End If
                Next
            Next
        End If
    End Sub
    ''' <summary>
    ''' Compares the sender's Name with each stored name and returns the same flat index as above,
    ''' or -1 when no name matches.
    ''' </summary>
    Private Function Index_BttnMAD(ByRef Sender As Object) As Integer
        For I = 0 To LiDYllMax - 1
            For J = 0 To Klsvac.RangDerAct
                If BttnMAD_Name(J, I) = Sender.name Then Return I * (Klsvac.RangDerAct + 1) + J
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Changes the controls only when the requested state differs from Verrouilled. A first-name
    ''' button stays disabled for a row whose DgtLib is false. Name buttons and BttnExtens are not
    ''' touched.
    ''' </summary>
    Public Sub Verrouillage(Verrou As Boolean)
        If (Not Verrouilled And Verrou) Or (Verrouilled And Not Verrou) Then
            BttnCalerVAD.Enabled = Not Verrou
            For i = 0 To LiDYllMax - 1
                Bttn_BloqLin(i).Enabled = Not Verrou
                Bttn_Pre(i).Enabled = KlsYll.DgtLib(i) And Not Verrou
                For j = 0 To Klsvac.RangDerAct
                    BttnMAD(j, i).Enabled = Not Verrou
                Next
            Next
        End If
        Verrouilled = Verrou
    End Sub

    Public Sub Rafraichir_NomsPrenoms()
        For I = 0 To LiDYllMax - 1
            Bttn_Nom(I).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(I)).NomDgt
            Bttn_Pre(I).Text = Klsdgt.lstDgt(KlsYll.IdDgt_Lin(I)).PrenomDgt
        Next I
    End Sub
    ''' <summary>
    ''' When MorfRAS is open, both window titles are set, each with its own suffix. Tooltips are
    ''' rebuilt only when there is at least one row.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_RYS.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_RYS.Items(1).Text = COMForm_Palette2_Txt
        If MorfRAS Is Nothing Then
            If ModAll Then Me.Text = " " & FormRAS_MainTit_Txt & ".   [ " & Form_AIN_MenuModèle_txt & " ]" Else Me.Text = " " & FormRAS_MainTit_Txt & "."
        Else
            Me.Text = " " & FormRAS_MainTit_Txt & ".   [ " & Form_AIN_MenuModèle_txt & " ]"
            MorfRAS.Text = " " & FormRAS_MainTit_Txt & ".   [ " & Form_AIN_MenuPlanning_txt & " ]"
        End If
        Rafraichir_BttnCalerVAD()
        If LiDYllMax > 0 Then BullAide_init()
    End Sub

    Public Sub Colorer_Bttn_Nom(iLin As Integer)
        With Bttn_Nom(iLin)
            ' A YRenfort entry gets the reinforcement colours instead of the normal name-button
            ' colours.
            If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(iLin)).YRenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
            End If
        End With
    End Sub
    Public Sub Coloryll_BttnNom()
        For j = 0 To LiDYllMax - 1
            Colorer_Bttn_Nom(j)
        Next
    End Sub

    ''' <summary>
    ''' With a background image, BackColor and ForeColor are left as they were; otherwise the image
    ''' is removed and the theme colours are applied.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            Me.BackgroundImage = BGList(My.Settings.NoBGy) : Me.BackgroundImageLayout = ImageLayout.Stretch
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModY
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModY
        End If
    End Sub
    ''' <summary>
    ''' Recolours the form, BttnCalerVAD and the name and first-name buttons; title labels and
    ''' column buttons are left as they are.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_BttnCalerVAD()
        Coloryll_BttnNom()
        Coloryll_BttnPre()
    End Sub

    ''' <summary>
    ''' Clearing the global reference makes the other forms' IsNot Nothing checks skip this form.
    ''' </summary>
    Private Sub Morf_RYS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        MorfRYS = Nothing
    End Sub
    ''' <summary>
    ''' The extended width reaches the end of the last title label plus 20; with 3 labels that is
    ''' LocX_LblTitVac + 366 + 20. The collapsed width stops near the start of the labels. The
    ''' height is either below the grid or, with no rows, below BttnCalerVAD. The size is then fixed
    ''' by MaximumSize and a fixed border.
    ''' </summary>
    Public Sub Dimensionner()
        Dim W As Integer, H As Integer
        ' RangDerAct = -1 means there are no columns, so the form stays collapsed even when
        ' RYSExtens is set.
        If RYSExtens And Klsvac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0 : W = LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + 20
        Else
            BttnExtens.ImageIndex = 1
            If CoeffDistAff > 1 Then W = LocX_LblTitVac + 15 Else W = LocX_LblTitVac + EcarDeNom + 4
        End If
        If LiDYllMax > 0 Then H = LocY_Basmorf + 35 Else H = BttnCalerVAD.Location.Y + BttnCalerVAD.Height + 60
        Me.Size = New Size(W, H) : Me.MaximumSize = New Size(W, H) : Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
    End Sub

    ''' <summary>
    ''' Order matters: labels first, then rows, then text, colours, size and position. SaisieActive
    ''' stays false until the end.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        Creer_TitVacrep() : Coloryll_TitVacRep()
        For I = 0 To LiDYllMax - 1 : Creer_LinRepart(I) : Next
        ' BttnExtens sits EcarDeNom to the left of the first title label.
        BttnExtens.Location = New Point(LocX_LblTitVac - EcarDeNom - BttnExtens.Size.Width, BttnCalerVAD.Location.Y)
        Dim EcartCal As Integer = (BttnExtens.Location.X - BttnCalerVAD.Location.X - BttnCalerVAD.Size.Width - 46) / 2
        If EcartCal < 1 Then EcartCal = 1
        IniLang()
        Rafraichir_Thème()
        Dimensionner()
        ' In ModAll this form is placed under MorfRAS. Otherwise it goes back to its saved
        ' position, and MorfRAS is moved under it and shown.
        If MorfRAS IsNot Nothing Then
            If ModAll Then
                Me.Location = New Point(MorfRAS.Location.X, MorfRAS.Location.Y + MorfRAS.Size.Height)
            Else
                Me.Location = New Point(MemRYSLocX, MemRYSLocY) : MorfRAS.Location = New Point(Me.Location.X, Me.Location.Y + Me.Size.Height) : MorfRAS.Show()
            End If
        Else
            Me.Location = New Point(MemRYSLocX, MemRYSLocY)
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Resets each row's AcqPourCyc flag for every column with a valid ID, to whether
    ''' VAttrib_SurCycRet for that row and ID is positive. It then saves the whole file once and
    ''' refreshes this grid, the cycle check and the open forms.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(sender As Object, e As EventArgs) Handles BttnCalerVAD.Click
        Dim ID As Integer
        For I = 0 To LiDYllMax - 1
            For j = 0 To Klsvac.RangDerAct
                ID = Klsvac.IdAptDansLstVak(j)
                If ID > -1 Then Klsdgt.lstDgt(KlsYll.IdDgt_Lin(I)).VakApt(j).AcqPourCyc = KlsYll.VAttrib_SurCycRet(I, ID) > 0
            Next j
        Next I
        Klsdgt.Enreg_FiDgt() : Rafraichir_GroupeMAD() : KlsYll.ContrôlCyc(KlsYll.PreColOtt, KlsYll.DerColOtt) : If MorfYll IsNot Nothing Then MorfYll.ColorAll_BttnLLc()
        If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
        If MorfDgt IsNot Nothing Then MorfDgt.Change_AllFromTabDesComp()
        If MorfDYS IsNot Nothing And DYSExtens Then If MorfDYS.PECVacRep_Changed Then Form_AIN.Ouvrir_DYS() Else MorfDYS.RafraichirAll_ForCheckV()
        If MorfQYS IsNot Nothing And QYSExtens Then If MorfQYS.PECVacRep_Changed Then Form_AIN.Ouvrir_QYS()
    End Sub
    ''' <summary>
    ''' Enabled only when the row's DgtLib is true and the form is not locked; the colour follows
    ''' VADonc.
    ''' </summary>
    Public Sub Colorer_BttnPre(Lin As Integer)
        With Bttn_Pre(Lin)
            .Enabled = KlsYll.DgtLib(Lin) And Not Verrouilled
            If KlsYll.VADonc(Lin) Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTBttnPre
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End If
        End With
    End Sub
    Public Sub Coloryll_BttnPre()
        For j = 0 To LiDYllMax - 1 : Colorer_BttnPre(j) : Next
    End Sub
    ''' <summary>
    ''' Forces the lock while a task is running, then redraws every row. Clicks stay blocked until
    ''' the redraw ends.
    ''' </summary>
    Public Sub Rafraichir()
        SaisieActive = False
        If KlsYll.TachEnCours And Not Verrouilled Then Verrouillage(True)
        Coloryll_BttnPre() : For I = 0 To LiDYllMax - 1 : Dessin_BttnBloqLin(I) : Next
        Rafraichir_BttnCalerVAD()
        For I = 0 To LiDYllMax - 1
            ColorLin_BttnMAD(I)
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Toggles the extended state and saves the location, which Construire restores when Form_AIN
    ''' reopens this form.
    ''' </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click
        RYSExtens = Not RYSExtens : MemRYSLocX = Me.Location.X : MemRYSLocY = Me.Location.Y : Form_AIN.Ouvrir_RYS()
    End Sub

    ''' <summary>
    ''' Stores MonThème at the current theme index and saves it. If this form was the one selected,
    ''' it recolours this form and the open MorfDgt, MorfQYS and MorfDYS. Clearing the selection
    ''' means the next palette change needs a new mouse down.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Morf_RYS"
                Me.Colorer_Me()
                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_Me()
                If MorfQYS IsNot Nothing Then MorfQYS.Colorer_Me()
                If MorfDYS IsNot Nothing Then MorfDYS.Colorer_Me()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' CoulForB decides whether the chosen colour goes to the background or the foreground; nothing
    ''' is saved when the dialog is cancelled or nothing was selected.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_RYS"
                    MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_RYS"
                    MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Same flow as PAL1_TSMI_Click, using the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Morf_RYS"
                    MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Morf_RYS"
                    MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    ''' <summary>
    ''' MouseDown fires only for the form's own surface, not for its child buttons, so only a click
    ''' on the background selects this form for the palette menus.
    ''' </summary>
    Private Sub Form_RYS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Morf_RYS"
    End Sub
End Class
