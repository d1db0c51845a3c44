' Builds at run time a grid of controls with one row per line (0 to LiDAllMax - 1) and one column
' group per entry (0 to ClsVac.RangDerAct). Each row has a lock button, a first-name button, a
' name button, three summary labels, and, per column, an attributed-count label, a NumericUpDown
' holding the row's maximum and a derived counter. The constructor must run first to scale sizes.
' Construire then creates titles, which fix the X anchors, then rows, language, tooltips, theme,
' size and position. Spinner edits flow through UpDoMAD_Change into ClsDgt's list, get saved and
' are refreshed here and on other open forms. SaisieActive is shared state: code that sets Value
' itself clears it, so those writes are not taken as user edits.
Imports System.Windows.Forms
Imports System.Drawing

Public Class Form_DAS

    ''' <summary>
    ''' Created only by BullAide_init when the InfoBulles setting is on. Every tooltip method tests
    ''' it for Nothing, so with tooltips off they do nothing. It is disposed when the form closes.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing
    ''' <summary>
    ''' Column arrays are sized 0..19, so the column index No, which runs 0..ClsVac.RangDerAct, must
    ''' stay at or below 19.
    ''' </summary>
    Dim TitVacRep(19) As Label
    Dim LblProjections As Label ' Les 3 catégories de prévisions.
    ''' <summary>
    ''' Snapshot of ClsAll.PEC_VacApt taken by INIT_PECVacRep. It decides which column controls are
    ''' visible and which columns take a horizontal slot. PECVacRep_Changed compares it with the
    ''' live values.
    ''' </summary>
    Dim PECVacRep(19) As Boolean
    ''' <summary>
    ''' Two-dimensional arrays are indexed (No, Lin), column first. Their row bound is LiDAllMax,
    ''' while rows only run to LiDAllMax - 1.
    ''' </summary>
    Dim LblVacRep(19, LiDAllMax) As Label
    ''' <summary>
    ''' One element per row, 0..LiDAllMax - 1, filled by Creer_LinRepart.
    ''' </summary>
    Dim Bttn_BloqLin(LiDAllMax - 1) As Button
    Dim Bttn_Nom(LiDAllMax - 1) As Button
    Dim Bttn_Pre(LiDAllMax - 1) As Button
    Dim Lbl_VADDisZon(LiDAllMax - 1) As Label
    Dim Lbl_MADCycle(LiDAllMax - 1) As Label
    Dim Lbl_ParfEcar_X(LiDAllMax - 1) As Label
    ''' <summary>
    ''' Single footer label, created only when LiDAllMax &gt; 0. Callers that touch it directly
    ''' check LiDAllMax first.
    ''' </summary>
    Dim Lbl_ParfEcart As Label
    Dim UpDoMAD(19, LiDAllMax) As NumericUpDown
    ''' <summary>
    ''' Control names are recorded at creation so Index_UpDoMAD can match a ValueChanged sender by
    ''' its Name.
    ''' </summary>
    Dim UpDoMAD_Name(19, LiDAllMax) As String
    Dim CptMaxADispo(19, LiDAllMax) As Label
    Dim LblVAPourv(19) As Label

    ''' <summary>
    ''' Widths and heights are filled by InitDim as base pixel sizes times CoeffDistAff.
    ''' </summary>
    Public BttnNom_Lar As Integer
    Public BttnPre_Lar, BttnSubRes_Lar, BttnNom_Hau As Integer
    Dim EcarDeNom As Integer
    Dim Hau_UpDoV As Integer
    Dim Lar_LblVacRep, Lar_UpDoV As Integer
    Dim Lar_CptMaxADispo As Integer
    Dim Lar_TitVacRep As Integer
    Dim Lar_Lbl_MADCycle As Integer
    ''' <summary>
    ''' Number of visible columns, counted by Creer_TitrEtVAcRep. Every X position to the right of
    ''' the columns (projections, summary labels, footer, form width) multiplies Ecart_LblTitVac by
    ''' it.
    ''' </summary>
    Dim PosX_DerNo As Integer
    Dim Lar_BorDAS As Integer
    Dim LocX_LblTitVac As Integer
    ''' <summary>
    ''' Y of the first row, 10 px below BttnCalerVAD.
    ''' </summary>
    Dim DebY_GroupRep As Integer
    ''' <summary>
    ''' Y of the footer line that sits under the last row.
    ''' </summary>
    Dim LocY_LblVaPourv As Integer
    Dim Ecart_LblTitVac As Integer
    ''' <summary>
    ''' Starts at 6 and is rescaled by InitDim.
    ''' </summary>
    Dim Ecart_LblProjections As Integer = 6
    Dim InterBloqLin As Integer
    ''' <summary>
    ''' When False, UpDoMAD_Change ignores ValueChanged events. Bulk refreshes clear it while they
    ''' assign Value and set it back to True at the end.
    ''' </summary>
    Dim SaisieActive As Boolean
    ''' <summary>
    ''' Set to "Form_DAS" by a mouse-down on the form itself. The palette menu handlers read it, and
    ''' MAJ_Thème clears it.
    ''' </summary>
    Dim ControlNameSelected As String
    ''' <summary>
    ''' Remembers the last state applied by Verrouillage, so Enabled is only rewritten when the
    ''' state actually changes.
    ''' </summary>
    Dim Verrouilled As Boolean
    ''' <summary>
    ''' Assigning Single products to Integer rounds them. For example, with CoeffDistAff 1.25,
    ''' TailleFont11 = 13.75, which becomes 14.
    ''' </summary>
    Dim TailleFont7, TailleFont8, TailleFont9, TailleFont10, TailleFont11, TailleFont12, TailleFont13 As Integer
    Dim CoeffAff As Single

    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Draws a sunken 3D frame around the whole client area on every repaint.
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub

    ''' <summary>
    ''' Paint handler that draws a raised 3D frame over the sender's bounds. Width and Height are
    ''' read late-bound from the Object sender.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Paint handler that draws a bevel. The top and left bands are filled with a
    ''' white-to-light-gray gradient, and the bottom and right edges are stroked with
    ''' light-gray-to-gray lines. Bevel thickness follows the button height: 20 px or less gives 1,
    ''' 21 to 40 gives 2, above 40 gives 3.
    ''' </summary>
    Private Sub Bttn_Biseau(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Dim Lar As Integer = sender.Width
            Dim Hau As Integer = sender.Height
            Dim EpBord As Integer = 1
            ' For a 30 px button, EpBord becomes 2, so the bands are 2 px thick and an extra
            ' shadow line is drawn at Hau - 3 and Lar - 3.
            If Hau > 20 Then
                EpBord = 2
                If Hau > 40 Then
                    EpBord = 3
                End If
            End If
            With e.Graphics
                Using GLdB As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Lar, Hau), Color.White, Color.LightGray, Drawing2D.LinearGradientMode.Vertical)
                    ' The same full-size gradient paints both thin bands, so their shading is
                    ' taken from the brush's full height.
                    .FillRectangle(GLdB, New Rectangle(0, 0, Lar - 1, EpBord))
                    .FillRectangle(GLdB, New Rectangle(0, 0, EpBord, Hau - 1))
                End Using
                Using GLdB As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Lar, Hau), Color.LightGray, Color.Gray, Drawing2D.LinearGradientMode.Vertical)
                    Using Pcr As New Pen(GLdB)
                        ' The outermost shadow lines are drawn first. Each inner pass moves one
                        ' pixel inward, up to the chosen thickness.
                        .DrawLine(Pcr, 0, Hau - 1, Lar, Hau - 1)
                        .DrawLine(Pcr, 1, Hau - 2, Lar - 1, Hau - 2)
                        .DrawLine(Pcr, Lar - 1, 0, Lar - 1, Hau - 1)
                        .DrawLine(Pcr, Lar - 2, 1, Lar - 2, Hau - 2)
                        If EpBord > 1 Then 'EpBord = 2 ou plus.
                            .DrawLine(Pcr, 2, Hau - 3, Lar - 2, Hau - 3)
                            .DrawLine(Pcr, Lar - 3, 2, Lar - 3, Hau - 3)
                        End If
                        If EpBord > 2 Then 'EpBord = 3 ou plus.
                            .DrawLine(Pcr, 3, Hau - 4, Lar - 3, Hau - 4)
                            .DrawLine(Pcr, Lar - 4, 3, Lar - 4, Hau - 4)
                        End If
                        If EpBord > 3 Then 'EpBord = 4 ou plus.
                            .DrawLine(Pcr, 4, Hau - 5, Lar - 4, Hau - 5)
                            .DrawLine(Pcr, Lar - 5, 4, Lar - 5, Hau - 5)
                        End If
                    End Using
                End Using
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns base pixel sizes into scaled sizes, using CoeffDistAff as the scale factor. It reads
    ''' TailleFont11, so the constructor calls it only after the font sizes are computed.
    ''' </summary>
    Public Sub InitDim()

        BttnNom_Hau = BttnAllLLc_Hau * CoeffDistAff
        BttnNom_Lar = BttnNom_LarDef * CoeffDistAff
        BttnPre_Lar = BttnPre_LarDef * CoeffDistAff
        BttnSubRes_Lar = 25 * CoeffDistAff
        EcarDeNom = 11 * CoeffDistAff
        Hau_UpDoV = 20 * CoeffDistAff
        Lar_LblVacRep = 40 * CoeffDistAff
        Lar_UpDoV = 45 * CoeffDistAff
        Lar_CptMaxADispo = 60 * CoeffDistAff
        ' A column slot holds the count label, the spinner and the counter, with 2 px between
        ' each, hence the + 4. At coefficient 1 this gives 40 + 45 + 60 + 4 = 149, and
        ' Ecart_LblTitVac becomes 153.
        Lar_TitVacRep = Lar_LblVacRep + Lar_UpDoV + Lar_CptMaxADispo + 4
        Ecart_LblTitVac = Lar_TitVacRep + 4
        Lar_Lbl_MADCycle = 60 * CoeffDistAff
        Lar_BorDAS = 6 * CoeffDistAff
        Ecart_LblProjections = 6 * CoeffDistAff
        InterBloqLin = 2 * CoeffDistAff

        ' Stretches BttnCalerVAD across the left block (lock + first name + name widths), minus
        ' the extension and import buttons and 8 px of gaps.
        BttnCalerVAD.Size = New Size(BttnSubRes_Lar + BttnPre_Lar + BttnNom_Lar - BttnExtens.Size.Width - Bttn_ImporDuModèle.Size.Width - 8, BttnCalerVAD.Size.Height)
        BttnCalerVAD.Font = New Font("Cambria", TailleFont11, FontStyle.Regular)

    End Sub

    ''' <summary>
    ''' After designer initialisation, hooks the raised-frame painter onto the three fixed buttons,
    ''' scales font sizes, runs InitDim and keeps the form hidden. The grid itself is only built
    ''' later by Construire.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler BttnCalerVAD.Paint, AddressOf Bttn_Paint3D
        AddHandler Bttn_ImporDuModèle.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D

        TailleFont7 = 7 * CoeffDistAff
        TailleFont8 = 8 * CoeffDistAff
        TailleFont9 = 9 * CoeffDistAff
        TailleFont10 = 10 * CoeffDistAff
        TailleFont11 = 11 * CoeffDistAff
        TailleFont12 = 12 * CoeffDistAff

        With BttnCalerVAD
            .TextAlign = ContentAlignment.MiddleCenter
            .Location = New Point(6, 6)
        End With
        ' Fixed unscaled size. Construire relies on the same 46 px width when it centres this
        ' button.
        Bttn_ImporDuModèle.Size = New Size(46, 29)

        InitDim()

        Visible = False
        Verrouilled = False

        BttnExtens.ImageIndex = 0
        ' Provisional position 3 px right of BttnCalerVAD. Construire recentres it once BttnExtens
        ' is placed.
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + 3, BttnCalerVAD.Location.Y)
        Bttn_ImporDuModèle.BackgroundImageLayout = ImageLayout.Stretch
        Rafraichir_BttnImporDuModèle()
    End Sub

    ''' <summary>
    ''' Gives every spinner the same tooltip, picking the partial-cycle or the maximum text from
    ''' ClsAll.CyclePartiel. Rows must already exist.
    ''' </summary>
    Public Sub BullAide_Attrib()
        If BullAide IsNot Nothing Then
            With BullAide
                Dim No As Integer
                If ClsAll.CyclePartiel Then
                    For Lin As Integer = 0 To LiDAllMax - 1
                        For No = 0 To ClsVac.RangDerAct
                            .SetToolTip(UpDoMAD(No, Lin), COMForm_PartAttrib_Txt)
                        Next
                    Next
                Else
                    For Lin As Integer = 0 To LiDAllMax - 1
                        For No = 0 To ClsVac.RangDerAct
                            .SetToolTip(UpDoMAD(No, Lin), COMForm_MaxAttrib_Txt)
                        Next
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Chooses tooltips for the footer total and the per-row summary labels from three flags:
    ''' ClsAll.LastFlexInOne, My_Settings_AfficherReport and CycleMensuel.
    ''' </summary>
    Public Sub BullAide_Report()
        If BullAide IsNot Nothing Then
            With BullAide
                Dim Lin As Integer
                ' In the LastFlexInOne case, the footer total and every row's ParfEcar label get
                ' the flex text, whatever the report setting.
                If ClsAll.LastFlexInOne Then
                    .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarFlex_Txt)
                    For Lin = 0 To LiDAllMax - 1
                        .SetToolTip(Lbl_ParfEcar_X(Lin), FormDGT_Lbl_ParfEcarFlex_Txt)
                    Next
                    ' When the report setting is on, Form_AIN_HRNoReport_Txt is appended after a
                    ' blank line (two CR-LF pairs).
                    If My_Settings_AfficherReport Then
                        If CycleMensuel Then
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADMens_Txt & vbCrLf & vbCrLf & Form_AIN_HRNoReport_Txt)
                            Next
                        Else
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADCycle_Txt & vbCrLf & vbCrLf & Form_AIN_HRNoReport_Txt)
                            Next
                        End If
                    Else
                        If CycleMensuel Then
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADMens_Txt)
                            Next
                        Else
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADCycle_Txt)
                            Next
                        End If
                    End If
                Else
                    If My_Settings_AfficherReport Then
                        ' Outside flex mode, the footer total only gets the appended report text
                        ' when ClsAll.HReportExist; the per-row labels always get it.
                        If ClsAll.HReportExist Then
                            .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt & vbCrLf & vbCrLf & Form_AIN_HRNoReport_Txt)
                        Else
                            .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt)
                        End If
                        For Lin = 0 To LiDAllMax - 1
                            .SetToolTip(Lbl_ParfEcar_X(Lin), FormDGT_Lbl_ParfEcarX_Txt & vbCrLf & vbCrLf & Form_AIN_HRNoReport_Txt)
                        Next
                        If CycleMensuel Then
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADMens_Txt & vbCrLf & vbCrLf & Form_AIN_HRNoReport_Txt)
                            Next
                        Else
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADCycle_Txt & vbCrLf & vbCrLf & Form_AIN_HRNoReport_Txt)
                            Next
                        End If
                    Else
                        .SetToolTip(Lbl_ParfEcart, FormDGT_Lbl_ParfEcarT_Txt)
                        For Lin = 0 To LiDAllMax - 1
                            .SetToolTip(Lbl_ParfEcar_X(Lin), FormDGT_Lbl_ParfEcarX_Txt)
                        Next
                        If CycleMensuel Then
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADMens_Txt)
                            Next
                        Else
                            For Lin = 0 To LiDAllMax - 1
                                .SetToolTip(Lbl_MADCycle(Lin), FormDGT_Lbl_MADCycle_Txt)
                            Next
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tooltip object from scratch. Any previous one is disposed first, so calling
    ''' this again after a setting change leaves exactly one ToolTip. With the setting off, BullAide
    ''' stays Nothing.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip()
            With BullAide
                ' Delays are in milliseconds: shown for 5 s, appears after 1 s, 0.5 s between
                ' neighbouring controls.
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True

                For Lin As Integer = 0 To LiDAllMax - 1
                    .SetToolTip(Bttn_BloqLin(Lin), Bttn_BloqLin_Aid)
                    .SetToolTip(Bttn_Nom(Lin), Bttn_Nom_Aid)
                    .SetToolTip(Lbl_VADDisZon(Lin), FormDGT_Lbl_VADDisZon_Txt)
                    .SetToolTip(Bttn_Pre(Lin), Annule_AttribSurCyc_Txt)
                Next
                .SetToolTip(BttnCalerVAD, CaleLimit_Txt)
                .SetToolTip(Bttn_ImporDuModèle, ImporDuModèlePour_Txt)
            End With
            ' Also sets Lbl_ParfEcart's tooltip, so this must only run once that label exists.
            ' Construire guarantees that by calling it only when LiDAllMax > 0.
            BullAide_Report()
            BullAide_Attrib()
        End If
    End Sub

    Public Sub Colorer_LblProjections()
        With LblProjections
            ' The partial-cycle theme colours mark a partial cycle; Colorer_BttnCalerVAD uses the
            ' same rule.
            If ClsAll.CyclePartiel Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
    End Sub

    Public Sub ColorAll_TitVacRep()
        ' Only visible columns are coloured, each with its own ColorPoints entry and black text.
        For No As Integer = 0 To ClsVac.RangDerAct
            If PECVacRep(No) Then
                With TitVacRep(No)
                    .BackColor = ColorPoints(No)
                    .ForeColor = Color.Black
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one title and one footer label per column, then the projections header, and fixes
    ''' the layout anchors used by Creer_LinRepart, Creer_Lbl_ParfEcart and Dimensionner. It must
    ''' therefore run before any row is built.
    ''' </summary>
    Public Sub Creer_TitrEtVAcRep()
        ' The first column starts after the left border, the lock button, the first-name button
        ' with its 2 px of gaps, the name button and EcarDeNom.
        LocX_LblTitVac = Lar_BorDAS + BttnSubRes_Lar + BttnPre_Lar + 2 + BttnNom_Lar + EcarDeNom
        PosX_DerNo = 0
        DebY_GroupRep = BttnCalerVAD.Location.Y + BttnCalerVAD.Size.Height + 10
        ' Rows are stacked every BttnNom_Hau + InterBloqLin pixels, and the footer sits 7 px
        ' below. For example, with 3 rows, a height of 24 and a gap of 2, the footer is at
        ' DebY_GroupRep + 78 + 7.
        LocY_LblVaPourv = DebY_GroupRep + LiDAllMax * (BttnNom_Hau + InterBloqLin) + 7
        For No As Integer = 0 To ClsVac.RangDerAct
            TitVacRep(No) = New Label
            With TitVacRep(No)
                .AutoSize = False
                ' A hidden column is still created at the current slot but does not advance
                ' PosX_DerNo. For example, with columns 0 and 2 visible and column 1 hidden,
                ' column 0 uses slot 0, and columns 1 and 2 both use slot 1.
                .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo, BttnCalerVAD.Location.Y + 2)
                .Size = New Size(Lar_TitVacRep, LblLLC_Hau)
                .Name = "TitRepart_" & No
                .TextAlign = ContentAlignment.MiddleCenter
                ' ClsVac.IdAptDansLstVac maps the column index No to its position in
                ' ClsVac.lstVac.
                .Text = ClsVac.lstVac(ClsVac.IdAptDansLstVac(No)).NomVac
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(TitVacRep(No))

            LblVAPourv(No) = New Label
            With LblVAPourv(No)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
                .Location = New Point(TitVacRep(No).Location.X, LocY_LblVaPourv)
                .Size = New Size(Lar_TitVacRep, Hau_UpDoV)
                .Name = "LblVAPourv_" & No
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "APourv_" & No
                .ForeColor = Color.Yellow
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(LblVAPourv(No))

            If PECVacRep(No) Then
                PosX_DerNo += 1
            End If
        Next
        LblProjections = New Label()
        With LblProjections
            .AutoSize = False
            ' Placed right after the last visible slot, above the three summary labels of each
            ' row.
            .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + Ecart_LblProjections, BttnCalerVAD.Location.Y + 2)
            ' Covers the three summary labels plus two 4 px gaps: 3 × width + 8.
            .Size = New Size(3 * Lar_Lbl_MADCycle + 8, LblLLC_Hau)
            .Name = "LblProjection"
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font("Constantia", TailleFont12, FontStyle.Regular)
        End With
        Me.Controls.Add(LblProjections)
    End Sub

    ''' <summary>
    ''' Builds row Lin. The controls, from left to right, are: lock, first name, name, then per
    ''' column a count label, a spinner and a counter, then three summary labels. Column X positions
    ''' come from LblVAPourv(No), so Creer_TitrEtVAcRep must have run.
    ''' </summary>
    Public Sub Creer_LinRepart(ByVal Lin As Integer)
        Dim LocY_LblVacPre, No As Integer
        Bttn_BloqLin(Lin) = New Button
        With Bttn_BloqLin(Lin)
            ' All buttons of the row share this top edge. Spinners and labels sit 5 px lower, so
            ' the shorter controls look centred in the row.
            .Location = New Point(Lar_BorDAS, DebY_GroupRep + Lin * (BttnNom_Hau + InterBloqLin))
            .Size = New Size(BttnSubRes_Lar, BttnNom_Hau)

            .Name = "Tran" & Lin
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .BackColor = Color.White
            .ForeColor = Color.Transparent
            .ImageList = LstIcones_1
            ' Dessin_BttnBloqLin later chooses image 1 for a free row (ClsAll.DgtLib true) and
            ' image 0 otherwise.
            .ImageIndex = 1
            LocY_LblVacPre = .Location.Y + 5
        End With
        AddHandler Bttn_BloqLin(Lin).MouseClick, AddressOf Bttn_BloqLin_Clicked
        AddHandler Bttn_BloqLin(Lin).Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloqLin(Lin))

        Bttn_Pre(Lin) = New Button
        With Bttn_Pre(Lin)
            .Location = New Point(Lar_BorDAS + BttnSubRes_Lar + 1, Bttn_BloqLin(Lin).Location.Y)
            .Size = New Size(BttnPre_Lar, BttnNom_Hau)
            .Name = "Pre" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            ' ClsAll.IdDgt_Lin(Lin) maps a grid row to its record in ClsDgt.lstDgt. The same
            ' mapping is used everywhere a row reads or writes its data.
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).PrenomDgt
            .FlatStyle = FlatStyle.Flat
        End With
        AddHandler Bttn_Pre(Lin).MouseClick, AddressOf Bttn_Pre_Clicked
        AddHandler Bttn_Pre(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Pre(Lin))

        Bttn_Nom(Lin) = New Button
        With Bttn_Nom(Lin)
            .Location = New Point(Lar_BorDAS + BttnSubRes_Lar + BttnPre_Lar + 2, Bttn_BloqLin(Lin).Location.Y)
            .Size = New Size(BttnNom_Lar, BttnNom_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "Nom" & Lin
            .AutoEllipsis = True
            .Font = New Font("Courier New", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).NomDgt
        End With
        AddHandler Bttn_Nom(Lin).MouseClick, AddressOf Bttn_Nom_Clicked
        AddHandler Bttn_Nom(Lin).Paint, AddressOf Bttn_Biseau
        Me.Controls.Add(Bttn_Nom(Lin))

        For No = 0 To ClsVac.RangDerAct
            LblVacRep(No, Lin) = New Label
            With LblVacRep(No, Lin)
                .AutoSize = False
                .Location = New Point(LblVAPourv(No).Location.X, LocY_LblVacPre)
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
                .Location = New Point(LblVacRep(No, Lin).Location.X + LblVacRep(No, Lin).Size.Width + 2, LocY_LblVacPre)
                .Size = New Size(Lar_UpDoV, Hau_UpDoV)
                .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                .Name = "UpDoV_" & No & "_" & Lin
                ' Saved so Index_UpDoMAD can identify this control from a ValueChanged sender.
                UpDoMAD_Name(No, Lin) = .Name
                ' The range is 0..99 (the default minimum is 0). Any code assigning Value must
                ' keep within it, or the control throws.
                .Maximum = 99
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(UpDoMAD(No, Lin))
            ' ValueChanged also fires when code assigns Value. That is why such code clears
            ' SaisieActive first.
            AddHandler UpDoMAD(No, Lin).ValueChanged, AddressOf UpDoMAD_Change

            CptMaxADispo(No, Lin) = New Label
            With CptMaxADispo(No, Lin)
                .AutoSize = False
                .Location = New Point(UpDoMAD(No, Lin).Location.X + UpDoMAD(No, Lin).Size.Width + 2, LocY_LblVacPre)
                .Size = New Size(Lar_CptMaxADispo, Hau_UpDoV)
                .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
                .Name = "CptMaxAD_" & No & "_" & Lin
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "Vac_" & No & "_" & Lin
                .Visible = PECVacRep(No)
            End With
            Me.Controls.Add(CptMaxADispo(No, Lin))
        Next
        Lbl_MADCycle(Lin) = New Label
        With Lbl_MADCycle(Lin)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
            ' The three summary labels share the projections header's X, each 4 px apart:
            ' MADCycle, then VADDisZon, then ParfEcar_X.
            .Location = New Point(LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + Ecart_LblProjections, LocY_LblVacPre)
            .Size = New Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "VADVis_" & Lin
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_MADCycle(Lin))

        Lbl_VADDisZon(Lin) = New Label
        With Lbl_VADDisZon(Lin)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
            .Location = New Point(Lbl_MADCycle(Lin).Location.X + Lar_Lbl_MADCycle + 4, LocY_LblVacPre)
            .Size = New Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "VADDis_" & Lin
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_VADDisZon(Lin))

        Lbl_ParfEcar_X(Lin) = New Label
        With Lbl_ParfEcar_X(Lin)
            .AutoSize = False
            .Font = New Font("Microsoft Sans Serif", TailleFont8, FontStyle.Regular)
            .Location = New Point(Lbl_VADDisZon(Lin).Location.X + Lar_Lbl_MADCycle + 4, LocY_LblVacPre)
            .Size = New Size(Lar_Lbl_MADCycle, Hau_UpDoV)
            .Name = "ParfEcarX_" & Lin
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(Lbl_ParfEcar_X(Lin))
    End Sub

    ''' <summary>
    ''' Renfort colouring takes precedence. Otherwise ClsAll.Zérotage chooses between the gap
    ''' colours and the counter colours, as for the footer total.
    ''' </summary>
    Public Sub ColorAll_LblParfEcart_X()
        For Lin As Integer = 0 To LiDAllMax - 1
            With Lbl_ParfEcar_X(Lin)
                If ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).ARenfort Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    If ClsAll.Zérotage Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                    End If
                End If
            End With
        Next
    End Sub

    Public Sub Colorer_LblParfEcart()
        With Lbl_ParfEcart
            If ClsAll.Zérotage Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End If
        End With
    End Sub

    ''' <summary>
    ''' Placed in the third summary slot, 2 × (width + 4) to the right, so the total lines up under
    ''' the per-row ParfEcar_X labels on the footer line.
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
    ''' Shows the lock icon that matches ClsAll.DgtLib for the row.
    ''' </summary>
    Public Sub Dessin_BttnBloqLin(Lin As Integer)
        If ClsAll.DgtLib(Lin) Then
            Bttn_BloqLin(Lin).ImageIndex = 1
        Else
            Bttn_BloqLin(Lin).ImageIndex = 0
        End If
    End Sub

    Public Sub DessinAll_BttnBloqLin()
        For Lin As Integer = 0 To LiDAllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next
    End Sub

    ''' <summary>
    ''' Lets another form mirror a lock change made there: it redraws the icon, refreshes the row's
    ''' visibility and footer, and recolours the first-name button.
    ''' </summary>
    Public Sub BloqLin_FromEx(ByVal Idl As Integer)
        Dessin_BttnBloqLin(Idl)
        Actua_BloqLin(Idl)
        '--------------
        Colorer_BttnPre(Idl)
    End Sub

    Public Sub Actuall_BloqLin()
        For Lin As Integer = 0 To LiDAllMax - 1
            Actua_BloqLin(Lin)
        Next
    End Sub

    Public Sub BloqAll_FromEx()
        DessinAll_BttnBloqLin()
        Actuall_BloqLin()
        '--------------
        ColorAll_BttnPre()
    End Sub

    ''' <summary>
    ''' Finds the clicked row by its focus, since clicking a button focuses it. If no row is found,
    ''' iLin stays 0. It then toggles ClsAll.DgtLib for that row and pushes the new state to the
    ''' planning cells, shared counters and other open forms.
    ''' </summary>
    Private Sub Bttn_BloqLin_Clicked()
        Dim iLin As Integer = 0
        Dim MemBldm As Boolean = False
        For Lin As Integer = 0 To LiDAllMax - 1
            If Bttn_BloqLin(Lin).Focused Then
                iLin = Lin
                ClsAll.DgtLib(iLin) = Not ClsAll.DgtLib(iLin)
                Dessin_BttnBloqLin(iLin)
                Colorer_BttnPre(iLin)
            End If
        Next
        If FormRAS IsNot Nothing Then
            FormRAS.BloqLin_FromEx(iLin)
        End If

        ' Locking a row forces VADonc on and sets LLibre False on every non-forced, available cell
        ' in DebColAll..FinColAll. Unlocking sets LLibre True on the same cells except Externe
        ' ones.
        If Not ClsAll.DgtLib(iLin) Then
            ClsAll.VADonc(iLin) = True
            For ColAll As Integer = DebColAll To FinColAll
                If Not ClsAll.LLcPln(ColAll, iLin).Forced And ClsAll.LLcPln(ColAll, iLin).DDispo Then
                    ClsAll.LLcPln(ColAll, iLin).LLibre = False
                    ' The first = assigns, the others compare. MemBldm becomes True once the
                    ' current cell (ColCellEC, LinCellEC) is among those scanned, and then stays
                    ' True.
                    If Not MemBldm Then MemBldm = ColCellEC = ColAll And LinCellEC = iLin
                    FormAll.Colorer_BttnLLc(ColAll, iLin)
                End If
            Next
        Else
            For ColAll As Integer = DebColAll To FinColAll
                If Not ClsAll.LLcPln(ColAll, iLin).Forced And ClsAll.LLcPln(ColAll, iLin).DDispo Then
                    If Not ClsAll.LLcPln(ColAll, iLin).Externe Then
                        ClsAll.LLcPln(ColAll, iLin).LLibre = True
                        FormAll.Colorer_BttnLLc(ColAll, iLin)
                    End If
                    If Not MemBldm Then MemBldm = ColCellEC = ColAll And LinCellEC = iLin
                End If
            Next
        End If

        ' Shared mode needs the shared counts recomputed before ATT and ANT redraw them.
        If ClsAll.ModShared Then
            ClsAll.CptVisOtt_EstCptShared()
            If FormATT IsNot Nothing Then FormATT.Rafraichir_CptVisOtt()
            If FormANT IsNot Nothing Then FormANT.Rafraichir_EcarDeVisOtt()
        End If

        Actua_BloqLin(iLin)
        If FormDgt IsNot Nothing Then
            FormDgt.Actua_BloqLin()
        End If
        If FormANT IsNot Nothing Then
            FormANT.Montrer_LigneVisée(iLin)
            FormANT.Colorer_Bttn_Che()
        End If
        If FormLLa IsNot Nothing Then
            ' FormLLa is only refreshed when the current cell was on the changed row.
            If MemBldm Then
                FormLLa.Rafraichir()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the detail form for the clicked row's record. idLin defaults to 0 when no name button
    ''' has focus.
    ''' </summary>
    Private Sub Bttn_Nom_Clicked()
        Dim idLin As Integer
        For Lin As Integer = 0 To LiDAllMax - 1
            If Bttn_Nom(Lin).Focused Then
                idLin = Lin
                Exit For
            End If
        Next
        Form_AIN.Ouvrir_FormDgt(ClsAll.IdDgt_Lin(idLin))
        FormDgt.Focus()
    End Sub

    Private Sub Colorer_BttnCalerVAD()
        With BttnCalerVAD
            If ClsAll.CyclePartiel Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
    End Sub

    ''' <summary>
    ''' Toggles ClsAll.VADonc for the clicked row. That shows or hides the row's spinners and the
    ''' footer labels, then the footer counts and the perfect gap are recomputed here and on
    ''' FormDgt. Colorer_BttnPre only enables this button on free, unlocked rows.
    ''' </summary>
    Private Sub Bttn_Pre_Clicked()
        Dim LinRep As Integer
        For Lin As Integer = 0 To LiDAllMax - 1
            If Bttn_Pre(Lin).Focused Then
                LinRep = Lin
            End If
        Next
        ClsAll.VADonc(LinRep) = Not ClsAll.VADonc(LinRep)
        Colorer_BttnPre(LinRep)
        Montrer_AllUpDoV()
        Rafraichir_AllLblAPourv()
        Montrer_AllLblVAPourv()
        Rafraichir_ParfaitEcart()
        If FormDgt IsNot Nothing Then
            FormDgt.Montrer_AllUpDoV()
            FormDgt.Montrer_AllRestAPourv()
            FormDgt.Rafraichir_ParfaitEcart()
        End If
    End Sub

    Public Sub ColorAll_LblVADVisOtt()
        For LinRep = 0 To LiDAllMax - 1
            With Lbl_VADDisZon(LinRep)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
            End With
        Next
    End Sub

    Public Sub ColorAll_LblMADCycle()
        For LinRep = 0 To LiDAllMax - 1
            With Lbl_MADCycle(LinRep)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End With
        Next
    End Sub

    Public Sub Colorer_CyclePartielDepend()
        Colorer_BttnCalerVAD()
        Colorer_LblProjections()
    End Sub

    ''' <summary>
    ''' The arguments are (Lin, No), the reverse of the array order (No, Lin). On a free row,
    ''' HorRechADispOkOne picks the normal or anomaly colours. A locked row always gets the normal
    ''' colours. The counter label always matches its spinner.
    ''' </summary>
    Private Sub Colorer_UpDoMAD(ByVal Lin As Integer, ByVal No As Integer)
        With UpDoMAD(No, Lin)
            If ClsAll.DgtLib(Lin) Then
                If ClsAll.HorRechADispOkOne(Lin, No) Then
                    With UpDoMAD(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                    With CptMaxADispo(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                    End With
                Else
                    With UpDoMAD(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    End With
                    With CptMaxADispo(No, Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                    End With
                End If
            Else
                With UpDoMAD(No, Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                End With
                With CptMaxADispo(No, Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAVacADispo
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAVacADispo
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Lin arrives as Object and is converted to Integer when passed to Colorer_UpDoMAD.
    ''' </summary>
    Public Sub ColorLin_UpDoMAD(ByVal Lin As Object)
        For No As Integer = 0 To ClsVac.RangDerAct
            Colorer_UpDoMAD(Lin, No)
        Next
    End Sub

    Public Sub ColorAll_UpDoMAD()
        For Lin = 0 To LiDAllMax - 1
            ColorLin_UpDoMAD(Lin)
        Next
    End Sub

    ''' <summary>
    ''' Writes column No's footer text and colours from ClsAll.RestAPourv. A negative value means an
    ''' excess, a positive value a remainder, and zero means the column is covered.
    ''' VacManque_HorRech and NoVADForAll override the plain count. On return SaisieActive is left
    ''' True, whatever it was before.
    ''' </summary>
    Public Sub Rafraichir_LblAPourv(ByVal No As Integer)
        SaisieActive = False
        Dim IdsForAll, CtAPourv As Integer
        IdsForAll = ClsVac.IdAptDansLstVac(No)
        CtAPourv = ClsAll.RestAPourv(IdsForAll)
        ' A negative remainder without a shortage shows the excess as a positive number. For
        ' example, RestAPourv -2 gives "2" followed by the v1 text.
        If CtAPourv < 0 Then
            If ClsAll.VacManque_HorRech(No) Then
                If ClsAll.NoVADForAll(IdsForAll) Then
                    LblVAPourv(No).Text = FormDGT_LblVAPourv_v5_Txt
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                Else
                    LblVAPourv(No).Text = FormDGT_LblVAPourv_v3_Txt
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                End If
            Else
                LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormANTExced
                LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormANTExced
                LblVAPourv(No).Text = (-CtAPourv).ToString & FormDGT_LblVAPourv_v1_Txt
            End If
        ElseIf CtAPourv > 0 Then
            LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormANTPourv
            LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormANTPourv
            LblVAPourv(No).Text = CtAPourv.ToString & FormDGT_LblVAPourv_v2_Txt
        Else
            ' At zero, a shortage is reported exactly as in the negative case. Otherwise the text
            ' is v5 when NoVADForAll holds, and the "sufficient" v4 text when it does not.
            If ClsAll.VacManque_HorRech(No) Then
                If ClsAll.NoVADForAll(IdsForAll) Then
                    LblVAPourv(No).Text = FormDGT_LblVAPourv_v5_Txt
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                Else
                    LblVAPourv(No).Text = FormDGT_LblVAPourv_v3_Txt
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModAAnomalie
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModAAnomalie
                End If
            Else
                If ClsAll.NoVADForAll(IdsForAll) Then
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
                    LblVAPourv(No).Text = FormDGT_LblVAPourv_v5_Txt
                Else
                    LblVAPourv(No).BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModASuffis
                    LblVAPourv(No).ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModASuffis
                    LblVAPourv(No).Text = FormDGT_LblVAPourv_v4_Txt
                End If
            End If
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Applies a user edit to column No of row Lin. The spinner value is stored as the record's
    ''' MaxAptParPln, requirements are recomputed, and the record is saved. Every dependent label is
    ''' then refreshed, and the other forms are told.
    ''' </summary>
    Private Sub Change_UpDoMAD(ByVal No As Integer, ByVal Lin As Integer)
        ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).VacApt(No).MaxAptParPln = UpDoMAD(No, Lin).Value
        ' Runs before the label refreshes because RestAPourv and the counters read the recomputed
        ' requirements.
        ClsAll.INIT_AllReqPourCyc()
        ClsDgt.Enreg_EltDgt(ClsAll.IdDgt_Lin(Lin))
        Rafraichir_CptMaxADispo(No, Lin)
        Rafraichir_LblAPourv(No)
        Rafraichir_VAttrib(No, Lin)
        Colorer_UpDoMAD(Lin, No)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LblParfEcar_X(Lin)
        Rafraichir_ParfaitEcart()
        If FormANT IsNot Nothing Then
            FormANT.Colorer_Bttn_Che()
        End If
        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_GroupeMAD()
        End If
    End Sub

    ''' <summary>
    ''' Ignored while SaisieActive is False. Otherwise it turns the sender into a flat index and
    ''' scans the grid to recover (No, Lin).
    ''' </summary>
    Private Sub UpDoMAD_Change(ByVal sender As Object, ByVal e As System.EventArgs)
        If SaisieActive Then
            Dim IndText As Integer = Index_UpDoMAD(sender)
            If IndText > -1 Then
                For Lin = 0 To LiDAllMax - 1
                    For No = 0 To ClsVac.RangDerAct
                        ' Flat index = Lin × (column count) + No. For example, with RangDerAct 2
                        ' (3 columns), UpDoV_1_2 gives 2 × 3 + 1 = 7.
                        If IndText = Lin * (ClsVac.RangDerAct + 1) + No Then
                            If ClsDgt.Dgt_ExisteDansLst(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))) Then
                                ' While a task runs in the active mode, the spinner is disabled
                                ' instead of being applied. Its shown value is then not stored.
                                If (ClsAll.TachEnCours And ModAll) Or (ClsYll.TachEnCours And Not ModAll) Then
                                    UpDoMAD(No, Lin).Enabled = False
                                Else
                                    Change_UpDoMAD(No, Lin)
                                End If
                                ' Exit For only leaves the column loop; the row loop continues to
                                ' its end.
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    Private Function Index_UpDoMAD(ByRef Sender As Object) As Integer
        'Retourne le n° (No) du Importeur de Du Max par formation.
        'Retourne -1 s'il est introuvable.
        For Lin As Integer = 0 To LiDAllMax - 1
            For No As Integer = 0 To ClsVac.RangDerAct
                If UpDoMAD_Name(No, Lin) = Sender.name Then
                    Return (Lin * (ClsVac.RangDerAct + 1) + No)
                End If
            Next
        Next
        Return (-1)
    End Function

    ''' <summary>
    ''' Enables or disables the editable controls only on a real state change. The name and
    ''' extension buttons are never touched. A first-name button stays disabled on a locked row even
    ''' when unlocking.
    ''' </summary>
    Public Sub Verrouillage(ByVal Verrou As Boolean)
        If (Not Verrouilled And Verrou) Or (Verrouilled And Not Verrou) Then
            BttnCalerVAD.Enabled = Not Verrou
            Bttn_ImporDuModèle.Enabled = Not Verrou
            For Lin As Integer = 0 To LiDAllMax - 1
                Bttn_BloqLin(Lin).Enabled = Not Verrou
                Bttn_Pre(Lin).Enabled = Not Verrou And ClsAll.DgtLib(Lin)
                For No As Integer = 0 To ClsVac.RangDerAct
                    UpDoMAD(No, Lin).Enabled = Not Verrou
                Next
            Next
        End If
        Verrouilled = Verrou
    End Sub

    Public Sub Rafraichir_NomsPrenoms()
        For iLin As Integer = 0 To LiDAllMax - 1
            Bttn_Nom(iLin).Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).NomDgt
            Bttn_Pre(iLin).Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).PrenomDgt
        Next
    End Sub

    ''' <summary>
    ''' Shows how many items row Lin has been attributed in column No. It reads the retained
    ''' partial-cycle count when CyclePartiel is set, and the full-cycle count otherwise. Zero shows
    ''' a blank, transparent label.
    ''' </summary>
    Public Sub Rafraichir_VAttrib(ByVal No As Integer, ByVal Lin As Integer)
        Dim Attrib As Integer
        With LblVacRep(No, Lin)
            If ClsAll.CyclePartiel Then
                Attrib = ClsAll.VAttrib_SurCycRet(Lin, ClsVac.IdAptDansLstVac(No))
            Else
                Attrib = ClsAll.VAttrib_SurCyc(Lin, ClsVac.IdAptDansLstVac(No))
            End If
            If Attrib = 0 Then
                LblVacRep(No, Lin).Text = ""
                LblVacRep(No, Lin).BackColor = Color.Transparent
                LblVacRep(No, Lin).ForeColor = Me.ForeColor
            Else
                LblVacRep(No, Lin).Text = Attrib.ToString
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))
                    ' When the column is acquired for the row, the count is compared with the
                    ' row's maximum and gets a suffix. For example, 3 against a maximum of 5 shows
                    ' "3 <", and 5 against 5 shows "5 =" in black on white.
                    If .VacApt(No).AcqPourPln Then
                        If Attrib = .VacApt(No).MaxAptParPln Then
                            LblVacRep(No, Lin).BackColor = Color.White
                            LblVacRep(No, Lin).ForeColor = Color.Black
                            LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " ="
                        Else
                            ' Unequal counts borrow BttnCalerVAD's colours, so they follow the
                            ' partial-cycle theme.
                            LblVacRep(No, Lin).ForeColor = BttnCalerVAD.ForeColor
                            LblVacRep(No, Lin).BackColor = BttnCalerVAD.BackColor
                            If Attrib < .VacApt(No).MaxAptParPln Then
                                LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " <"
                            Else
                                LblVacRep(No, Lin).Text = LblVacRep(No, Lin).Text & " >"
                            End If
                        End If
                    Else
                        ' A count on a column that is not acquired is shown in red on white,
                        ' without a suffix.
                        LblVacRep(No, Lin).BackColor = Color.White
                        LblVacRep(No, Lin).ForeColor = Color.Red
                    End If
                End With
            End If
        End With
    End Sub

    Public Sub Rafraichir_LinAttrib(ByVal Lin As Integer)
        For No As Integer = 0 To ClsVac.RangDerAct
            Rafraichir_VAttrib(No, Lin)
        Next
    End Sub

    Public Sub Rafraichir_GroupAttrib()
        For Lin As Integer = 0 To LiDAllMax - 1
            Rafraichir_LinAttrib(Lin)
        Next
    End Sub

    Private Sub Rafraichir_BttnCalerVAD()
        If ClsAll.CyclePartiel Then
            BttnCalerVAD.Text = FormDGT_CalerVAD_CyclePartiel_Txt
        Else
            BttnCalerVAD.Text = FormDGT_CalerVAD_Mois_Txt
        End If
    End Sub

    ''' <summary>
    ''' Applies language texts and sets the title. When FormDYS is open, both forms' titles get
    ''' their mode suffix. It writes LblProjections, so it must run after Creer_TitrEtVAcRep.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_DAS.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_DAS.Items(1).Text = COMForm_Palette2_Txt
        If FormDYS Is Nothing Then
            If ModAll Then
                Me.Text = " " & FormDAS_MainTit_Txt & "."
            Else
                Me.Text = " " & FormDAS_MainTit_Txt & ".   [ " & Form_AIN_MenuPlanning_txt & " ]"
            End If
        Else
            Me.Text = " " & FormDAS_MainTit_Txt & ".   [ " & Form_AIN_MenuPlanning_txt & " ]"
            FormDYS.Text = " " & FormDAS_MainTit_Txt & ".   [ " & Form_AIN_MenuModèle_txt & " ]"
        End If
        Rafraichir_BttnCalerVAD()
        LblProjections.Text = ComFORM_Prévisions_Txt
    End Sub

    ''' <summary>
    ''' Renfort rows get the renfort colours; other rows get the normal name-button colours.
    ''' </summary>
    Public Sub Colorer_Bttn_Nom(ByVal iLin As Integer)
        With Bttn_Nom(iLin)
            If ClsDgt.lstDgt(ClsAll.IdDgt_Lin(iLin)).ARenfort Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
        End With
    End Sub

    Public Sub ColorAll_BttnNom()
        For iLin As Integer = 0 To LiDAllMax - 1
            Colorer_Bttn_Nom(iLin)
        Next
    End Sub

    ''' <summary>
    ''' Uses a stretched background image from BGList when WhitBG is set and ExceptDistrib is not,
    ''' and theme colours otherwise. It then redraws the count labels, because the zero-count labels
    ''' take this form's ForeColor.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            BackgroundImage = BGList(My.Settings.NoBGa)
            BackgroundImageLayout = ImageLayout.Stretch
        Else
            BackgroundImage = Nothing
            BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModA
            ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA
        End If
        Rafraichir_GroupAttrib()
    End Sub

    ''' <summary>
    ''' Reapplies every themed colour. The footer total is only coloured when rows exist, because it
    ''' is only created then.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_BttnCalerVAD()
        ColorAll_BttnNom()
        ColorAll_BttnPre()
        ColorAll_LblVADVisOtt()
        ColorAll_LblMADCycle()
        Rafraichir_BttnImporDuModèle()
        Colorer_LblProjections()
        ColorAll_LblParfEcart_X()
        If LiDAllMax > 0 Then
            Colorer_LblParfEcart()
        End If
    End Sub

    ''' <summary>
    ''' Must run before Creer_TitrEtVAcRep, which reads PECVacRep for visibility and slot counting.
    ''' </summary>
    Public Sub INIT_PECVacRep()
        For No As Integer = 0 To ClsVac.RangDerAct
            PECVacRep(No) = ClsAll.PEC_VacApt(No)
        Next
    End Sub

    ''' <summary>
    ''' Returns True as soon as one column's visibility differs from the snapshot used to build the
    ''' grid.
    ''' </summary>
    Public Function PECVacRep_Changed() As Boolean
        For No As Integer = 0 To ClsVac.RangDerAct
            If PECVacRep(No) <> ClsAll.PEC_VacApt(No) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sizes the form. Extended mode is wide enough for all visible columns plus the three summary
    ''' labels; collapsed mode ends just after the name buttons. The height reaches down to the
    ''' footer line, or just below BttnCalerVAD when there are no rows.
    ''' </summary>
    Public Sub Dimensionner()
        Dim ForSizeH, ForSizeW As Integer
        If DASExtens And ClsVac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            ' At coefficient 1, with 2 visible columns: LocX_LblTitVac + 2 × 153 + 3 × 60 + 6 + 31
            ' = LocX_LblTitVac + 523.
            ForSizeW = LocX_LblTitVac + Ecart_LblTitVac * PosX_DerNo + 3 * Lar_Lbl_MADCycle + Ecart_LblProjections + 31
        Else
            BttnExtens.ImageIndex = 1
            If CoeffDistAff > 1.0! Then
                ForSizeW = LocX_LblTitVac + 15
            Else
                ForSizeW = LocX_LblTitVac + EcarDeNom + 4
            End If
        End If
        If LiDAllMax > 0 Then
            If My_Settings_OptaVAD Then
                If ClsAll.FlexInOne Then
                    ForSizeH = LocY_LblVaPourv + 35
                Else
                    ' The extra Hau_UpDoV + 45 only applies when OptaVAD is on and FlexInOne is
                    ' off.
                    ForSizeH = LocY_LblVaPourv + Hau_UpDoV + 45
                End If
            Else
                ForSizeH = LocY_LblVaPourv + 35
            End If
        Else
            ForSizeH = BttnCalerVAD.Location.Y + BttnCalerVAD.Height + 60
        End If
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        ' MaximumSize is set before Size, so a larger new size is not clamped by the previous
        ' maximum.
        Me.MaximumSize = New Size(ForSizeW, ForSizeH)
        Me.Size = New Size(ForSizeW, ForSizeH)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
    End Sub

    ''' <summary>
    ''' Builds the whole grid in the required order: visibility snapshot, titles and anchors, rows,
    ''' button placement, language, tooltips, theme, size and position. SaisieActive stays False
    ''' throughout.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        INIT_PECVacRep()
        Creer_TitrEtVAcRep()
        ColorAll_TitVacRep()
        Dim LocXUpDoApre As Integer
        For Lin As Integer = 0 To LiDAllMax - 1
            Creer_LinRepart(Lin)
        Next
        ' Places BttnExtens just left of the first column, EcarDeNom away.
        BttnExtens.Location = New Point(LocX_LblTitVac - EcarDeNom - BttnExtens.Size.Width, BttnCalerVAD.Location.Y)
        ' Centres the 46 px import button in the space between BttnCalerVAD and BttnExtens, with a
        ' minimum offset of 1. For example, a 100 px space gives (100 - 46) / 2 = 27.
        LocXUpDoApre = (BttnExtens.Location.X - BttnCalerVAD.Location.X - BttnCalerVAD.Size.Width - 46) / 2
        If LocXUpDoApre < 1 Then LocXUpDoApre = 1
        Bttn_ImporDuModèle.Location = New Point(BttnCalerVAD.Location.X + BttnCalerVAD.Size.Width + LocXUpDoApre, BttnCalerVAD.Location.Y)
        IniLang()
        If LiDAllMax > 0 Then
            Creer_Lbl_ParfEcart()
            If My.Settings.InfoBulles Then
                BullAide_init()
            End If
        End If
        Rafraichir_Thème()

        Dimensionner()

        ' Gestion des positions respectives du form AIN/DAS/DYS.
        If FormDYS IsNot Nothing Then
            If ModAll Then
                Me.Location = New Point(MemDASLocX, MemDASLocY)
                FormDYS.Location = New Point(MemDASLocX, MemDASLocY + Me.Size.Height)
                FormDYS.Show()
            Else
                Me.Location = New Point(FormDYS.Location.X, FormDYS.Location.Y + FormDYS.Size.Height)
            End If
        Else
            Me.Location = New Point(MemDASLocX, MemDASLocY)
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Loads each acquired column's maximum into its spinner; other columns keep their value.
    ''' Callers clear SaisieActive so these writes are not taken as edits.
    ''' </summary>
    Private Sub Rafraichir_UpDoMAD(ByVal Lin As Integer)
        For No As Integer = 0 To ClsVac.RangDerAct
            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))
                If .VacApt(No).AcqPourPln Then
                    UpDoMAD(No, Lin).Value = .VacApt(No).MaxAptParPln
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Counter text = MnsEnString(maximum × the column's reference HTGlobal). For example, a
    ''' maximum of 3 with HTGlobal 120 formats 360.
    ''' </summary>
    Private Sub Rafraichir_CptMaxADispo(ByVal No As Integer, ByVal Lin As Integer)
        With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))
            If .VacApt(No).AcqPourPln Then
                CptMaxADispo(No, Lin).Text = MnsEnString(.VacApt(No).MaxAptParPln * ClsVac.RefVac(.VacApt(No).NomApt).HTGlobal)
            End If
        End With
    End Sub

    Private Sub Rafraichir_LinCptMaxADispo(ByVal Lin As Integer)
        For No As Integer = 0 To ClsVac.RangDerAct
            Rafraichir_CptMaxADispo(No, Lin)
        Next
    End Sub

    ''' <summary>
    ''' Only the first free row is checked. When ClsAll.PilAPourv holds, the total is written and
    ''' its visibility follows ClsAll.FullVAD. With no free row, or PilAPourv false, the label is
    ''' hidden and its text left unchanged.
    ''' </summary>
    Public Sub Rafraichir_ParfaitEcart()
        Dim MemAffParf As Boolean = False
        For Lin As Integer = 0 To LiDAllMax - 1
            If ClsAll.DgtLib(Lin) Then
                If ClsAll.PilAPourv Then
                    Lbl_ParfEcart.Text = MnsEnString(ClsAll.ParfaitEcart)
                    MemAffParf = ClsAll.FullVAD
                End If
                Exit For
            End If
        Next
        If LiDAllMax > 0 Then
            Lbl_ParfEcart.Visible = MemAffParf
        End If
    End Sub

    Public Sub Rafraichir_LblParfEcar_X(ByVal Lin As Integer)
        ' In FlexInOne mode no per-row gap is computed; "~" is shown instead.
        If ClsAll.FlexInOne Then
            Lbl_ParfEcar_X(Lin).Text = "~"
        Else
            Lbl_ParfEcar_X(Lin).Text = MnsEnString(ClsAll.ParfEcar_X(Lin))
        End If
    End Sub

    Public Sub Rafraichir_AllLblParfEcar_X()
        If ClsAll.FlexInOne Then
            For Lin As Integer = 0 To LiDAllMax - 1
                Lbl_ParfEcar_X(Lin).Text = "~"
            Next
        Else
            For Lin As Integer = 0 To LiDAllMax - 1
                Lbl_ParfEcar_X(Lin).Text = MnsEnString(ClsAll.ParfEcar_X(Lin))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The cycle label shows the partial-cycle or full-cycle count depending on CyclePartiel. The
    ''' zone label is always the same count.
    ''' </summary>
    Private Sub Rafraichir_LblVADVisOtt(ByVal Lin As Integer)
        If ClsAll.CyclePartiel Then
            Lbl_MADCycle(Lin).Text = MnsEnString(ClsAll.Compt_MADCyclePartiel(Lin))
        Else
            Lbl_MADCycle(Lin).Text = MnsEnString(ClsAll.Compt_MADCycle(Lin))
        End If
        Lbl_VADDisZon(Lin).Text = MnsEnString(ClsAll.Compt_VADDisZon(Lin))
    End Sub

    Private Sub Rafraichir_AllLblVADVisOtt()
        For LinRep = 0 To LiDAllMax - 1
            Rafraichir_LblVADVisOtt(LinRep)
        Next
    End Sub

    Public Sub Colorer_BttnPre(ByVal Lin As Integer)
        With Bttn_Pre(Lin)
            ' Enabled only on a free row while the form is unlocked; the colour shows
            ' ClsAll.VADonc.
            .Enabled = ClsAll.DgtLib(Lin) And Not Verrouilled
            If ClsAll.VADonc(Lin) Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTBttnPre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTBttnPre
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModALblVac
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModALblVac
            End If
        End With
    End Sub

    Public Sub ColorAll_BttnPre()
        For iLin = 0 To LiDAllMax - 1
            Colorer_BttnPre(iLin)
        Next
    End Sub

    ''' <summary>
    ''' A spinner and its counter are visible only when the row is free, VADonc is on and the column
    ''' is acquired. The row's three summary labels are visible when at least one column is.
    ''' </summary>
    Public Sub Montrer_UpDoV(ByVal Lin As Integer)
        Dim MemAffLigneOk, MemAffGroup, VADonc As Boolean
        Dim StcLin As Stc_Dgt
        MemAffGroup = False
        StcLin = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))
        VADonc = ClsAll.DgtLib(Lin) And ClsAll.VADonc(Lin)
        For No As Integer = 0 To ClsVac.RangDerAct
            ' MemAffLigneOk starts False on each call, so when VADonc is off every column of the
            ' row stays hidden.
            If VADonc Then MemAffLigneOk = StcLin.VacApt(No).AcqPourPln
            UpDoMAD(No, Lin).Visible = MemAffLigneOk
            CptMaxADispo(No, Lin).Visible = MemAffLigneOk
            If Not MemAffGroup Then MemAffGroup = MemAffLigneOk
        Next
        Lbl_VADDisZon(Lin).Visible = MemAffGroup
        Lbl_MADCycle(Lin).Visible = MemAffGroup
        Lbl_ParfEcar_X(Lin).Visible = MemAffGroup
    End Sub

    Public Sub Montrer_AllUpDoV()
        For Lin As Integer = 0 To LiDAllMax - 1
            Montrer_UpDoV(Lin)
        Next
    End Sub

    ''' <summary>
    ''' A column's footer is visible when at least one free row with VADonc on has that column
    ''' acquired.
    ''' </summary>
    Public Sub Montrer_AllLblVAPourv()
        Dim MemAffLblVAPourv, MemAffGroup As Boolean
        For No As Integer = 0 To ClsVac.RangDerAct
            MemAffLblVAPourv = False
            MemAffGroup = False
            For Lin As Integer = 0 To LiDAllMax - 1
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))
                    If ClsAll.DgtLib(Lin) And ClsAll.VADonc(Lin) Then MemAffLblVAPourv = .VacApt(No).AcqPourPln
                    If Not MemAffGroup Then MemAffGroup = MemAffLblVAPourv
                End With
            Next
            LblVAPourv(No).Visible = MemAffGroup
        Next
    End Sub

    ''' <summary>
    ''' Requirements are recomputed first because each footer reads ClsAll.RestAPourv. The loop
    ''' variable walks columns, not rows.
    ''' </summary>
    Public Sub Rafraichir_AllLblAPourv()
        ClsAll.INIT_AllReqPourCyc()
        For LinRep As Integer = 0 To ClsVac.RangDerAct
            Rafraichir_LblAPourv(LinRep)
        Next
    End Sub

    ''' <summary>
    ''' Reloads one row's spinners, counters, colours and summary labels with edits suppressed;
    ''' SaisieActive is True again on return.
    ''' </summary>
    Public Sub Rafraichir_LinMAD(ByVal Lin As Integer)
        SaisieActive = False
        Rafraichir_UpDoMAD(Lin)
        Rafraichir_LinCptMaxADispo(Lin)
        ColorLin_UpDoMAD(Lin)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LblParfEcar_X(Lin)
        SaisieActive = True
    End Sub

    Public Sub Rafraichir_GroupeMAD()
        For Lin As Integer = 0 To LiDAllMax - 1
            Rafraichir_LinMAD(Lin)
        Next
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Refreshes values first, then visibility, so newly shown controls already hold current
    ''' values.
    ''' </summary>
    Public Sub Montrer_GroupeMAD()
        Rafraichir_GroupeMAD()
        Montrer_AllUpDoV()
        Montrer_AllLblVAPourv()
    End Sub

    Public Sub Rafraichir_GroupeVADVisOtt()
        ColorAll_UpDoMAD()
        Rafraichir_AllLblVADVisOtt()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    Public Sub Vaptitudes()
        Rafraichir_GroupAttrib()
        Rafraichir_BttnCalerVAD()
        Rafraichir_GroupeMAD()
    End Sub

    ''' <summary>
    ''' Run after a row's lock changes: that row's spinners and every column footer may appear or
    ''' vanish, and the footer counts depend on which rows are free.
    ''' </summary>
    Public Sub Actua_BloqLin(ByVal Lin As Integer)
        Montrer_UpDoV(Lin)
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Full repaint of values, colours and visibility with edits suppressed. It locks the form if a
    ''' task is running, but never unlocks it.
    ''' </summary>
    Public Sub Rafraichir()
        SaisieActive = False
        If ClsAll.TachEnCours And Not Verrouilled Then
            Verrouillage(True)
        End If
        ColorAll_BttnPre()
        For Lin As Integer = 0 To LiDAllMax - 1
            Dessin_BttnBloqLin(Lin)
        Next
        Rafraichir_GroupAttrib()
        Rafraichir_BttnCalerVAD()
        For Lin As Integer = 0 To LiDAllMax - 1
            Rafraichir_UpDoMAD(Lin)
            Rafraichir_LinCptMaxADispo(Lin)
            ColorLin_UpDoMAD(Lin)
            Rafraichir_LblVADVisOtt(Lin)
            Rafraichir_LblParfEcar_X(Lin)
        Next
        Montrer_AllUpDoV()
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
        SaisieActive = True
    End Sub

    Private Sub Form_DAS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the global reference so other forms' IsNot Nothing checks skip this closed form.
        FormDAS = Nothing
        If BullAide IsNot Nothing Then
            BullAide.Dispose()
            BullAide = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sets each row's maximum to the count actually retained over the cycle for acquired columns,
    ''' and to 0 for the others, then saves all records. It also switches the import toggle off and
    ''' refreshes this form and FormDgt.
    ''' </summary>
    Private Sub BttnCalerVAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnCalerVAD.Click

        SaisieActive = False
        Dim iVac As Integer

        For Lin As Integer = 0 To LiDAllMax - 1
            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))
                For No As Integer = 0 To ClsVac.RangDerAct
                    iVac = ClsVac.IdAptDansLstVac(No)
                    If .VacApt(No).AcqPourPln Then
                        .VacApt(No).MaxAptParPln = ClsAll.VAttrib_SurCycRet(Lin, iVac)
                        UpDoMAD(No, Lin).Value = .VacApt(No).MaxAptParPln
                    Else
                        .VacApt(No).MaxAptParPln = 0
                        UpDoMAD(No, Lin).Value = 0
                    End If
                Next
            End With
        Next
        ' Imported maxima are replaced, so the import toggle is reset and its icon redrawn.
        MaxDesCorr = False
        Rafraichir_BttnImporDuModèle()
        ClsDgt.Enreg_FiDgt()
        Vaptitudes()
        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_GroupeMAD()
            FormDgt.Rafraichir_BttnImporDuModèle()
        Else
            If FormANT IsNot Nothing Then
                FormANT.Colorer_Bttn_Che()
            End If
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' The icon reflects MaxDesCorr; FormDgt keeps its own copy in step.
    ''' </summary>
    Public Sub Rafraichir_BttnImporDuModèle()
        If MaxDesCorr Then
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimOuv
        Else
            Bttn_ImporDuModèle.BackgroundImage = My.Resources.Ico_GrimFer
        End If
    End Sub

    ''' <summary>
    ''' Toggles MaxDesCorr. When it is switched on, each row's current maxima are saved in MemDesMax
    ''' and replaced from the matching record found through ClsYll. When it is switched off, the
    ''' saved maxima are restored. An on/off round trip returns the earlier values, provided the
    ''' rows are unchanged.
    ''' </summary>
    Private Sub Bttn_ImporDuModèle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bttn_ImporDuModèle.Click
        SaisieActive = False
        Dim iLi As Integer
        MaxDesCorr = Not MaxDesCorr
        Rafraichir_BttnImporDuModèle()
        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_BttnImporDuModèle()
        End If
        If MaxDesCorr Then
            ' When LiDYllMax is 0, ClsYll.MisEnYll runs first, and ReMiser is set so the lookup
            ' below has data.
            If LiDYllMax = 0 Then
                ClsYll.MisEnYll()
                ClsYll.ReMiser = True
            End If
            For Lin As Integer = 0 To LiDAllMax - 1
                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))
                    ' Matches on NomCoD and PrenomCoD. -1 means no match.
                    iLi = ClsYll.Id_DgtPlanifié(.NomCoD, .PrenomCoD)
                    If iLi > -1 Then
                        For No As Integer = 0 To ClsVac.RangDerAct
                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).VacApt(No)
                                MemDesMax(Lin, No) = .MaxAptParPln
                                If .AcqPourPln Then
                                    ' Acquired columns take MaxAptParCyc from the matched record
                                    ' at index iLi in ClsDgt.lstDgt; others get 0.
                                    .MaxAptParPln = ClsDgt.lstDgt(iLi).VacApt(No).MaxAptParCyc
                                Else
                                    .MaxAptParPln = 0
                                End If
                                UpDoMAD(No, Lin).Value = .MaxAptParPln
                            End With
                        Next
                    Else
                        ' Without a match, only acquired columns are zeroed and their spinners
                        ' updated. The saved values still cover every column.
                        For No As Integer = 0 To ClsVac.RangDerAct
                            With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).VacApt(No)
                                MemDesMax(Lin, No) = .MaxAptParPln
                                If .AcqPourPln Then
                                    .MaxAptParPln = 0
                                    UpDoMAD(No, Lin).Value = .MaxAptParPln
                                End If
                            End With
                        Next
                    End If
                End With
            Next
        Else
            For Lin As Integer = 0 To LiDAllMax - 1
                For No As Integer = 0 To ClsVac.RangDerAct
                    With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin)).VacApt(No)
                        .MaxAptParPln = MemDesMax(Lin, No)
                        UpDoMAD(No, Lin).Value = .MaxAptParPln
                    End With
                Next
            Next
        End If
        ClsDgt.Enreg_FiDgt()
        Rafraichir_GroupeMAD()
        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_GroupeMAD()
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Refreshes one row and then the column footers and total after an entry's check state
    ''' changed; RafraichirAll_ForCheckV does the same for every row.
    ''' </summary>
    Public Sub RafraichirLin_ForCheckV(ByVal Lin As Integer)
        Montrer_UpDoV(Lin)
        Rafraichir_LinAttrib(Lin)
        Rafraichir_LinCptMaxADispo(Lin)
        Rafraichir_LblVADVisOtt(Lin)
        Rafraichir_LblParfEcar_X(Lin)
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    Public Sub RafraichirAll_ForCheckV()
        For Lin As Integer = 0 To LiDAllMax - 1
            Montrer_UpDoV(Lin)
            Rafraichir_LinAttrib(Lin)
            Rafraichir_LinCptMaxADispo(Lin)
            Rafraichir_LblVADVisOtt(Lin)
            Rafraichir_LblParfEcar_X(Lin)
        Next
        Montrer_AllLblVAPourv()
        Rafraichir_AllLblAPourv()
        Rafraichir_ParfaitEcart()
    End Sub

    ''' <summary>
    ''' Flips extended mode and remembers the current position; Form_AIN.Ouvrir_DAS then redraws the
    ''' form, and Construire puts it back at that position.
    ''' </summary>
    Private Sub BttnExtens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnExtens.Click
        DASExtens = Not DASExtens
        MemDASLocX = Me.Location.X
        MemDASLocY = Me.Location.Y
        Form_AIN.Ouvrir_DAS()
    End Sub

    ''' <summary>
    ''' Stores the edited theme in the current slot and saves it. Only when the form background was
    ''' the target are this form and the open sibling forms recoloured. The selection is then
    ''' cleared.
    ''' </summary>
    Private Sub MAJ_Thème()
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)
        Select Case ControlNameSelected
            Case "Form_DAS"
                Colorer_Me()
                If FormDgt IsNot Nothing Then
                    FormDgt.Colorer_Me()
                End If
                If FormQAS IsNot Nothing Then
                    FormQAS.Colorer_Me()
                End If
                If FormRAS IsNot Nothing Then
                    FormRAS.Colorer_Me()
                End If
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' After a confirmed palette pick, CoulForB decides whether the chosen colour goes to the
    ''' background or the foreground. Only a selection of "Form_DAS" is handled, and MAJ_Thème runs
    ''' only when something was selected.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_DAS"
                    MonThème.BCoulFormDgtModA.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_DAS"
                    MonThème.FCoulFormDgtModA.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as PAL1_TSMI_Click, using the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_DAS"
                    MonThème.BCoulFormDgtModA.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_DAS"
                    MonThème.FCoulFormDgtModA.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then
            MAJ_Thème()
        End If
    End Sub

    Private Sub Form_DAS_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Child controls receive their own mouse events, so only a click on the bare form marks it
        ' as the palette target.
        ControlNameSelected = "Form_DAS"
    End Sub

    Private Sub Form_DAS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

End Class
