Imports System.Drawing.Drawing2D

Partial Public Class Morf_ALL

    Private Rectangle_Bttn As Rectangle
    ''' <summary>
    ''' Tooltip for the header buttons. BullAide_init recreates it, and it stays Nothing while the
    ''' InfoBulles setting is off.
    ''' </summary>
    Private BullAide As ToolTip = Nothing

    ''' <summary>
    ''' One group label per block of BBase.MaxTabBlq columns. A column maps to label
    ''' Ceiling((col+1)/MaxTabBlq)-1; for example, with a block size of 24, column 30 gives
    ''' Ceiling(31/24)-1 = 1.
    ''' </summary>
    Private LblOTT(CInt(((OBase.ColMaxAll + 1) / BBase.MaxTabBlq))) As Label
    ''' <summary>
    ''' Names given to the group labels, kept so Index_LblOTT can turn a sender back into a label
    ''' index.
    ''' </summary>
    Private LblOTT_Name(CInt(((OBase.ColMaxAll + 1) / BBase.MaxTabBlq))) As String
    ''' <summary>
    ''' Cell buttons indexed (column, line). Only columns DebColAll..FinColAll are ever created, so
    ''' entries outside that range stay Nothing, and loops over 0..ColMaxAll must test for Nothing.
    ''' </summary>
    Private BttnLLC(OBase.ColMaxAll, (OBase.LiDAllMax - 1)) As Button
    Private LblJrs(OBase.ColMaxAll) As Label
    ''' <summary>
    ''' Name of each day label, so that Index_LblJrs can recover the column from a sender's Name.
    ''' </summary>
    Private LblJrs_Name(OBase.ColMaxAll) As String

    Public BttnPrs(OBase.ColMaxAll) As Button
    ''' <summary>
    ''' Caption under each cell. Afficher_Compteurs and Afficher_ComptTry write its counter text,
    ''' and Colorer_LblLLc sets its colours.
    ''' </summary>
    Public LblLLC(OBase.ColMaxAll, (OBase.LiDAllMax - 1)) As Label
    ''' <summary>
    ''' Per-column total shown below the last line. Its font changes with the length of the text.
    ''' </summary>
    Public LblTot(OBase.ColMaxAll) As Label
    Private LblTot_Name(OBase.ColMaxAll) As String

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, non-client area included; every
    ''' successful call must be matched by ReleaseDC.
    ''' </summary>
    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

    ''' <summary>
    ''' Per-column sum of the absolute counter values of all lines, rebuilt from zero on each
    ''' Afficher_Compteurs or Afficher_ComptTry pass.
    ''' </summary>
    Private CptTot(OBase.ColMaxAll) As Integer
    ''' <summary>
    ''' Source cell of a drag. BttnLLc_MouseDown sets it, and BttnLLC_DragDrop reads it to decide
    ''' between a swap on the same column and a write to another column.
    ''' </summary>
    Private ColBttnDep As Integer
    Private LinBttnDep As Integer
    Private ColBttnArr As Integer
    Private LinBttnArr As Integer
    ''' <summary>
    ''' Modifier state recorded by Touche_KeyDowned. The header and cell click handlers clear it
    ''' once they have used it, so a modifier changes only one click.
    ''' </summary>
    Private Shift_Ok As Boolean
    Private Ctrl_Ok As Boolean
    Private Alt_Ok As Boolean
    ''' <summary>
    ''' Per-line flags set to True for every line in the constructor; nothing else in this form
    ''' writes them.
    ''' </summary>
    Public Ajust_Vis(OBase.LiDAllMax - 1) As Boolean
    Public MaxVaConsec(OBase.LiDAllMax - 1) As Boolean
    ''' <summary>
    ''' When VoJ and VoN are both False, captions have their text hidden (foreground equal to
    ''' background) and the totals are blanked.
    ''' </summary>
    Public VoN As Boolean
    Public VoJ As Boolean
    ''' <summary>
    ''' Counter mode read by Afficher_Compteurs, Afficher_ComptTry, Colorer_LblLLc and
    ''' ColorAll_LblTot: 1 gives the difference with the previous column, 2 the difference since the
    ''' end of the previous group, 3 a difference over OBase.CrenParCyc, and 4 the consecutive count
    ''' from KlsAll. The default is 2.
    ''' </summary>
    Public TypeCompt As Integer
    ''' <summary>
    ''' Last current cell remembered by Voir_MorfLLa; Focuser_CellEnCours restores it as
    ''' OBase.ColCellEC/LinCellEC.
    ''' </summary>
    Private ColPrefoc As Integer
    Private LinPrefoc As Integer
    ''' <summary>
    ''' Which kind of control got the last mouse-down ("Form_ALL", "LblJrs", "BttnLLc", "LblLLc" or
    ''' "LblOTT"). The palette handlers choose the theme entry from it, and MAJ_Thème and
    ''' Rafraichir_Thème reset it to empty so that a later palette choice changes nothing until the
    ''' user clicks again.
    ''' </summary>
    Private ControlNameSelected As String
    Private BlcEnCours As BBase.Stk_Blc
    ''' <summary>
    ''' Cached screen position of the reference cell for BttnRefAsMoved. The starting value -1 makes
    ''' the first check report a move.
    ''' </summary>
    Private LocXBttnRef As Integer
    Private LocYBttnRef As Integer
    ''' <summary>
    ''' False while controls are being built or redrawn. The click and drop handlers and
    ''' Rafraichir_AllBttnLLc do nothing while it is False, and Rafraichir_AllBttnLLc and
    ''' BttnLLC_DragDrop also clear it for their own duration so that nested events are ignored.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' One-shot switch: when set, the next DragEnter refuses the drop and clears it.
    ''' </summary>
    Private DragDropPourRien As Boolean
    ''' <summary>
    ''' Column of the last clicked day label or total label. BackColor_LblJrs uses it to pick which
    ''' theme entry a new colour replaces.
    ''' </summary>
    Private ColJrsFoc As Integer
    ''' <summary>
    ''' Horizontal offset in pixels accumulated while walking the columns; it grows by Inter_J at
    ''' each group boundary, which leaves a visible gap between groups.
    ''' </summary>
    Private Décal_J As Integer
    Private Inter_J As Integer
    ''' <summary>
    ''' Passed as MessOk to the line controls in Voir_MorfLLa and set back to True right after. A
    ''' successful drop sets it to False so that one follow-up control runs without messages.
    ''' </summary>
    Private ControlByFormLla As Boolean = True
    ''' <summary>
    ''' Widths scaled by OBase.CoeffTeamAff in the constructor; their sum also sets
    ''' OBase.LarFormANT.
    ''' </summary>
    Private BttnNom_Lar As Integer
    Private BttnPre_Lar As Integer
    Private BttnSubRes_Lar As Integer
    Private MargeFen As Integer
    ''' <summary>
    ''' Cell under the mouse (New_) and the one before it (Old_), used by the axis highlighting in
    ''' BttnLLc_MouseMove and BttnLLc_MouseLeave.
    ''' </summary>
    Private New_ColPoint As Integer
    Private New_LinPoint As Integer
    Private Old_ColPoint As Integer
    Private Old_LinPoint As Integer

    ''' <summary>
    ''' Paints a raised 3D frame over the whole window rectangle through the window DC, so the frame
    ''' covers the non-client area as well. Any exception is swallowed so that a paint pass never
    ''' throws.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' Releases the DC obtained above. This runs after the Using block has disposed the
                ' Graphics, so the context is no longer in use.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Redraws the outer frame on every paint of the form, because normal painting covers only the
    ''' client area.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Redraw3DBorder()
    End Sub
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        New_ColPoint = 0
        New_LinPoint = 0
        Old_ColPoint = 0
        Old_LinPoint = 0

        ' The widths must be computed before OBase.LarFormANT, which adds them to the 2+2 pixel
        ' spacing and the window margin.
        BttnNom_Lar = OBase.BttnNom_LarDef * OBase.CoeffTeamAff
        BttnPre_Lar = OBase.BttnPre_LarDef * OBase.CoeffTeamAff
        BttnSubRes_Lar = 25.0F * OBase.CoeffTeamAff
        MargeFen = 16.0F * OBase.CoeffTeamAff
        OBase.LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen

        Inter_J = 4
        ' Cell width is the base setting plus EtirCellA percent of it, rounded. For example, a
        ' width of 30 with a 20% stretch gives 30 + Round(600/100) = 36.
        OBase.BttnAllLLc_Lar = My.Settings.LarBttnFormAll + Math.Round((My.Settings.EtirCellA * My.Settings.LarBttnFormAll) / 100)
        ' Cells narrower than 36 px get a 1 px border and wider ones get 2 px; the 36 px example
        ' above gets 2 because the test is strictly less than 36.
        If OBase.BttnAllLLc_Lar < 36 Then OBase.CellABorder = 1 Else OBase.CellABorder = 2

        ' The arrays are reallocated with the same bounds as their declarations, so every element
        ' is Nothing again before Construire fills them.
        LblOTT = New Label(CInt(((OBase.ColMaxAll + 1) / BBase.MaxTabBlq))) {}
        BttnPrs = New Button(OBase.ColMaxAll) {}
        LblJrs = New Label(OBase.ColMaxAll) {}
        BttnLLC = New Button(OBase.ColMaxAll, OBase.LiDAllMax - 1) {}
        LblLLC = New Label(OBase.ColMaxAll, OBase.LiDAllMax - 1) {}
        LblTot = New Label(OBase.ColMaxAll) {}

        ' The first shown column comes from the settings as it is. The last one is capped at
        ' ColMaxAll so that loops up to FinColAll stay inside the arrays.
        OBase.DebColAll = My.Settings.DebHFocus
        If My.Settings.FinHFocus <= OBase.ColMaxAll Then
            OBase.FinColAll = My.Settings.FinHFocus
        Else
            OBase.FinColAll = OBase.ColMaxAll
        End If
        ' The remembered column starts at whichever is later, the first shown column or
        ' KlsAll.PreColOtt.
        If OBase.DebColAll > BBase.KlsAll.PreColOtt Then ColPrefoc = OBase.DebColAll Else ColPrefoc = BBase.KlsAll.PreColOtt
        LinPrefoc = 0

        OBase.CadreColForAll(OBase.PremKoall, OBase.DernKoall)

        Dim cptCol As Integer
        ' Despite the variable name, this loop runs over lines, giving both per-line flags their
        ' starting value.
        For cptCol = 0 To OBase.LiDAllMax - 1
            Ajust_Vis(cptCol) = True
            MaxVaConsec(cptCol) = True
        Next
        TypeCompt = 2
        VoN = True
        VoJ = True
        ' BttnLLcDeRef is a hidden sample button. IniTailleFont_BttnLLc sets its text and font to
        ' measure sizes, so it must never be shown.
        BttnLLcDeRef.Visible = False
        IniTailleFont_BttnLLc()
        ' -1 cannot be a real screen position here, so the first BttnRefAsMoved call returns True
        ' and fills the cache.
        LocXBttnRef = -1
        LocYBttnRef = -1
        Refresh_BttnRéduct()

    End Sub
    ''' <summary>
    ''' Disposes any previous tooltip first, so repeated calls do not pile up tooltips. A new one is
    ''' built only when the setting is on, and it is attached to the header buttons of the shown
    ''' columns, which must already exist; Construire calls this only after creating them. The
    ''' delays are in milliseconds.
    ''' </summary>
    Public Sub BullAide_init()

        If BullAide IsNot Nothing Then BullAide.Dispose() : BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                Dim iCol As Integer
                For iCol = OBase.DebColAll To OBase.FinColAll
                    .SetToolTip(BttnPrs(iCol), LBase.ClicDélimitZone_Txt)
                Next
            End With
        End If

    End Sub
    ''' <summary>
    ''' Picks the day label colour, and the matching total colour, from the group shown in the
    ''' column. In the branch where the group's ModAVoW is set, the colour is "Nk" when PrsPln(col)
    ''' holds more entries than FacultatiMax (for example 3 entries against a maximum of 2) and "Ok"
    ''' otherwise. In the other branch, any entry gives "Nk" and none gives "Ok". Columns whose
    ''' label was never created are skipped; the total label is assumed to exist whenever the day
    ''' label does.
    ''' </summary>
    Private Sub Colorer_LblJrs(col As Integer)
        With BBase.KlsAll
            If LblJrs(col) IsNot Nothing Then
                If BBase.Klsgnt.lstGnt(.IdGnt_Col(col)).ModAVoW Then
                    If BBase.Klsgnt.lstGnt(.IdGnt_Col(col)).FacultatiMax < .PrsPln(col).Count Then
                        LblJrs(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblVowNk
                        LblTot(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblVowNk
                    Else
                        LblJrs(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblVowOk
                        LblTot(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblVowOk
                    End If
                Else
                    If .PrsPln(col).Count = 0 Then
                        LblJrs(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsOk
                        LblTot(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsOk
                    Else
                        LblJrs(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsNk
                        LblTot(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsNk
                    End If
                End If
                LblJrs(col).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulLblJrs
                LblTot(col).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulLblJrs
            End If
        End With
    End Sub
    ''' <summary>
    ''' Colours the day labels of a range. PrsPln must be current first, because Colorer_LblJrs
    ''' reads its counts.
    ''' </summary>
    Public Sub ColorAll_LblJrs(premCol As Integer, dernCol As Integer)
        OBase.CadreColForAll(premCol, dernCol)
        For colonne = premCol To dernCol
            Colorer_LblJrs(colonne)
        Next
    End Sub
    ''' <summary>
    ''' The same colouring for the trial state: it reads PrsTry instead of PrsPln and ignores
    ''' ModAVoW. It has no Nothing check, so the range must lie within the created columns.
    ''' </summary>
    Public Sub ColorAll_TryLblJrs(premCol As Integer, dernCol As Integer)
        OBase.CadreColForAll(premCol, dernCol)
        For Colonne = premCol To dernCol
            If BBase.KlsAll.PrsTry(Colonne).Count = 0 Then
                LblJrs(Colonne).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsOk
                LblTot(Colonne).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsOk
            Else
                LblJrs(Colonne).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsNk
                LblTot(Colonne).BackColor = OBase.QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
        Next
    End Sub
    ''' <summary>
    ''' Records both the control kind and the column, so that a later palette choice knows which day
    ''' label colour to replace.
    ''' </summary>
    Private Sub LblJrs_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblJrs(sender)
    End Sub
    ''' <summary>
    ''' Linear search over the shown columns by control Name. It returns 0 when nothing matches,
    ''' which cannot be told apart from a real column 0.
    ''' </summary>
    Private Function Index_LblJrs(ByRef Sender As Object) As Integer
        Dim iCol As Integer
        For iCol = OBase.DebColAll To OBase.FinColAll
            If LblJrs_Name(iCol) = Sender.name Then Return iCol
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Creates the day label of one column at x = (col - DebColAll) * (cell width + 3) + Décal_J.
    ''' For example, with a 36 px cell, DebColAll 0, column 5 and an offset of 4, x = 5*39 + 4 =
    ''' 199. Décal_J must already hold the offset for this column, which the Construire loop
    ''' ensures.
    ''' </summary>
    Private Sub Creer_LblJrs(col As Integer)
        LblJrs(col) = New Label
        With LblJrs(col)
            .Location = New Point((col - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) + Décal_J, OBase.HMrg_Bord_LblJrs)
            .Size = New Size(OBase.BttnAllLLc_Lar, OBase.LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "Jour" & col
            LblJrs_Name(col) = .Name
            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulLblJrs
        End With
        Me.Controls.Add(LblJrs(col))
        AddHandler LblJrs(col).MouseDown, AddressOf LblJrs_MouseDown
    End Sub

    ''' <summary>
    ''' Starts the header font at 2 pt and enlarges it one point at a time until the sample "wnwn"
    ''' overflows either the cell width or the header height. The loop stops at the first size that
    ''' overflows and keeps it, without stepping back. The hidden sample header button does the
    ''' measuring.
    ''' </summary>
    Public Sub IniTFont_BttnPrs()
        OBase.TailleFontAllBttnPrs = 2
        With BttnPrsDeRef
            .Visible = False
            .Font = New System.Drawing.Font("Tahoma", OBase.TailleFontAllBttnPrs, System.Drawing.FontStyle.Regular)
            .Text = "wnwn"
            Do Until .PreferredSize.Width > OBase.BttnAllLLc_Lar Or .PreferredSize.Height > OBase.BttnPrs_Hau
                OBase.TailleFontAllBttnPrs = OBase.TailleFontAllBttnPrs + 1
                .Font = New System.Drawing.Font("Tahoma", OBase.TailleFontAllBttnPrs, System.Drawing.FontStyle.Regular)
            Loop
        End With
    End Sub
    ''' <summary>
    ''' Header text is at most the first five characters of the group name, with trailing spaces
    ''' trimmed. For example, "ABCD EFG" becomes "ABCD " and then "ABCD"; names of five characters
    ''' or fewer are shown whole.
    ''' </summary>
    Public Sub Ecrire_BttnPrs(Col As Integer)
        With BttnPrs(Col)
            If BBase.Klsgnt.lstGnt(BBase.KlsAll.IdGnt_Col(Col)).NomGnt.Length > 5 Then
                .Text = BBase.Klsgnt.lstGnt(BBase.KlsAll.IdGnt_Col(Col)).NomGnt.Substring(0, 5).Trim(" ")
            Else
                .Text = BBase.Klsgnt.lstGnt(BBase.KlsAll.IdGnt_Col(Col)).NomGnt
            End If
        End With
    End Sub
    Public Sub Ecrire_AllBttnPrs(PremCol As Integer, DernCol As Integer)
        OBase.CadreColForAll(PremCol, DernCol)
        Dim cpt As Integer
        For cpt = PremCol To DernCol
            Ecrire_BttnPrs(cpt)
        Next
    End Sub
    Public Sub Refresh_BttnPrs(Col As Integer)
        Ecrire_BttnPrs(Col)
        Colorer_BttnPrs(Col)
    End Sub
    ''' <summary>
    ''' Rewrites and recolours every shown header. Language changes and selection changes both go
    ''' through this or through Colorer_BttnPrs.
    ''' </summary>
    Public Sub Refresh_AllBttnPrs()
        For cpt = OBase.DebColAll To OBase.FinColAll
            Refresh_BttnPrs(cpt)
        Next
    End Sub
    ''' <summary>
    ''' Image 0 stands for the reduced layout and image 1 for the full one.
    ''' </summary>
    Private Sub Motif_BttnRéduct()
        If My.Settings.FormAllReduct Then
            BttnRéduct.ImageIndex = 0
        Else
            BttnRéduct.ImageIndex = 1
        End If
    End Sub
    ''' <summary>
    ''' Toggles the reduced layout and applies it. The scroll position is reset first, inside a Try
    ''' so that a failure there does not stop the rest. SautLblAll, the vertical gap between lines,
    ''' becomes 2 px in reduced mode, which hides the captions, and otherwise the caption height
    ''' plus 8. Dessiner and the neighbouring forms then re-place their controls with the new gap.
    ''' Forms that are rebuilt later are flagged through the Recal flags, and MorfCop is moved 10 px
    ''' below this form. With no lines, only the setting and the image change.
    ''' </summary>
    Public Sub Réduct_MORF()
        My.Settings.FormAllReduct = Not My.Settings.FormAllReduct
        Try
            Me.HorizontalScroll.Value = 0
            Me.VerticalScroll.Value = 0
        Catch ex As Exception
        End Try
        If My.Settings.FormAllReduct Then
            OBase.SautLblAll = 2
        Else
            OBase.SautLblAll = OBase.LblLLC_Hau + 8
        End If

        If OBase.LiDAllMax > 0 Then
            Dessiner()
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Dessiner()
            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.dessiner()
            OBase.RecalFormLLa = True
            If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.Location = New Point(0, BBase.MorfAll.Location.Y + BBase.MorfAll.Size.Height + 10)
            OBase.RecalFormDgt = True
            OBase.RecalFormGnt = True
            OBase.RecalFormVac = True
            BBase.PosiMorf()
        End If
        Motif_BttnRéduct()
    End Sub
    Private Sub BttnRéduct_Click(sender As Object, e As EventArgs) Handles BttnRéduct.Click
        Réduct_MORF()
        ' Keeps the main form's menu check mark in step with the setting that the button has just
        ' toggled.
        Form_AIN.TSMI_FormRéduct.Checked = My.Settings.FormAllReduct
    End Sub
    Private Sub Refresh_BttnRéduct()
        With BttnRéduct
            .Location = New Point(0, 2)
            .Size = New Size(30, OBase.LblOtt_Hau - 2)
        End With
        Motif_BttnRéduct()
    End Sub

    ''' <summary>
    ''' Creates the header button 1 px left of and 1 px wider than the day label, so that it lines
    ''' up with the cell buttons placed at -1. For the group with id 12 it is enabled only when
    ''' Klsgnt.MnsDebAM is not greater than MnsDebPM.
    ''' </summary>
    Private Sub Creer_BttnPrs(col As Integer)
        BttnPrs(col) = New Button
        With BttnPrs(col)
            .Location = New Point((col - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) - 1 + Décal_J, OBase.Hmrg_Bord_BttnPrs)
            .Size = New Size(OBase.BttnAllLLc_Lar + 1, OBase.BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "Prs_" & col
            .Font = New System.Drawing.Font("Tahoma", OBase.TailleFontAllBttnPrs, System.Drawing.FontStyle.Regular)
            If BBase.KlsAll.IdGnt_Col(col) = 12 Then .Enabled = BBase.Klsgnt.MnsDebAM <= BBase.Klsgnt.MnsDebPM
        End With
        Me.Controls.Add(BttnPrs(col))
        ' Click supplies a plain EventArgs, so TryCast passes Nothing when it is not a
        ' MouseEventArgs. BttnPrs_Click never reads that argument.
        AddHandler BttnPrs(col).Click, Sub(s As Object, ev As EventArgs) BttnPrs_Click(s, TryCast(ev, MouseEventArgs))
        AddHandler BttnPrs(col).KeyDown, AddressOf Me.Touche_KeyDowned
    End Sub
    ''' <summary>
    ''' Clears the selection look. CompPreCol..CompDerCol is the overlap of the shown columns with
    ''' KlsAll.PreColRet..DerColRet. In a partial cycle, overlap columns outside PreCol..DerCol get
    ''' the partial-cycle colour; for example, with an overlap of 10..30 and a range of 14..20,
    ''' columns 10..13 and 21..30 do. The range itself gets the primary or secondary header colour.
    ''' Every cell of these columns is redrawn by Effacer_BttnLLc, which ignores the selection. The
    ''' inner loops run over lines despite the name ColAbsen.
    ''' </summary>
    Public Sub Effacer_ZoneSelect(PreCol As Integer, DerCol As Integer)
        Dim CompPreCol, CompDerCol As Integer
        Dim ColPrés, ColAbsen As Integer
        If OBase.DebColAll > BBase.KlsAll.PreColRet Then CompPreCol = OBase.DebColAll Else CompPreCol = BBase.KlsAll.PreColRet
        If OBase.FinColAll < BBase.KlsAll.DerColRet Then CompDerCol = OBase.FinColAll Else CompDerCol = BBase.KlsAll.DerColRet
        OBase.CadreColForAll(PreCol, DerCol)
        If BBase.KlsAll.CyclePartiel Then
            For ColPrés = CompPreCol To PreCol - 1
                BttnPrs(ColPrés).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                BttnPrs(ColPrés).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                For ColAbsen = 0 To OBase.LiDAllMax - 1
                    Effacer_BttnLLc(ColPrés, ColAbsen)
                Next
            Next
            For ColPrés = DerCol + 1 To CompDerCol
                BttnPrs(ColPrés).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                BttnPrs(ColPrés).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                For ColAbsen = 0 To OBase.LiDAllMax - 1
                    Effacer_BttnLLc(ColPrés, ColAbsen)
                Next
            Next
        End If
        For ColPrés = PreCol To DerCol
            If BBase.KlsAll.EstGnt_Primaire(ColPrés) Then
                BttnPrs(ColPrés).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                BttnPrs(ColPrés).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
            Else
                BttnPrs(ColPrés).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                BttnPrs(ColPrés).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
            End If
            For ColAbsen = 0 To OBase.LiDAllMax - 1
                Effacer_BttnLLc(ColPrés, ColAbsen)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Redraws the headers and cells of the same overlap range with the selection-aware colourers.
    ''' It is called after the selection bounds have changed.
    ''' </summary>
    Public Sub Colorer_ZoneSelect()
        Dim CompPreCol, CompDerCol As Integer
        Dim ColPrés As Integer
        If OBase.DebColAll > BBase.KlsAll.PreColRet Then CompPreCol = OBase.DebColAll Else CompPreCol = BBase.KlsAll.PreColRet
        If OBase.FinColAll < BBase.KlsAll.DerColRet Then CompDerCol = OBase.FinColAll Else CompDerCol = BBase.KlsAll.DerColRet

        For ColPrés = CompPreCol To CompDerCol
            Colorer_BttnPrs(ColPrés)
            For ColAbsen = 0 To OBase.LiDAllMax - 1
                Colorer_BttnLLc(ColPrés, ColAbsen)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Handles a header click. The clicked header is found by its Focused state within the overlap
    ''' of the shown columns and the KlsAll Ret range. When none is found, a message explains the
    ''' limit and the first column of the overlap is used. The old selection is erased before
    ''' PremKoall/DernKoall change, so the erase uses the old bounds. Ctrl makes the column the
    ''' current cell column and hands over to Form_AIN instead of selecting. All the dependent forms
    ''' are then refreshed, and the new range is controlled.
    ''' </summary>
    Private Sub BttnPrs_Click(sender As Object, e As MouseEventArgs)
        Dim iColSel As Integer
        iColSel = 0
        Dim Okselect As Boolean
        Dim CompPreCol, CompDerCol As Integer

        If OBase.DebColAll > BBase.KlsAll.PreColRet Then CompPreCol = OBase.DebColAll Else CompPreCol = BBase.KlsAll.PreColRet
        If OBase.FinColAll < BBase.KlsAll.DerColRet Then CompDerCol = OBase.FinColAll Else CompDerCol = BBase.KlsAll.DerColRet

        ' A page change drops a pending Ctrl, so a Ctrl pressed on the previous page does not
        ' apply here.
        If OBase.PageChange Then Ctrl_Ok = False : OBase.PageChange = False
        If SaisieActive And Not BBase.KlsAll.TachEnCours And OBase.LiDAllMax > 0 Then
            For Colonne = CompPreCol To CompDerCol
                If BttnPrs(Colonne).Focused Then iColSel = Colonne : Exit For
            Next
            ' iColSel stays 0 when no header in the range has focus, so a focused header at column
            ' 0 would be handled like this case too.
            If iColSel = 0 Then
                If BBase.KlsAll.CyclePartiel And (CompPreCol > BBase.KlsAll.PreColOtt Or CompDerCol < BBase.KlsAll.DerColOtt) Then
                    OBase.MonDial_Ok("", LBase.La_select_sur_cyc_partiel_Txt, "", OBase.Ico_Finger)
                Else
                    OBase.MonDial_Ok("", LBase.La_select_sur_Sem_Txt, "", OBase.Ico_Finger)
                End If
                iColSel = CompPreCol
            End If
            Effacer_ZoneSelect(OBase.PremKoall, OBase.DernKoall)
            Dim iPre As Integer = OBase.PremKoall
            Dim iDer As Integer = OBase.DernKoall
            If Ctrl_Ok Then
                OBase.ColCellEC = iColSel
                If BBase.MorfPar Is Nothing Then
                    Form_AIN.Changer_Prestat()
                Else
                    ' When MorfPar is open on ParEnCours 21, the column is pointed rather than
                    ' changed, and focus goes back to MorfPar.
                    If BBase.MorfPar.ParEnCours <> 21 Then
                        Form_AIN.Changer_Prestat()
                    Else
                        Form_AIN.Pointer_Prestat()
                        BBase.MorfPar.Focus()
                    End If
                End If
                Ctrl_Ok = False
            Else
                ' A plain click selects one column. With Shift, a click at or after the current
                ' start becomes the new end, and an earlier click becomes the new start. For
                ' example, from 10..12, a shift-click on 15 gives 10..15 and a shift-click on 8
                ' gives 8..12.
                If Not Shift_Ok Then
                    OBase.PremKoall = iColSel
                    OBase.DernKoall = iColSel
                Else
                    If iColSel >= OBase.PremKoall Then OBase.DernKoall = iColSel Else OBase.PremKoall = iColSel
                    Shift_Ok = False
                End If
            End If

            Colorer_ZoneSelect()

            ' The visible counters depend on the selection, so they are recomputed for whichever
            ' of the shared and linear modes is on.
            If BBase.KlsAll.ModShared Then BBase.KlsAll.CptVisOtt_EstCptShared()
            If BBase.KlsAll.ModLinear Then BBase.KlsAll.CptVisOtt_EstCptLinear()

            BBase.KlsAll.INIT_VacAdispo()
            If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Colorer_BttnVac()
            If BBase.MorfAtt IsNot Nothing Then
                If BBase.KlsAll.SelecTout Then
                    BBase.KlsAll.SelecTout = False
                    BBase.MorfAtt.Afficher_BttnSelecTout()

                End If
                BBase.MorfAtt.AllRefresh()
            End If
            If BBase.MorfAnt IsNot Nothing Then
                BBase.MorfAnt.Colorer_Bttn_Che()
                BBase.MorfAnt.AllRefresh()
            End If

            ' Read once and reused, so that MorfDgt and MorfDAS both act on the same answer for
            ' this click.
            Okselect = BBase.KlsAll.FlexInOneHasChanged
            If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.CheckQuotas_Enabled()
            If BBase.MorfDgt IsNot Nothing Then
                BBase.MorfDgt.VAptitudes()
                If OBase.My_Settings_OptaVAD Then BBase.MorfDgt.Montrer_AllUpDoV()
                If Okselect Then BBase.MorfDgt.BullAide_ParfaitEcart()
            End If
            If BBase.MorfPar IsNot Nothing Then
                BBase.MorfPar.Rafraichir_BilanCours(True)
            End If
            If BBase.MorfDAS IsNot Nothing Then
                If OBase.My_Settings_OptaVAD Then If Okselect Then Form_AIN.Ouvrir_MEMDistrib()
                BBase.MorfDAS.Rafraichir_GroupeVADVisOtt()
            End If
            If BBase.MorfQAS IsNot Nothing Then
                BBase.MorfQAS.IniLang_QuotaZon()
                BBase.MorfQAS.Actu_ValQuotas()
            End If
            ' Runs the control over the new selection and redraws the borders that show its
            ' results.
            ContrôlZon_LLcPln(OBase.PremKoall, OBase.DernKoall)
        Else
            If BBase.KlsAll.TachEnCours Then
                OBase.MonDial_Ok("", LBase.FormALL_Veuillez_Attendre_la_fin_Txt, "", OBase.Ico_Finger)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Default cell colour when colour coding is off. Inside KlsAll.PreColOtt..DerColOtt, a cell
    ''' gets the free colour, or the partial-cycle colour when a partial cycle is active and the
    ''' column is also within the Ret range. Outside that range it takes the form's own colours.
    ''' </summary>
    Private Sub Colorer_BttnParDef(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If iCol >= BBase.KlsAll.PreColOtt And iCol <= BBase.KlsAll.DerColOtt Then
                If BBase.KlsAll.CyclePartiel And (iCol >= BBase.KlsAll.PreColRet And iCol <= BBase.KlsAll.DerColRet) Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                End If
            Else
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
    End Sub
    ''' <summary>
    ''' Colour-coded look: an empty cell (task Id_TouVa) uses the same background rules as
    ''' Colorer_BttnParDef with its text hidden. Any other task takes the OBase.ColorPoints entry at
    ''' the task's RangAptDeTask rank, with black text.
    ''' </summary>
    Private Sub Colorer_BttnColoré(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa Then
                If iCol >= BBase.KlsAll.PreColOtt And iCol <= BBase.KlsAll.DerColOtt Then
                    If BBase.KlsAll.CyclePartiel And (iCol >= BBase.KlsAll.PreColRet And iCol <= BBase.KlsAll.DerColRet) Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    End If
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                End If
                .ForeColor = .BackColor
            Else
                .BackColor = OBase.ColorPoints(BBase.Klsvac.RangAptDeTask(BBase.KlsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Selection variant of the colour-coded look: an empty cell gets the zone-selection colour
    ''' with hidden text, and a task keeps its palette colour.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                .ForeColor = .BackColor
            Else
                .BackColor = OBase.ColorPoints(BBase.Klsvac.RangAptDeTask(BBase.KlsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    ''' <summary>
    ''' Redraws a cell without the selection colours, using this priority: filtered (free or blocked
    ''' colour), unavailable, free and forced (external or forced colour), free (colour-coded or
    ''' default), and otherwise blocked. Only the root cell of a span, where RacineDuCren returns
    ''' the cell's own column, is coloured here. A follower only hides its text and takes its
    ''' colours from the root's loop below.
    ''' </summary>
    Private Sub Effacer_BttnLLc(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If BBase.KlsAll.RacineDuCren(iCol, iLin) = iCol Then
                If BBase.KlsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                    If BBase.KlsAll.LLcPln(iCol, iLin).LLibre Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                    End If
                Else
                    If Not BBase.KlsAll.LLcPln(iCol, iLin).DDispo Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                    Else
                        If BBase.KlsAll.LLcPln(iCol, iLin).LLibre Then
                            If BBase.KlsAll.LLcPln(iCol, iLin).Forced Then
                                If BBase.KlsAll.LLcPln(iCol, iLin).Externe Then
                                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                                Else
                                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                                End If
                            Else
                                If My.Settings.ColorBttn Then
                                    Colorer_BttnColoré(iCol, iLin)
                                Else
                                    Colorer_BttnParDef(iCol, iLin)
                                End If
                            End If
                        Else
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                        End If
                    End If
                End If
                ' The border depends on the background just set, because a plain root cell uses
                ' its background as its border colour.
                Bordure_BttnLlc(iCol, iLin)

                If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa Then
                    .ForeColor = .BackColor
                Else
                    ' Copies the root's colours and border onto the NCren-1 cells that the task
                    ' spans. For example, a 3-slot task at column 8 paints columns 9 and 10 like
                    ' column 8, with their text hidden. iCol + NCren - 1 must stay within the
                    ' array, which the drop-time check against the group end keeps true for placed
                    ' tasks.
                    For cptCren As Integer = 1 To BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(iCol, iLin).IdTask).NCren - 1
                        BttnLLC(iCol + cptCren, iLin).BackColor = .BackColor
                        BttnLLC(iCol + cptCren, iLin).ForeColor = .BackColor
                        BttnLLC(iCol + cptCren, iLin).FlatAppearance.BorderColor = .FlatAppearance.BorderColor
                    Next
                End If
            Else
                .ForeColor = .BackColor
            End If
        End With
    End Sub
    ''' <summary>
    ''' Border priority: count defect, rule defect, broken constraint (CRespect False, 1 px),
    ''' attribution defect, unavailable or forced (black, 1 px), filtered, and last a plain cell. A
    ''' plain root cell takes its own background as its border, so the border blends in, except when
    ''' the background is Transparent. A plain follower copies the root's border at 1 px. The defect
    ''' borders use OBase.CellABorder for their width.
    ''' </summary>
    Private Sub Bordure_BttnLlc(iCol As Integer, iLin As Integer)
        Dim IdxCren As Integer
        With BttnLLC(iCol, iLin)
            If BBase.KlsAll.LLcPln(iCol, iLin).DéfautCompt Then
                .FlatAppearance.BorderColor = OBase.QlsClr.ThèmEnCours.BCoulControl_Compt
                .FlatAppearance.BorderSize = OBase.CellABorder
            ElseIf BBase.KlsAll.LLcPln(iCol, iLin).DéfautReg Then
                .FlatAppearance.BorderColor = OBase.QlsClr.ThèmEnCours.BCoulControl_Regle
                .FlatAppearance.BorderSize = OBase.CellABorder
            ElseIf Not BBase.KlsAll.LLcPln(iCol, iLin).CRespect Then
                .FlatAppearance.BorderColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                .FlatAppearance.BorderSize = 1
            ElseIf BBase.KlsAll.LLcPln(iCol, iLin).DéfautAttrib Then
                .FlatAppearance.BorderColor = OBase.QlsClr.ThèmEnCours.BCoulControl_Attri
                .FlatAppearance.BorderSize = OBase.CellABorder
            ElseIf Not BBase.KlsAll.LLcPln(iCol, iLin).DDispo Or BBase.KlsAll.LLcPln(iCol, iLin).Forced Then
                .FlatAppearance.BorderColor = Color.Black
                .FlatAppearance.BorderSize = 1
            Else
                If BBase.KlsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                    .FlatAppearance.BorderColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                Else
                    IdxCren = BBase.KlsAll.RacineDuCren(iCol, iLin)
                    If iCol = IdxCren Then
                        If .BackColor <> Color.Transparent Then .FlatAppearance.BorderColor = .BackColor
                    Else
                        .FlatAppearance.BorderColor = BttnLLC(IdxCren, iLin).FlatAppearance.BorderColor
                        .FlatAppearance.BorderSize = 1
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Selection-aware version of Effacer_BttnLLc, and the main colouring path. Free, non-forced
    ''' cells inside PremKoall..DernKoall get the selection look. With the CrenEnCom setting, every
    ''' cell of a span is coloured from its own state instead of only the root. The span loop then
    ''' repaints the followers with the root's colours anyway, so the last cell processed decides
    ''' their look.
    ''' </summary>
    Public Sub Colorer_BttnLLc(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If BBase.KlsAll.RacineDuCren(iCol, iLin) = iCol Or OBase.My_Settings_CrenEnCom Then
                If BBase.KlsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                    If BBase.KlsAll.LLcPln(iCol, iLin).LLibre Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                    End If
                Else
                    If Not BBase.KlsAll.LLcPln(iCol, iLin).DDispo Then
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                    Else
                        If BBase.KlsAll.LLcPln(iCol, iLin).LLibre Then
                            If BBase.KlsAll.LLcPln(iCol, iLin).Forced Then
                                If BBase.KlsAll.LLcPln(iCol, iLin).Externe Then
                                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                                Else
                                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                                End If
                            Else
                                If iCol >= OBase.PremKoall And iCol <= OBase.DernKoall Then
                                    If My.Settings.ColorBttn Then
                                        Colorer_BttnSelectColoré(iCol, iLin)
                                    Else
                                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                                    End If
                                Else
                                    If My.Settings.ColorBttn Then
                                        Colorer_BttnColoré(iCol, iLin)
                                    Else
                                        Colorer_BttnParDef(iCol, iLin)
                                    End If
                                End If
                            End If
                        Else
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                        End If
                    End If
                End If
                Bordure_BttnLlc(iCol, iLin)

                If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa Then
                    .ForeColor = .BackColor
                Else
                    For cptCren As Integer = 1 To BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(iCol, iLin).IdTask).NCren - 1
                        BttnLLC(iCol + cptCren, iLin).BackColor = .BackColor
                        BttnLLC(iCol + cptCren, iLin).ForeColor = .BackColor
                        BttnLLC(iCol + cptCren, iLin).FlatAppearance.BorderColor = .FlatAppearance.BorderColor
                    Next
                End If
            Else
                .ForeColor = .BackColor
            End If
        End With
    End Sub
    ''' <summary>
    ''' Look of a cell in the solution zone. While a task runs and colour coding is on, the cell
    ''' shows the proposal in SolTry.KolPln: empty gives the zone colour with hidden text, a
    ''' filtered cell gives the filtered colour, and any other proposal gives its palette colour.
    ''' Otherwise the current task is shown. Available, unfiltered, non-forced cells are coloured by
    ''' their free state; other non-empty cells keep their present colours. Without colour coding,
    ''' the whole zone gets the zone colours, and the text is hidden when the relevant task is
    ''' empty.
    ''' </summary>
    Private Sub Colorer_BttnZoneSol(iCol As Integer, iLin As Integer)
        Dim idxcren As Integer = BBase.KlsAll.RacineDuCren(iCol, iLin)
        With BttnLLC(iCol, iLin)
            If idxcren = iCol Or OBase.My_Settings_CrenEnCom Then
                If My.Settings.ColorBttn Then
                    If BBase.KlsAll.TachEnCours Then
                        If BBase.KlsAll.SolTry.KolPln(iCol, iLin) = BBase.Klsvac.Id_TouVa Then
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                            .ForeColor = .BackColor
                        Else
                            If BBase.KlsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                            Else
                                .BackColor = OBase.ColorPoints(BBase.Klsvac.RangAptDeTask(BBase.KlsAll.SolTry.KolPln(iCol, iLin)))
                                .ForeColor = Color.Black
                            End If
                        End If
                    Else
                        If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa Then
                            If BBase.KlsAll.LLcPln(iCol, iLin).LLibre Then
                                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                            Else
                                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                            End If
                            .ForeColor = .BackColor
                        Else
                            If BBase.KlsAll.LLcPln(iCol, iLin).FiltraV = 0 And BBase.KlsAll.LLcPln(iCol, iLin).DDispo And Not BBase.KlsAll.LLcPln(iCol, iLin).Forced Then
                                If BBase.KlsAll.LLcPln(iCol, iLin).LLibre Then
                                    .BackColor = OBase.ColorPoints(BBase.Klsvac.RangAptDeTask(BBase.KlsAll.LLcPln(iCol, iLin).IdTask))
                                    .ForeColor = Color.Black

                                Else
                                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                                End If
                            End If
                        End If
                    End If
                Else
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSol
                    If BBase.KlsAll.TachEnCours Then
                        If BBase.KlsAll.SolTry.KolPln(iCol, iLin) = BBase.Klsvac.Id_TouVa Then .ForeColor = .BackColor
                    Else
                        If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa Then .ForeColor = .BackColor
                    End If
                End If
                ' A respected cell takes its background (or, with CrenEnCom, the root's
                ' background) as its border, so the border blends in. A broken constraint is
                ' outlined in the forced colour.
                If BBase.KlsAll.LLcPln(iCol, iLin).CRespect Then
                    If .BackColor <> Color.Transparent Then
                        If OBase.My_Settings_CrenEnCom Then
                            .FlatAppearance.BorderColor = BttnLLC(idxcren, iLin).BackColor
                        Else
                            .FlatAppearance.BorderColor = .BackColor
                        End If
                    End If
                Else
                    .FlatAppearance.BorderColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                End If
                If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa Then
                    .ForeColor = .BackColor
                Else
                    For cptCren As Integer = 1 To BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(iCol, iLin).IdTask).NCren - 1
                        ' With CrenEnCom, followers keep the colours they were given individually
                        ' and receive only the border.
                        If Not OBase.My_Settings_CrenEnCom Then
                            BttnLLC(iCol + cptCren, iLin).BackColor = .BackColor
                            BttnLLC(iCol + cptCren, iLin).ForeColor = .BackColor
                        End If
                        BttnLLC(iCol + cptCren, iLin).FlatAppearance.BorderColor = .FlatAppearance.BorderColor
                    Next
                End If
            Else
                .ForeColor = .BackColor
            End If
        End With
    End Sub
    ''' <summary>
    ''' Applies the solution look to the free cells of the selected columns only; blocked cells keep
    ''' their normal colours.
    ''' </summary>
    Public Sub Colorer_BttnZoneSol_Only()
        Dim cptLin, cptCol As Integer
        For cptLin = 0 To OBase.LiDAllMax - 1
            For cptCol = OBase.PremKoall To OBase.DernKoall
                If BBase.KlsAll.LLcPln(cptCol, cptLin).LLibre Then Colorer_BttnZoneSol(cptCol, cptLin)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Caption colours. Reinforcement lines (DgtRen) have their own colours. Inside the KlsAll Ott
    ''' range, the colour alternates with the parity of the column's DayOfWeek, where Sunday is 0,
    ''' so Sunday, Tuesday, Thursday and Saturday get the LblOTT pair. Outside that range the form's
    ''' colours apply. In counter mode 2, the last column of each group is shown in red; with a
    ''' group size of 4, those are columns 3, 7, 11 and so on. With both visibility flags off, the
    ''' text is hidden.
    ''' </summary>
    Public Sub Colorer_LblLLc(iCol As Integer, iLin As Integer)
        With LblLLC(iCol, iLin)
            If VoJ Or VoN Then
                If BBase.KlsAll.DgtRen(iLin) Then
                    .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    If iCol >= BBase.KlsAll.PreColOtt And iCol <= BBase.KlsAll.DerColOtt Then
                        If CInt(BBase.KlsAll.Hrs_Pln(iCol).DayOfWeek) Mod 2 = 0 Then
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllLblOTT
                        Else
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllLbl
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllLbl
                        End If
                    Else
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                    End If
                End If
                Select Case TypeCompt
                    Case 2
                        If iCol Mod BBase.EcarKren = BBase.EcarKren - 1 Then .ForeColor = Color.Red
                End Select
            Else
                .ForeColor = .BackColor
            End If
        End With
    End Sub
    ''' <summary>
    ''' Records the modifiers of any key pressed on a header or cell, unless a background task is
    ''' running, and marks every key as handled. The next click reads and clears the flags.
    ''' </summary>
    Private Sub Touche_KeyDowned(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        If Not BBase.KlsAll.TachEnCours Then
            Shift_Ok = e.Shift
            Ctrl_Ok = e.Control
            Alt_Ok = e.Alt
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the plan in KlsAll, then redraws every column here before each open dependent form
    ''' refreshes from the same state.
    ''' </summary>
    Public Sub Reset_Planning()
        BBase.KlsAll.MisEnAll()
        AllRefresh(0, OBase.ColMaxAll, False)
        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.AllRefresh()
        If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.AllRefresh()
        If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Rafraichir()
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.VAptitudes()
        If BBase.MorfDAS IsNot Nothing Then
            BBase.MorfDAS.Vaptitudes()
            BBase.MorfDAS.DessinAll_BttnBloqLin()
            BBase.MorfDAS.ColorAll_BttnPre()
        End If
        If BBase.MorfSta IsNot Nothing Then BBase.MorfSta.Rafraichir_FromALL(0, OBase.ColMaxAll)
        If BBase.MorfPar IsNot Nothing Then BBase.MorfPar.Rafraichir_BilanCours(False)
    End Sub

    ''' <summary>
    ''' Reports whether the reference cell (bottom line, at the DebHFocus column when that setting
    ''' is above 0, otherwise at PreColOtt) has moved on screen since the last call. The cache is
    ''' updated whenever a move is reported, so each move is reported once. If the button was never
    ''' created, it returns False.
    ''' </summary>
    Private Function BttnRefAsMoved() As Boolean
        Dim Idx As Integer
        If My.Settings.DebHFocus > 0 Then
            Idx = My.Settings.DebHFocus
        Else
            Idx = BBase.KlsAll.PreColOtt
        End If
        If BttnLLC(Idx, OBase.LiDAllMax - 1) IsNot Nothing Then
            With BttnLLC(Idx, OBase.LiDAllMax - 1)
                If Not (Me.PointToScreen(.Location).X = LocXBttnRef) Or Not (Me.PointToScreen(.Location).Y = LocYBttnRef) Then
                    LocXBttnRef = Me.PointToScreen(.Location).X
                    LocYBttnRef = Me.PointToScreen(.Location).Y
                    Return True
                Else
                    Return False
                End If
            End With
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Accepts only text payloads, as a copy. DragDropPourRien refuses one drag and then clears
    ''' itself.
    ''' </summary>
    Private Sub BttnLLC_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs)
        If DragDropPourRien Then
            e.Effect = DragDropEffects.None
            DragDropPourRien = False
        Else
            If (e.Data.GetDataPresent(DataFormats.Text)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles a drop of a task name onto a cell. The target is found by comparing the sender's
    ''' location with every cell in columns 2..ColMaxAll-2 that are shown, so drops on the first two
    ''' or last two columns are never matched and end with the margin message. Input is blocked for
    ''' the duration. The dragged text is looked up as a task; -1 means unknown. The change goes
    ''' through KlsAll as a swap within one column or a write into another column. Afterwards the
    ''' affected cells, counters, zones and dependent forms are refreshed, and the target becomes
    ''' the current cell.
    ''' </summary>
    Private Sub BttnLLC_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
        Dim IdxVak, ColSelect, LinSelect As Integer
        Dim ColComp1, LinComp1, ColComp2, LinComp2 As Integer
        Dim Okselect As Boolean = False
        Dim ellipse As Boolean = False

        If SaisieActive Then
            If OBase.DebColAll < 2 Then ColComp1 = 2 Else ColComp1 = OBase.DebColAll
            If OBase.FinColAll > OBase.ColMaxAll - 2 Then ColComp2 = OBase.ColMaxAll - 2 Else ColComp2 = OBase.FinColAll

            LinComp1 = sender.location.x
            LinComp2 = sender.location.y

            SaisieActive = False
            For Colonne = ColComp1 To ColComp2
                For Ligne = 0 To OBase.LiDAllMax - 1
                    With BttnLLC(Colonne, Ligne)
                        If LinComp1 = .Location.X And LinComp2 = .Location.Y Then
                            ColSelect = Colonne
                            LinSelect = Ligne
                            ' A drop back onto the source cell finds its target but leaves
                            ' Okselect False, so nothing changes.
                            Okselect = (ColSelect <> ColBttnDep) Or (LinSelect <> LinBttnDep)
                            ellipse = True
                            Exit For
                        End If
                    End With
                Next
            Next

            ' The source is made the current cell before the KlsAll change, and the target only
            ' after a successful one.
            OBase.ColCellEC = ColBttnDep
            OBase.LinCellEC = LinBttnDep

            IdxVak = BBase.Klsvac.Index_LstVak(e.Data.GetData(DataFormats.Text).ToString)
            If Okselect And IdxVak > -1 Then
                With BBase.KlsAll
                    ' Cells inside a solution in progress cannot be changed by a drop.
                    If .InTheSolEnCours(ColSelect) Then
                        OBase.MonDial_BigOk(LBase.Action_Cancelled_Txt, LBase.ZoneDeSolEnCours_Txt, "", OBase.Ico_Affichage)
                    Else
                        Dim Crn As Integer = BBase.Klsvac.LstVak(IdxVak).NCren
                        ' The task must fit before the end of its group: the room left is EcarKren
                        ' - (column Mod EcarKren). For example, with a group size of 4 and column
                        ' 6, the room is 4 - 2 = 2, so a 3-slot task is refused and a 2-slot task
                        ' is accepted.
                        If Crn > (BBase.EcarKren - (ColSelect Mod BBase.EcarKren)) Then
                            OBase.MonDial_Ok(LBase.Opération_Cancelled_Txt, "[ " & BBase.Klsvac.LstVak(IdxVak).NomVac & " ] " &
                                LBase.Avec_Txt & Crn.ToString & LBase.Ne_peut_pas_être_Placée_Txt & .Hrs_Pln(ColSelect).ToString("dddd dd MMMM") & LBase.Lbl_à_Txt &
                                BBase.Klsgnt.lstGnt(BBase.KlsAll.IdGnt_Col(ColSelect)).NomGnt & ".", "", OBase.Ico_Finger)
                            Okselect = False
                        Else
                            ' Same column on another line swaps the two cells' tasks, and both
                            ' cells must be free of external dependencies. Another column writes
                            ' the dragged task at the target and passes along whether the source
                            ' is both forced and external.
                            If ColBttnDep = ColSelect Then
                                If LinBttnDep <> LinSelect Then
                                    If .NoDependFromExt(ColSelect, LinBttnDep) And .NoDependFromExt(ColSelect, LinSelect) Then
                                        Okselect = .INV_LLCLL(ColSelect, LinBttnDep, IdxVak, LinSelect, .LLcPln(ColSelect, LinSelect).IdTask)
                                    Else
                                        Okselect = False
                                        OBase.MonDial_Ok(LBase.Action_Cancelled_Txt, LBase.LaCellulEstliée_Txt, "", OBase.Ico_Interdiction)
                                    End If
                                Else
                                    Okselect = False
                                End If
                            Else
                                If .NoDependFromExt(ColSelect, LinSelect) Then
                                    Okselect = .MAJ_LLCLL(ColSelect, LinSelect, IdxVak, .LLcPln(ColBttnDep, LinBttnDep).Forced And .LLcPln(ColBttnDep, LinBttnDep).Externe)
                                Else
                                    Okselect = False
                                    OBase.MonDial_Ok(LBase.Action_Cancelled_Txt, LBase.LaCellulEstliée_Txt, "", OBase.Ico_Interdiction)
                                End If
                            End If
                        End If
                        If Okselect Then
                            Colorer_LblJrs(ColSelect)
                            Rafraichir_BttnLLc(ColSelect, LinSelect)
                            ContrôlLinDay_LLcPln(ColSelect, LinSelect, True)
                            ' A swap also changed the source line, which therefore needs its own
                            ' redraw and control.
                            If ColBttnDep = ColSelect And LinBttnDep <> LinSelect Then
                                Rafraichir_BttnLLc(ColSelect, LinBttnDep)
                                ContrôlLinDay_LLcPln(ColSelect, LinBttnDep, False)
                            End If
                            ' Set to False so that the Voir_MorfLLa called after DoDragDrop
                            ' returns in BttnLLc_MouseDown runs its control without messages;
                            ' Voir_MorfLLa then resets it.
                            ControlByFormLla = False
                            Rafraichir_Compteurs()

                            .Rafraichir_LinZon(ColBttnDep, ColBttnDep, LinSelect)
                            .Rafraichir_LinZon(ColSelect, ColSelect, LinSelect)

                            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.AllRefresh() : BBase.MorfAnt.Colorer_Bttn_Che()
                            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Rafraichir_CptAtt()
                            If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.VAptitudes()
                            If BBase.MorfDAS IsNot Nothing Then BBase.MorfDAS.Vaptitudes()
                            If BBase.MorfPar IsNot Nothing Then BBase.MorfPar.Rafraichir_BilanCours(False)
                            If BBase.MorfSta IsNot Nothing Then BBase.MorfSta.Rafraichir()
                            OBase.ColCellEC = ColSelect
                            OBase.LinCellEC = LinSelect
                        End If
                    End If
                End With
            Else
                ' For an unknown task name, the user may reset the source cell.
                If IdxVak < 0 Then
                    If OBase.MonDial_OuiNon(LBase.Action_Cancelled_Txt, LBase.Tâche_Inconnue_Txt & " [ " & e.Data.GetData(DataFormats.Text).ToString & " ].", LBase.Init_Cellule_Txt, OBase.Ico_Interdiction) Then
                        BBase.KlsAll.LLcPln(ColBttnDep, LinBttnDep).ResetAll()
                        Rafraichir_BttnLLc(ColBttnDep, LinBttnDep)
                    End If
                End If
            End If
            ' ellipse is True only when a target cell was matched; no match means the drop landed
            ' outside the searchable columns.
            If Not ellipse Then OBase.MonDial_Ok("", LBase.Pour_une_action_a_la_marge_Txt, LBase.Menu_Txt & LBase.Form_AIN_MenuPlanning_txt & "  ⌲  " & LBase.Form_AIN_ChangerDeSemaine_Txt, OBase.Ico_Finger)
            SaisieActive = True
        End If

    End Sub
    ''' <summary>
    ''' With axis highlighting on and more than one line, finds the hovered cell by location across
    ''' all created buttons, keeping the previous hit in Old_. It then highlights that line in the
    ''' neighbouring forms and the column's header. The day label and total are also highlighted
    ''' unless a task is running, because during a task their colours show trial state. The inner
    ''' Exit For leaves only the line loop.
    ''' </summary>
    Private Sub BttnLLc_MouseMove(sender As Object, e As MouseEventArgs)
        If My.Settings.ReperAxes And (OBase.LiDAllMax > 1) Then
            Old_ColPoint = New_ColPoint
            Old_LinPoint = New_LinPoint
            Dim LinComp1 As Integer = sender.Location.X
            Dim LinComp2 As Integer = sender.Location.Y
            For iCol = 0 To OBase.ColMaxAll
                For iLin = 0 To OBase.LiDAllMax - 1
                    If BttnLLC(iCol, iLin) IsNot Nothing Then
                        With BttnLLC(iCol, iLin)
                            If LinComp1 = .Location.X And LinComp2 = .Location.Y Then
                                New_ColPoint = iCol
                                New_LinPoint = iLin
                                Exit For
                            End If
                        End With
                    End If
                Next
            Next
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Pointer_Ligne(New_LinPoint)
            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Pointer_Ligne(New_LinPoint)
            With BttnPrs(New_ColPoint)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            If Not BBase.KlsAll.TachEnCours Then
                With LblJrs(New_ColPoint)
                    .BackColor = My.Settings.BCoulAxes
                    .ForeColor = My.Settings.FCoulAxes
                End With
                With LblTot(New_ColPoint)
                    .BackColor = My.Settings.BCoulAxes
                    .ForeColor = My.Settings.FCoulAxes
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Restores the colours around the previous hover point: 4 columns and 2 lines on each side,
    ''' clamped to the grid. For example, an old column of 2 gives columns 0..6. The window limits
    ''' the repaint to the area the highlight could have touched instead of redrawing every column.
    ''' </summary>
    Private Sub BttnLLc_MouseLeave(sender As Object, e As EventArgs)
        Dim P1 As Integer = Old_ColPoint - 4
        Dim P2 As Integer = Old_ColPoint + 4
        Dim L1 As Integer = Old_LinPoint - 2
        Dim L2 As Integer = Old_LinPoint + 2
        If My.Settings.ReperAxes And (OBase.LiDAllMax > 1) Then
            If P1 < 0 Then P1 = 0
            If P2 > OBase.ColMaxAll Then P2 = OBase.ColMaxAll
            If L1 < 0 Then L1 = 0
            If L2 > OBase.LiDAllMax - 1 Then L2 = OBase.LiDAllMax - 1
            If BBase.MorfAnt IsNot Nothing Then
                For lin = L1 To L2
                    BBase.MorfAnt.Dépointer_Ligne(lin)
                Next
            End If
            If Not BBase.KlsAll.TachEnCours Then
                For col = P1 To P2
                    Colorer_LblJrs(col)
                Next
            End If
            For col = P1 To P2
                Colorer_BttnPrs(col)
            Next
            If BBase.MorfAtt IsNot Nothing Then
                For lin = L1 To L2
                    BBase.MorfAtt.Colorer_CptAtt(lin)
                    BBase.MorfAtt.Colorer_CptVis(lin)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the cell's task name and flags into the block cell that RefCll points at, then saves
    ''' that block. It returns False when any of the three indexes is negative or when the write or
    ''' the save throws. When Plantempo is set, nothing is written but True is still returned.
    ''' Callers use False to undo their in-memory change.
    ''' </summary>
    Private Function SaveBloc(iCol As Integer, iLin As Integer) As Boolean
        SaveBloc = False
        With BBase.KlsAll.LLcPln(iCol, iLin).RefCll
            If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                Try
                    If Not BBase.KlsAll.Plantempo Then
                        BBase.KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(iCol, iLin).IdTask).NomVac
                        BBase.KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = BBase.KlsAll.LLcPln(iCol, iLin).DDispo
                        BBase.KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = BBase.KlsAll.LLcPln(iCol, iLin).Forced
                        BBase.KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = BBase.KlsAll.LLcPln(iCol, iLin).LLibre
                        BBase.KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = BBase.KlsAll.LLcPln(iCol, iLin).FiltraV
                        BBase.KlsBlq.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = BBase.KlsAll.LLcPln(iCol, iLin).Externe
                        BBase.KlsBlq.Enreg_Bloc(.IdBlc)
                    End If
                    SaveBloc = True
                Catch ex As Exception
                    SaveBloc = False
                End Try
            End If
        End With
    End Function

    ''' <summary>
    ''' Toggles a cell's free state, and only for cells with no external dependency that are outside
    ''' the solution in progress. CRespect is forced True before the save. If the save fails, both
    ''' values are put back, so memory and the block file agree. CoBloq follows LLibre only after a
    ''' successful save.
    ''' </summary>
    Private Sub CheckCLLibérée_CheckedChanged(iCol As Integer, iLin As Integer)
        Dim SauvCRespect As Boolean

        If BBase.KlsAll.NoDependFromExt(iCol, iLin) Then
            If Not BBase.KlsAll.InTheSolEnCours(iCol) Then
                With BBase.KlsAll.LLcPln(iCol, iLin)
                    .LLibre = Not .LLibre
                    SauvCRespect = .CRespect
                    .CRespect = True
                    If SaveBloc(iCol, iLin) Then
                        OBase.ColCellEC = iCol
                        OBase.LinCellEC = iLin
                        .CoBloq = .LLibre
                        Rafraichir_LLcEnCours()
                    Else
                        .LLibre = Not .LLibre
                        .CRespect = SauvCRespect
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Toggles availability with the same guards and rollback rule as the free-state toggle. A cell
    ''' that becomes available loses its task. A cell that becomes unavailable while holding a task
    ''' calls RestitAptAPrs first. The free, external, forced, filter and constraint flags are reset
    ''' so that the cell starts plain.
    ''' </summary>
    Private Sub CheckDDispo_CheckedChanged(iCol As Integer, iLin As Integer)
        Dim SauvIdTask As Integer
        Dim SauvFiltraV As Integer
        Dim SauvLLibre, SauvExterne, SauvForced, SauvCRespect As Boolean
        If BBase.KlsAll.NoDependFromExt(iCol, iLin) Then
            If Not BBase.KlsAll.InTheSolEnCours(iCol) Then
                With BBase.KlsAll.LLcPln(iCol, iLin)
                    SauvIdTask = .IdTask
                    .DDispo = Not .DDispo
                    If .DDispo Then
                        .IdTask = BBase.Klsvac.Id_TouVa
                    Else
                        If Not .IdTask = BBase.Klsvac.Id_TouVa Then BBase.KlsAll.RestitAptAPrs(.Coll, .LLin)
                    End If
                    SauvLLibre = .LLibre
                    SauvExterne = .Externe
                    SauvForced = .Forced
                    SauvFiltraV = .FiltraV
                    SauvCRespect = .CRespect
                    .LLibre = True
                    .Externe = False
                    .Forced = False
                    .FiltraV = 0
                    .CRespect = True

                    If SaveBloc(iCol, iLin) Then
                        OBase.ColCellEC = iCol
                        OBase.LinCellEC = iLin
                        Rafraichir_LLcEnCours()
                    Else
                        ' Restores every saved field, recomputes PrsPln for the column and
                        ' recolours its header, because PrsPln drives the header and day label
                        ' colours.
                        .IdTask = SauvIdTask
                        .DDispo = Not .DDispo
                        .LLibre = SauvLLibre
                        .Externe = SauvExterne
                        .Forced = SauvForced
                        .FiltraV = SauvFiltraV
                        .CRespect = SauvCRespect
                        BBase.KlsAll.ACTU_PrsPln(iCol)
                        Colorer_BttnPrs(iCol)
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Handles a mouse-down on a cell. The cell is found by its Focused state within the searchable
    ''' columns. Unless CrenEnCom is set, the click moves to the root of the span, and iColCompar
    ''' keeps the clicked column. Ctrl and Alt act on a range of the current line; a plain left
    ''' click starts a drag. The cell editor form is then shown for the current cell.
    ''' </summary>
    Private Sub BttnLLc_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        Dim iCol, iLin, ColComp1, ColComp2 As Integer
        Dim CtrlState_Ok As Boolean = False
        ControlNameSelected = "BttnLLc"

        If SaisieActive And Not BBase.KlsAll.TachEnCours Then
            If OBase.DebColAll < 2 Then ColComp1 = 2 Else ColComp1 = OBase.DebColAll
            If OBase.FinColAll > OBase.ColMaxAll - 2 Then ColComp2 = OBase.ColMaxAll - 2 Else ColComp2 = OBase.FinColAll

            For Colonne = ColComp1 To ColComp2
                For Ligne = 0 To OBase.LiDAllMax - 1
                    If BttnLLC(Colonne, Ligne).Focused Then iCol = Colonne : iLin = Ligne : CtrlState_Ok = True : Exit For
                Next
            Next

            If OBase.PageChange Then Ctrl_Ok = False : OBase.PageChange = False

            If CtrlState_Ok Then
                Dim iColCompar As Integer = iCol
                If Not OBase.My_Settings_CrenEnCom Then iCol = BBase.KlsAll.RacineDuCren(iCol, iLin)
                If Ctrl_Ok Or Alt_Ok Then
                    ' Range actions are allowed only on lines that DgtLib reports as free; others
                    ' show the blocked-line message.
                    If BBase.KlsAll.DgtLib(iLin) Then
                        If Ctrl_Ok Then
                            ' Ctrl with the current cell on the same line toggles the free state
                            ' of every root cell between the two columns that is available and not
                            ' forced. For example, a current column of 5 and a click on 9 covers
                            ' 5..9 in either click order. Afterwards iCol holds the right end of
                            ' the range.
                            If OBase.LinCellEC = iLin Then
                                Dim PreCol2 As Integer
                                If iCol > OBase.ColCellEC Then
                                    PreCol2 = OBase.ColCellEC
                                Else
                                    PreCol2 = iCol : iCol = OBase.ColCellEC
                                End If
                                Dim GoCENCOURS As Boolean
                                For GoColonne = PreCol2 To iCol
                                    If GoColonne = BBase.KlsAll.RacineDuCren(GoColonne, iLin) Then
                                        With BBase.KlsAll.LLcPln(GoColonne, iLin)
                                            GoCENCOURS = .DDispo And Not .Forced
                                        End With
                                        If GoCENCOURS Then CheckCLLibérée_CheckedChanged(GoColonne, iLin)
                                    End If
                                Next
                                If OBase.FormLLa IsNot Nothing Then OBase.FormLLa.Rafraichir()
                            End If
                            Ctrl_Ok = False
                        End If
                        ' Alt toggles availability for every column of the same range, whether
                        ' root or follower.
                        If Alt_Ok Then
                            If OBase.LinCellEC = iLin Then
                                Dim PreCol2 As Integer
                                If iCol > OBase.ColCellEC Then
                                    PreCol2 = OBase.ColCellEC
                                Else
                                    PreCol2 = iCol : iCol = OBase.ColCellEC
                                End If
                                For AltColonne = PreCol2 To iCol
                                    CheckDDispo_CheckedChanged(AltColonne, iLin)
                                Next
                                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Rafraichir()
                                If BBase.MorfPar IsNot Nothing Then BBase.MorfPar.Rafraichir_BilanCours(False)
                            End If
                            Alt_Ok = False
                        End If
                    Else : OBase.MonDial_Ok("", LBase.La_ligne_est_bloquée_Txt, "", OBase.Ico_Finger)
                    End If
                Else
                    If e.Button = Windows.Forms.MouseButtons.Left Then
                        ColBttnDep = iCol
                        LinBttnDep = iLin
                        If iCol = iColCompar Then
                            OBase.ColCellEC = iCol : OBase.LinCellEC = iLin ' As the drop on itself does; Mono drops nothing on a click without motion.
                            ' DoDragDrop does not return until the drag ends, so a drop on another
                            ' cell runs BttnLLC_DragDrop before Voir_MorfLLa below, which is how
                            ' ControlByFormLla set there takes effect.
                            BttnLLC(iCol, iLin).DoDragDrop(BttnLLC(iCol, iLin).Text, DragDropEffects.Copy)
                        Else
                            ' A click on a follower cell does not drag; it only makes the span's
                            ' root the current cell.
                            OBase.ColCellEC = ColBttnDep
                            OBase.LinCellEC = LinBttnDep
                        End If
                    End If
                End If
                Voir_MorfLLa()
                ' After a Ctrl or Alt range, iCol is the right end of the range, so that cell gets
                ' the focus.
                BttnLLC(iCol, iLin).Select()
            Else
                OBase.MonDial_Ok("", LBase.Pour_une_action_a_la_marge_Txt, LBase.Menu_Txt & LBase.Form_AIN_MenuPlanning_txt & "  ⌲  " & LBase.Form_AIN_ChangerDeSemaine_Txt, OBase.Ico_Finger)
            End If
            ' Clearing the selection mark for a cell with a broken constraint means the palette
            ' menu then changes nothing. When no cell was found, this reads cell (0, 0).
            If Not BBase.KlsAll.LLcPln(iCol, iLin).CRespect Then ControlNameSelected = ""
        Else
            If BBase.KlsAll.TachEnCours Then
                OBase.MonDial_Ok("", LBase.FormALL_Veuillez_Attendre_la_fin_Txt, "", OBase.Ico_Finger)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Makes the remembered cell current again, but only if it still lies within the shown columns
    ''' and the existing lines.
    ''' </summary>
    Public Sub Focuser_CellEnCours()
        If ColPrefoc >= OBase.DebColAll And ColPrefoc <= OBase.FinColAll And LinPrefoc >= 0 And LinPrefoc < OBase.LiDAllMax Then
            OBase.ColCellEC = ColPrefoc
            OBase.LinCellEC = LinPrefoc
        End If
    End Sub
    ''' <summary>
    ''' Remembers the current cell, creates the cell editor form on demand as an MDI child and
    ''' repositions the forms, then refreshes and shows it. Next it runs a control: the whole line
    ''' when MES shows title 0, otherwise the line within the current day. ControlByFormLla sets
    ''' whether messages appear and is reset to True after one use.
    ''' </summary>
    Private Sub Voir_MorfLLa()

        ColPrefoc = OBase.ColCellEC
        LinPrefoc = OBase.LinCellEC
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Rafraichir_GroupPlanifParCell()
        If BBase.MorfLLa Is Nothing Then
            BBase.MorfLLa = New Morf_LLa
            BBase.MorfLLa.MdiParent = OBase.FormParent
            BBase.PosiMorf()
        End If
        BBase.MorfLLa.Rafraichir()
        BBase.MorfLLa.Visible = True

        If OBase.FormMES IsNot Nothing Then
            If OBase.FormMES.ChoixTitre = 0 Then
                ContrôlLin_LLcPln(OBase.LinCellEC, ControlByFormLla)
            Else
                ContrôlLinDay_LLcPln(OBase.ColCellEC, OBase.LinCellEC, ControlByFormLla)
            End If
        Else
            ContrôlLinDay_LLcPln(OBase.ColCellEC, OBase.LinCellEC, ControlByFormLla)
        End If
        ControlByFormLla = True

    End Sub
    ''' <summary>
    ''' Sizes the cell font. The widest task name is found at 10 pt over entries 1 to Count-1 (entry
    ''' 0 is never measured). The font then grows from 2 pt until that name overflows the base cell
    ''' width, and drops back one point so that it fits; for example, an overflow at 9 pt leaves 8
    ''' pt. The height of "A" at that size becomes the cell height, and OBase.InitHauForm runs after
    ''' it.
    ''' </summary>
    Public Sub IniTailleFont_BttnLLc()

        OBase.TailleFontAllBttnLLc = 2

        With BttnLLcDeRef
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink

            Dim IdxVacMax, MaxLing As Integer
            IdxVacMax = 0
            MaxLing = 0
            .Font = New System.Drawing.Font("century", 10, FontStyle.Regular)
            For iVak As Integer = 1 To BBase.Klsvac.LstVak.Count - 1
                .Text = BBase.Klsvac.LstVak(iVak).NomVac
                If .PreferredSize.Width > MaxLing Then MaxLing = .PreferredSize.Width : IdxVacMax = iVak
            Next
            .Font = New System.Drawing.Font("century", OBase.TailleFontAllBttnLLc, FontStyle.Regular)
            .Text = BBase.Klsvac.LstVak(IdxVacMax).NomVac
            Do Until .PreferredSize.Width > My.Settings.LarBttnFormAll
                OBase.TailleFontAllBttnLLc = OBase.TailleFontAllBttnLLc + 1
                .Font = New System.Drawing.Font("century", OBase.TailleFontAllBttnLLc, FontStyle.Regular)
            Loop
            OBase.TailleFontAllBttnLLc = OBase.TailleFontAllBttnLLc - 1
            .Font = New System.Drawing.Font("century", OBase.TailleFontAllBttnLLc, FontStyle.Regular)
            .Text = "A"
            OBase.BttnAllLLc_Hau = .PreferredSize.Height
            OBase.InitHauForm()
        End With
    End Sub

    ''' <summary>
    ''' Same priority as Bordure_BttnLlc, expressed as a colour for the painted 3D frame. A plain,
    ''' unfiltered cell gets gray.
    ''' </summary>
    Private Function CoulBordure_3D(Col As Integer, Lin As Integer) As Color
        CoulBordure_3D = Color.Black
        With BBase.KlsAll.LLcPln(Col, Lin)
            If .DéfautCompt Then
                Return OBase.QlsClr.ThèmEnCours.BCoulControl_Compt
            ElseIf .DéfautReg Then
                Return OBase.QlsClr.ThèmEnCours.BCoulControl_Regle
            ElseIf Not .CRespect Then
                Return OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            ElseIf .DéfautAttrib Then
                Return OBase.QlsClr.ThèmEnCours.BCoulControl_Attri
            ElseIf Not .DDispo Or .Forced Then
                Return Color.Black
            Else
                If .FiltraV > 0 Then Return OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré Else CoulBordure_3D = Color.Gray

            End If
        End With
    End Function
    ''' <summary>
    ''' Custom cell frame, attached only when the 3D style was above 0 when the cell was created.
    ''' Cells holding a task, unavailable or forced get a frame: styles 1 to 3 use a standard 3D
    ''' border, Adjust for flagged cells and Sunken, Bump or Raised for plain ones. Empty,
    ''' available, non-forced cells draw no frame, and a follower takes its root's background as its
    ''' flat border.
    ''' </summary>
    Private Sub BttnLLc_Paint3D(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        Try
            Dim iCol As Integer = BttnLLc_Col(sender)
            Dim iLin As Integer = BttnLLc_Lin(sender)
            With BBase.KlsAll.LLcPln(iCol, iLin)
                If .IdTask <> BBase.Klsvac.Id_TouVa Or Not .DDispo Or .Forced Then

                    Dim H As Integer = sender.Height
                    Dim W As Integer = sender.Width
                    Dim Delta, IdxCren As Integer
                    Dim ColBordur As Color

                    Select Case OBase.My_Settings_Style3DA
                        Case 1
                            If .DéfautCompt Or .DéfautReg Or Not .CRespect Or .DéfautAttrib Or Not .DDispo Or .Forced Or .FiltraV Then
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Sunken)
                            End If
                        Case 2
                            If .DéfautCompt Or .DéfautReg Or Not .CRespect Or .DéfautAttrib Or Not .DDispo Or .Forced Or .FiltraV Then
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Bump)
                            End If
                        Case 3
                            If .DéfautCompt Or .DéfautReg Or Not .CRespect Or .DéfautAttrib Or Not .DDispo Or .Forced Or .FiltraV Then
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
                            End If
                        ' Style 4 draws its own frame. Delta, the thickness, is 1, becomes 2 above
                        ' 20 px and 3 above 40 px, with one more for flagged cells. The top and
                        ' left strips are filled white to light gray, and bottom and right lines
                        ' fade from light gray to the border colour, one extra line pair per Delta
                        ' step. For example, a 30 px high flagged cell gets Delta 3 and draws the
                        ' base pairs plus the pairs at offsets 2 and 3.
                        Case 4
                            W = sender.Width
                            H = sender.Height
                            Delta = 1
                            If H > 20 Then Delta = 2
                            If H > 40 Then Delta = 3
                            If .DéfautCompt Or .DéfautReg Or Not .CRespect Or .DéfautAttrib Or Not .DDispo Or .Forced Or .FiltraV Then
                                ColBordur = CoulBordure_3D(iCol, iLin)
                                Delta = Delta + 1
                            Else
                                If OBase.My_Settings_ClairBordA Then
                                    ColBordur = Color.Gray
                                Else
                                    ColBordur = Color.Black
                                End If
                            End If
                            With e.Graphics
                                Using LGrBCStd = New LinearGradientBrush(New Rectangle(0, 0, W, H), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                                    .FillRectangle(LGrBCStd, New Rectangle(0, 0, W - 1, Delta))
                                    .FillRectangle(LGrBCStd, New Rectangle(0, 0, Delta, H - 1))
                                End Using
                                Using LGrBordur = New LinearGradientBrush(New Rectangle(0, 0, W, H), Color.LightGray, ColBordur, LinearGradientMode.Vertical)
                                    Using CSPen = New Pen(LGrBordur)
                                        .DrawLine(CSPen, 0, H - 1, W, H - 1)
                                        .DrawLine(CSPen, 1, H - 2, W - 1, H - 2)
                                        .DrawLine(CSPen, W - 1, 0, W - 1, H - 1)
                                        .DrawLine(CSPen, W - 2, 1, W - 2, H - 2)
                                        If Delta > 1 Then
                                            .DrawLine(CSPen, 2, H - 3, W - 2, H - 3)
                                            .DrawLine(CSPen, W - 3, 2, W - 3, H - 3)
                                        End If
                                        If Delta > 2 Then
                                            .DrawLine(CSPen, 3, H - 4, W - 3, H - 4)
                                            .DrawLine(CSPen, W - 4, 3, W - 4, H - 4)
                                        End If
                                        If Delta > 3 Then
                                            .DrawLine(CSPen, 4, H - 5, W - 4, H - 5)
                                            .DrawLine(CSPen, W - 5, 4, W - 5, H - 5)
                                        End If
                                    End Using
                                End Using
                            End With
                    End Select
                Else
                    Dim IdxCren As Integer = BBase.KlsAll.RacineDuCren(iCol, iLin)
                    If iCol <> IdxCren Then
                        BttnLLC(iCol, iLin).FlatAppearance.BorderColor = BttnLLC(IdxCren, iLin).BackColor
                        BttnLLC(iCol, iLin).FlatAppearance.BorderSize = 1
                    Else
                        ControlPaint.DrawBorder(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Color.White, ButtonBorderStyle.None)
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any painting failure switches the 3D style off in the settings and in the shared
            ' copy. Cells created later get no paint handler, and existing handlers then match no
            ' Case and draw nothing.
            My.Settings.Style3DA = 0
            OBase.My_Settings_Style3DA = 0
        End Try
    End Sub

    Private Function BttnLLc_Col(ByRef Sender As Object) As Integer
        Dim IdxCol As Integer
        IdxCol = CInt(Sender.name.Substring(4, Sender.name.Length - 4))
        Return IdxCol Mod (OBase.ColMaxAll + 1)
    End Function
    Private Function BttnLLc_Lin(ByRef Sender As Object) As Integer
        Dim IdxLin As Integer
        IdxLin = CInt(Sender.name.Substring(4, Sender.name.Length - 4))
        Return IdxLin \ (OBase.ColMaxAll + 1)
    End Function

    ''' <summary>
    ''' Each line takes the cell height plus SautLblAll, and the caption label sits in that gap, so
    ''' changing SautLblAll (Réduct_MORF) requires re-placing the cells through Dessiner. The button
    ''' is 2 px wider than the cell width against a pitch of width + 3, and starts 1 px left,
    ''' leaving a 1 px gap between neighbours.
    ''' </summary>
    Private Sub Creer_BttnLLC(Col As Integer, Lin As Integer)
        BttnLLC(Col, Lin) = New Button
        With BttnLLC(Col, Lin)
            .AutoSize = False
            .Location = New Point((Col - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) - 1 + Décal_J, OBase.HMrg_Bord_Pln + Lin * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
            .Size = New Size(OBase.BttnAllLLc_Lar + 2, OBase.BttnAllLLc_Hau)
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = OBase.CellABorder
            .Name = "Bttn" & (Lin * (OBase.ColMaxAll + 1) + Col)
            .Font = New System.Drawing.Font("century", OBase.TailleFontAllBttnLLc, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            ' Needed for the cell-to-cell drag started in BttnLLc_MouseDown.
            .AllowDrop = True
            .CausesValidation = False
            .UseMnemonic = False
            .UseVisualStyleBackColor = False
            .Text = BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(Col, Lin).IdTask).NomVac
        End With

        AddHandler BttnLLC(Col, Lin).MouseDown, AddressOf BttnLLc_MouseDown
        AddHandler BttnLLC(Col, Lin).DragEnter, AddressOf BttnLLC_DragEnter
        AddHandler BttnLLC(Col, Lin).DragDrop, AddressOf BttnLLC_DragDrop
        AddHandler BttnLLC(Col, Lin).KeyDown, AddressOf Me.Touche_KeyDowned
        AddHandler BttnLLC(Col, Lin).MouseMove, AddressOf BttnLLc_MouseMove
        AddHandler BttnLLC(Col, Lin).MouseLeave, AddressOf BttnLLc_MouseLeave
        ' Checked once at creation; changing the style later does not add or remove this handler
        ' on existing cells.
        If OBase.My_Settings_Style3DA > 0 Then
            AddHandler BttnLLC(Col, Lin).Paint, AddressOf BttnLLc_Paint3D
        End If
        Me.Controls.Add(BttnLLC(Col, Lin))
    End Sub

    Private Sub Creer_LblLLC(Col As Integer, Lin As Integer)
        LblLLC(Col, Lin) = New Label
        With LblLLC(Col, Lin)
            ' Placed directly under its button, inside the line gap; its height is LblLLC_Hau - 3.
            .Location = New Point((Col - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) - 1 + Décal_J, OBase.HMrg_Bord_Pln + OBase.BttnAllLLc_Hau + Lin * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
            .Name = "Lbx" & Col & "Lby" & Lin
            .Size = New Size(OBase.BttnAllLLc_Lar + 2, OBase.LblLLC_Hau - 3)
            .Font = New System.Drawing.Font("Lucida Console", 7, FontStyle.Regular)
            .TextAlign = ContentAlignment.BottomCenter

        End With
        Me.Controls.Add(LblLLC(Col, Lin))
    End Sub

    Private Sub LblTot_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ' Totals are marked like day labels, so the palette edits the same day label theme entries
        ' for both.
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblTot(sender)
    End Sub
    ''' <summary>
    ''' Linear search by Name, like Index_LblJrs. It returns 0 when nothing matches.
    ''' </summary>
    Private Function Index_LblTot(ByRef Sender As Object) As Integer
        Dim iCol As Integer
        For iCol = OBase.DebColAll To OBase.FinColAll
            If LblTot_Name(iCol) = Sender.name Then Return iCol
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Placed one full line step below the last line, at HMrg_Bord_Pln + LiDAllMax * (cell height +
    ''' SautLblAll).
    ''' </summary>
    Private Sub Creer_LblTot(col As Integer)
        LblTot(col) = New Label
        With LblTot(col)
            .Location = New Point((col - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) + Décal_J, OBase.HMrg_Bord_Pln + OBase.LiDAllMax * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
            .Size = New Size(OBase.BttnAllLLc_Lar, OBase.LblJrs_Hau)
            .Name = "Tot" & col
            LblTot_Name(col) = .Name
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(LblTot(col))
        AddHandler LblTot(col).MouseDown, AddressOf LblTot_MouseDown
    End Sub
    ''' <summary>
    ''' Updates one cell's text, then recolours every column of its group on that line, because span
    ''' copies may have repainted neighbours. For example, with a group size of 4, column 6
    ''' recolours columns 4..7. This runs regardless of SaisieActive.
    ''' </summary>
    Public Sub Rafraichir_BttnLLc(col As Integer, lin As Integer)
        Dim cpt, PreIdxCren As Integer
        PreIdxCren = col - col Mod BBase.EcarKren
        If BttnLLC(col, lin) IsNot Nothing Then
            BttnLLC(col, lin).Text = BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(col, lin).IdTask).NomVac
            For cpt = PreIdxCren To PreIdxCren + BBase.EcarKren - 1
                Colorer_BttnLLc(cpt, lin)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Bulk redraw, run only when input is allowed, which it blocks for its duration. The range is
    ''' widened to whole groups; for example, 5..9 with a group size of 4 gives 4..11. For a
    ''' solution view, the cells in the range get the solution look: the proposal while a task runs,
    ''' the current task otherwise. The group edges outside the range (4 and 10..11 in the example)
    ''' get the normal look. Without it, whole groups are rewritten and recoloured normally.
    ''' </summary>
    Public Sub Rafraichir_AllBttnLLc(ColDeb As Integer, ColFin As Integer, PourSol As Boolean)
        If SaisieActive Then
            Dim PreCol, ColCren, DerCren, Ligne As Integer
            OBase.CadreColForAll(ColDeb, ColFin)
            PreCol = ColDeb - ColDeb Mod BBase.EcarKren
            DerCren = ColFin - ColFin Mod BBase.EcarKren + BBase.EcarKren - 1

            SaisieActive = False
            With BBase.KlsAll
                If PourSol Then
                    If .TachEnCours Then
                        For Ligne = 0 To OBase.LiDAllMax - 1
                            For ColCren = ColDeb To ColFin
                                If .LLcPln(ColCren, Ligne).DDispo Then
                                    If .LLcPln(ColCren, Ligne).LLibre And Not .LLcPln(ColCren, Ligne).Forced Then
                                        ' Only available, free, non-forced cells show the trial
                                        ' proposal. Unavailable cells show their LLcNoDisp entry
                                        ' as text only.
                                        BttnLLC(ColCren, Ligne).Text = BBase.Klsvac.LstVak(.SolTry.KolPln(ColCren, Ligne)).NomVac
                                        Colorer_BttnZoneSol(ColCren, Ligne)
                                    End If
                                Else
                                    BttnLLC(ColCren, Ligne).Text = BBase.Klsvac.LstVak(BBase.KlsAll.LLcNoDisp(ColCren, Ligne)).NomVac
                                End If
                            Next
                        Next
                        ' Records the depth reached, as the NivDeProf value at the time of this
                        ' redraw.
                        BBase.KlsAll.OldNivDeProf = BBase.KlsAll.NivDeProf
                    Else
                        For Ligne = 0 To OBase.LiDAllMax - 1
                            For ColCren = ColDeb To ColFin
                                If .LLcPln(ColCren, Ligne).DDispo And Not .LLcPln(ColCren, Ligne).Forced Then
                                    BttnLLC(ColCren, Ligne).Text = BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(ColCren, Ligne).IdTask).NomVac
                                    Colorer_BttnZoneSol(ColCren, Ligne)
                                End If
                            Next
                        Next
                    End If
                    For iLin = 0 To OBase.LiDAllMax - 1
                        For iCol = PreCol To ColDeb - 1
                            Colorer_BttnLLc(iCol, iLin)
                        Next
                        For iCol = ColFin + 1 To DerCren
                            Colorer_BttnLLc(iCol, iLin)
                        Next
                    Next
                Else
                    For iLin = 0 To OBase.LiDAllMax - 1
                        For iCol = PreCol To DerCren
                            BttnLLC(iCol, iLin).Text = BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(iCol, iLin).IdTask).NomVac
                            Colorer_BttnLLc(iCol, iLin)
                        Next
                    Next
                End If
            End With
            SaisieActive = True
        End If
    End Sub

    Public Sub Rafraichir_AllLblLLc(ColDeb As Integer, ColFin As Integer)
        OBase.CadreColForAll(ColDeb, ColFin)
        For iLin = 0 To OBase.LiDAllMax - 1
            For iCol = ColDeb To ColFin
                Colorer_LblLLc(iCol, iLin)
            Next
        Next
    End Sub
    ''' <summary>
    ''' The range is widened from the group containing premCol to the group containing dernCol. PrsPln is rebuilt
    ''' before the counters and colours because Colorer_LblJrs reads it.
    ''' </summary>
    Public Sub Refresh_ZoneContrôl(premCol As Integer, dernCol As Integer)
        Dim IdxCren1 As Integer = premCol - premCol Mod BBase.EcarKren
        Dim IdxCren2 As Integer = dernCol - dernCol Mod BBase.EcarKren + BBase.EcarKren - 1
        OBase.CadreColForAll(IdxCren1, IdxCren2)
        BBase.KlsAll.ACTUALL_PrsPln(IdxCren1, IdxCren2)
        Rafraichir_Compteurs()
        Rafraichir_AllBttnLLc(IdxCren1, IdxCren2, False)
        Rafraichir_AllLblLLc(IdxCren1, IdxCren2)
        ColorAll_LblJrs(IdxCren1, IdxCren2)
        ColorAll_BttnPrs(IdxCren1, IdxCren2)
    End Sub
    ''' <summary>
    ''' Redraws a range in one of two modes. While a task runs, it shows the trial counts and
    ''' colours and leaves the header colours alone. Otherwise PrsPln is rebuilt first, because the
    ''' counters and the day label colours read it; the Ott range is controlled, and the headers are
    ''' recoloured last.
    ''' </summary>
    Public Sub AllRefresh(premCol As Integer, dernCol As Integer, PourSol As Boolean)
        If BBase.KlsAll.TachEnCours Then
            BBase.KlsAll.ACTUALL_Prstry(premCol, dernCol)
            Rafraichir_ComptTry()
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            ColorAll_TryLblJrs(premCol, dernCol)
        Else
            BBase.KlsAll.ACTUALL_PrsPln(premCol, dernCol)
            ContrôlZon_IFnoSel(BBase.KlsAll.PreColOtt, BBase.KlsAll.DerColOtt)
            Rafraichir_Compteurs()
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            Rafraichir_AllLblLLc(premCol, dernCol)
            ColorAll_LblJrs(premCol, dernCol)
        End If
        If Not BBase.KlsAll.TachEnCours Then ColorAll_BttnPrs(premCol, dernCol)
    End Sub
    ''' <summary>
    ''' Widens the range to group bounds, except that column 0 is already a group start and
    ''' ColMaxAll is left as the end. For example, 5..9 with a group size of 4 becomes 4..11.
    ''' </summary>
    Public Sub Rafraichir_ZoneContrôl(premCol As Integer, dernCol As Integer)
        If OBase.LiDAllMax > 0 Then
            If premCol > 0 Then premCol = premCol - premCol Mod BBase.EcarKren
            If dernCol < OBase.ColMaxAll Then dernCol = dernCol - dernCol Mod BBase.EcarKren + BBase.EcarKren - 1
            Refresh_ZoneContrôl(premCol, dernCol)
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.AllRefresh()
            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.AllRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Uses the selected columns for a solution view and every column otherwise, widened to group
    ''' bounds like Rafraichir_ZoneContrôl. The neighbouring forms then refresh their trial figures
    ''' while a task runs, and their full state otherwise.
    ''' </summary>
    Public Sub Rafraichir_Session(PourSol As Boolean)
        ' Rafraichir la Session en Cours (sur sélection ou entière)
        Dim PreCol, DerCol As Integer
        If PourSol Then
            PreCol = OBase.PremKoall
            DerCol = OBase.DernKoall
        Else
            PreCol = 0
            DerCol = OBase.ColMaxAll
        End If
        If OBase.LiDAllMax > 0 Then
            If PreCol > 0 Then PreCol = PreCol - PreCol Mod BBase.EcarKren
            If DerCol < OBase.ColMaxAll Then DerCol = DerCol - DerCol Mod BBase.EcarKren + BBase.EcarKren - 1
            AllRefresh(PreCol, DerCol, PourSol)
            If BBase.KlsAll.TachEnCours Then
                If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Rafraichir_EcarDeVisOtt_Try() : BBase.MorfAnt.Rafraichir_EcarDeCptZon_Try()
                If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Rafraichir_CptTryAtt()
            Else
                If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.AllRefresh()
                If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.AllRefresh()
            End If
        End If
    End Sub

    Public Sub Montrer_Session()
        If OBase.LiDAllMax > 0 Then
            AllRefresh(0, OBase.ColMaxAll, False)
            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.AllShow()
            If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.AllShow()
        End If
    End Sub

    ''' <summary>
    ''' Walks the shown columns and closes a group at any column whose hour equals BBase.DernKren -
    ''' 1, or at the last shown column. Each group's label shows the long date of the group's first
    ''' column, in the current culture's day and month names.
    ''' </summary>
    Public Sub Refresh_AllLblOTT()
        Dim LarCol As Integer = 1
        Dim PreCol As Integer = OBase.DebColAll
        Dim IdxLblOTT As Integer
        For IdxCol = OBase.DebColAll To OBase.FinColAll
            If BBase.KlsAll.Hrs_Pln(IdxCol).Hour = BBase.DernKren - 1 Or IdxCol = OBase.FinColAll Then
                IdxLblOTT = CInt(Math.Ceiling((IdxCol + 1) / BBase.MaxTabBlq) - 1)
                LblOTT(IdxLblOTT).Text = BBase.KlsAll.Hrs_Pln(PreCol).ToString("dddd d MMMM yyyy")
                LarCol = 1
                PreCol = IdxCol + 1
            Else
                LarCol = LarCol + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns the index of the group label with the sender's name, or -1 when none matches.
    ''' </summary>
    Private Function Index_LblOTT(ByRef Sender As Object) As Integer
        For IdxLblOTT As Integer = 0 To CInt(Math.Round((OBase.ColMaxAll + 1) / 7, 0) - 1)
            If LblOTT_Name(IdxLblOTT) = Sender.name Then Return IdxLblOTT
        Next
        Return -1
    End Function
    Private Sub LblOTT_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        ' Even label indexes mark the caption theme entry and odd ones the group label entry, so
        ' the palette edits different colours depending on which group label was clicked.
        If Index_LblOTT(sender) Mod 2 = 0 Then
            ControlNameSelected = "LblLLc"
        Else
            ControlNameSelected = "LblOTT"
        End If
    End Sub
    ''' <summary>
    ''' The label spans LarCol columns: width = LarCol * pitch - 3. For example, 4 columns of 36 px
    ''' give 4*39 - 3 = 153. The offset is passed in because it is the one reached at the column
    ''' where the group ends.
    ''' </summary>
    Private Sub Creer_LblOTT(NoLbl As Integer, PreCol As Integer, LarCol As Integer, DécalJ As Integer)

        LblOTT(NoLbl) = New Label
        With LblOTT(NoLbl)
            .Location = New Point((PreCol - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) + DécalJ, 1)
            .Name = "OTT" & NoLbl
            .Font = New System.Drawing.Font("Tahoma", 10, FontStyle.Bold)
            .Size = New Size(LarCol * (OBase.BttnAllLLc_Lar + 3) - 3, OBase.LblOtt_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            LblOTT_Name(NoLbl) = .Name
            ' Gives the group labels the palette context menu, whose item texts IniLang sets.
            .ContextMenuStrip = ContextMS_ALL
        End With
        AddHandler LblOTT(NoLbl).MouseDown, AddressOf LblOTT_MouseDown

        Me.Controls.Add(LblOTT(NoLbl))
    End Sub
    ''' <summary>
    ''' Uses the same group rule as Refresh_AllLblOTT and the same offset rule as Construire. The
    ''' gap is added when the previous column was the last of its group, never at the first or last
    ''' shown column. For example, with a group size of 4 and DebColAll 0, gaps start at columns 4,
    ''' 8, 12 and so on.
    ''' </summary>
    Private Sub Creer_AllLblOTT()

        Dim NoLbl As Integer
        Dim LarCol As Integer = 1
        Dim PreCol As Integer = OBase.DebColAll

        Décal_J = 0
        For IdxCol = OBase.DebColAll To OBase.FinColAll
            If IdxCol > OBase.DebColAll And IdxCol < OBase.FinColAll And (IdxCol - 1) Mod BBase.EcarKren = BBase.EcarKren - 1 Then Décal_J = Décal_J + Inter_J
            If BBase.KlsAll.Hrs_Pln(IdxCol).Hour = BBase.DernKren - 1 Or IdxCol = OBase.FinColAll Then
                NoLbl = CInt(Math.Ceiling((IdxCol + 1) / BBase.MaxTabBlq) - 1)
                Creer_LblOTT(NoLbl, PreCol, LarCol, Décal_J)
                LarCol = 1
                PreCol = IdxCol + 1
            Else
                LarCol = LarCol + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Full repaint with input blocked: title, group label texts, each shown cell's text, colour
    ''' and visibility, then day labels and headers. Cells whose Planif is False are hidden, and
    ''' captions are also hidden in the reduced layout. The theme pass and Refresh finish the job
    ''' before input is allowed again.
    ''' </summary>
    Public Sub Repeindre()
        SaisieActive = False
        Me.Activate()
        Rafraichir_Titre()
        Refresh_AllLblOTT()
        For iCol = OBase.DebColAll To OBase.FinColAll
            For iLin = 0 To OBase.LiDAllMax - 1
                BttnLLC(iCol, iLin).Text = BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(iCol, iLin).IdTask).NomVac
                Colorer_BttnLLc(iCol, iLin)
                BttnLLC(iCol, iLin).Visible = BBase.KlsAll.LLcPln(iCol, iLin).Planif
                LblLLC(iCol, iLin).Visible = BBase.KlsAll.LLcPln(iCol, iLin).Planif And Not My.Settings.FormAllReduct
            Next
            Colorer_LblJrs(iCol)
            Refresh_BttnPrs(iCol)
        Next
        Rafraichir_Thème()
        Me.Refresh()
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Width is the parent's width less 20 px and the widths of the left (ANT) and right (ATT)
    ''' forms. Setting minimum and maximum to the same size locks the form at that size; the form
    ''' sits just right of the ANT form.
    ''' </summary>
    Public Sub Ajustage()
        Me.MaximumSize = New Size(OBase.FormParent.Size.Width - 20 - OBase.LarFormANT - OBase.LarFormATT, OBase.HauFormALL)
        Me.MinimumSize = New Size(OBase.FormParent.Size.Width - 20 - OBase.LarFormANT - OBase.LarFormATT, OBase.HauFormALL)
        ' Windows shrinks the wider form to MaximumSize, Mono does not; AutoSize is off, Mono's
        ' would grow the form past MaximumSize to fit all its columns.
        Me.Size = Me.MaximumSize
        Me.Location = New Point(OBase.LarFormANT, 0)
    End Sub
    ''' <summary>
    ''' The title is the planning menu text plus the current combination text. Shared and linear
    ''' mode notices, and the temporary composition text, are appended when those states are on.
    ''' </summary>
    Public Sub Rafraichir_Titre()
        Me.Text = " " & LBase.Form_AIN_MenuPlanning_txt & "  :  " & BBase.KlsBlq.CombOtText(BBase.KlsBlq.IdCombOttEnCours) & "."
        If BBase.KlsAll.ModShared Then Me.Text = Me.Text & "                          " & LBase.FormATT_ModShared_Actif_Txt
        If BBase.KlsAll.ModLinear Then Me.Text = Me.Text & "                          " & LBase.FormATT_ModLinear_Actif_Txt
        If BBase.KlsAll.Plantempo Or BBase.KlsAll.SolutEnCours Then Me.Text = Me.Text & LBase.FormALL_CompoTempo_Txt
    End Sub

    ''' <summary>
    ''' Relies on the context menu's item order: item 0 is the first palette and item 1 the second.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_ALL.Items(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_ALL.Items(1).Text = LBase.COMForm_Palette2_Txt
        Refresh_AllLblOTT()
        Refresh_AllBttnPrs()
        Rafraichir_Titre()
    End Sub
    ''' <summary>
    ''' Re-places the existing controls with the current cell size and SautLblAll, for example after
    ''' Réduct_MORF. The form is hidden during the move so that it is not repainted at each step.
    ''' The size set first is replaced by Ajustage, and the scroll area follows from the fixed size.
    ''' Button visibility is left as it is, while caption visibility is recomputed for the reduced
    ''' layout.
    ''' </summary>
    Public Sub Dessiner()
        Me.Visible = False
        OBase.InitHauForm()
        Me.Size = New Size((OBase.ColMaxAll + 2) * (OBase.BttnAllLLc_Lar + 3), OBase.HauFormALL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        Décal_J = 0

        For iCol = OBase.DebColAll To OBase.FinColAll
            If iCol > OBase.DebColAll And iCol < OBase.FinColAll And (iCol - 1) Mod BBase.EcarKren = BBase.EcarKren - 1 Then Décal_J = Décal_J + Inter_J

            For iLin = 0 To OBase.LiDAllMax - 1
                BttnLLC(iCol, iLin).Location = New Point((iCol - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) - 1 + Décal_J, OBase.HMrg_Bord_Pln + iLin * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
                LblLLC(iCol, iLin).Location = New Point((iCol - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) - 1 + Décal_J, OBase.HMrg_Bord_Pln + OBase.BttnAllLLc_Hau + iLin * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
                LblLLC(iCol, iLin).Visible = BBase.KlsAll.LLcPln(iCol, iLin).Planif And Not My.Settings.FormAllReduct
            Next
            LblTot(iCol).Location = New Point((iCol - OBase.DebColAll) * (OBase.BttnAllLLc_Lar + 3) + Décal_J, OBase.HMrg_Bord_Pln + OBase.LiDAllMax * (OBase.BttnAllLLc_Hau + OBase.SautLblAll))
        Next
        Refresh_BttnRéduct()
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Builds every control once, in a required order. The header font is sized before the headers
    ''' are created. Day labels and headers come in a first pass, then the group labels, and IniLang
    ''' runs only after them because it writes their texts. The offset is reset for a second pass
    ''' that creates cells, captions and totals. Tooltips need the headers to exist, and the theme
    ''' pass colours everything before input is enabled.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False

        Me.Size = New Size((OBase.ColMaxAll + 2) * (OBase.BttnAllLLc_Lar + 3), OBase.HauFormALL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        Me.AutoScroll = True
        Me.Location = New Point(OBase.LarFormANT, 0)

        IniTFont_BttnPrs()

        Décal_J = 0
        For iCol = OBase.DebColAll To OBase.FinColAll
            If iCol > OBase.DebColAll And iCol < OBase.FinColAll And (iCol - 1) Mod BBase.EcarKren = BBase.EcarKren - 1 Then Décal_J = Décal_J + Inter_J
            Creer_LblJrs(iCol)
            Creer_BttnPrs(iCol)
            Ecrire_BttnPrs(iCol)
        Next
        Creer_AllLblOTT()
        IniLang()
        Décal_J = 0
        For iCol = OBase.DebColAll To OBase.FinColAll
            If iCol > OBase.DebColAll And iCol < OBase.FinColAll And (iCol - 1) Mod BBase.EcarKren = BBase.EcarKren - 1 Then Décal_J = Décal_J + Inter_J
            For iLin = 0 To OBase.LiDAllMax - 1
                Creer_BttnLLC(iCol, iLin)
                Creer_LblLLC(iCol, iLin)
                BttnLLC(iCol, iLin).Visible = BBase.KlsAll.LLcPln(iCol, iLin).Planif
                LblLLC(iCol, iLin).Visible = BBase.KlsAll.LLcPln(iCol, iLin).Planif And Not My.Settings.FormAllReduct
            Next
            Creer_LblTot(iCol)
        Next
        If My.Settings.InfoBulles Then BullAide_init()
        Rafraichir_Thème()
        SaisieActive = True
    End Sub
    ''' <summary>
    ''' Writes each caption and each column total. Only lines with Planif set get a value; the
    ''' others show "0" or blank. Mode 2 subtracts the count at the last column of the previous
    ''' group: for column 6 with a group size of 4, that is column 6-1-2 = 3. Mode 3 subtracts at
    ''' iCol-1-((iCol-EcarKren) Mod CrenParCyc); for example, column 13 with a group of 4 and 8
    ''' slots per cycle gives 13-1-1 = 11. Empty cells show no caption, except at the last column of
    ''' each group in mode 2.
    ''' </summary>
    Public Sub Afficher_Compteurs()
        Dim iCol, iLin, CmpHCum, Iter As Integer
        Dim iStrC As Boolean
        For iCol = OBase.DebColAll To OBase.FinColAll
            ' iStrC is set only in mode 2; in other modes it keeps its starting value of False.
            Select Case TypeCompt
                Case 2 : iStrC = (iCol Mod BBase.EcarKren = BBase.EcarKren - 1)
            End Select
            CptTot(iCol) = 0
            CmpHCum = 0
            For iLin = 0 To OBase.LiDAllMax - 1
                Iter = 0
                If BBase.KlsAll.LLcPln(iCol, iLin).Planif Then
                    With BBase.KlsAll.LLcPln(iCol, iLin)
                        Iter = .ComptT
                        Select Case TypeCompt
                            Case 1 : If iCol > 0 Then Iter = Iter - BBase.KlsAll.LLcPln(iCol - 1, iLin).ComptT
                            Case 2 : If iCol > BBase.EcarKren - 1 Then Iter = Iter - BBase.KlsAll.LLcPln(iCol - 1 - (iCol Mod BBase.EcarKren), iLin).ComptT
                            Case 3 : If iCol > BBase.EcarKren - 1 Then Iter = Iter - BBase.KlsAll.LLcPln(iCol - 1 - ((iCol - BBase.EcarKren) Mod (OBase.CrenParCyc)), iLin).ComptT
                            Case 4 : Iter = BBase.KlsAll.CptConsec_PourFormAll(iCol, iLin)
                        End Select
                    End With
                End If
                If BBase.KlsAll.LLcPln(iCol, iLin).IdTask = BBase.Klsvac.Id_TouVa And Not iStrC Then
                    LblLLC(iCol, iLin).Text = ""
                Else
                    LblLLC(iCol, iLin).Text = OBase.MnsEnStringLit(Iter)
                End If
                CptTot(iCol) = CptTot(iCol) + Math.Abs(Iter)
            Next
        Next

        ' Totals appear only when a visibility flag is on and the mode is not 4. A zero total
        ' shows blank. Texts longer than six characters switch to a narrow font one point larger,
        ' and the previous font is disposed unless it is the form's own Font.
        If (VoJ Or VoN) And TypeCompt <> 4 Then
            For iCol = OBase.DebColAll To OBase.FinColAll
                If CptTot(iCol) = 0 Then
                    LblTot(iCol).Text = ""
                Else
                    LblTot(iCol).Text = OBase.MnsEnStringLit(CptTot(iCol))
                    Dim OldFont As Font = LblTot(iCol).Font
                    If LblTot(iCol).Text.Length > 6 Then
                        LblTot(iCol).Font = New Font("Arial Narrow", CSng(OBase.TailleFontAllBttnPrs + 1), FontStyle.Regular)
                    Else
                        LblTot(iCol).Font = New Font("Lucida Console", CSng(OBase.TailleFontAllBttnPrs), FontStyle.Regular)
                    End If
                    If OldFont IsNot Font Then OldFont.Dispose()
                End If
            Next
        Else
            For iCol = OBase.DebColAll To OBase.FinColAll
                LblTot(iCol).Text = ""
            Next
        End If
    End Sub
    ''' <summary>
    ''' Trial version of Afficher_Compteurs, using CptTry. Available cells leave the caption blank
    ''' when their proposal in SolTry is empty, and unavailable cells when their LLcNoDisp entry is
    ''' empty. The total colours are reset here too, black with red on the last column of each group
    ''' in mode 2.
    ''' </summary>
    Public Sub Afficher_ComptTry()
        Dim iCol, iLin, CmpHCum, Iter As Integer
        Dim iStrC As Boolean
        For iCol = OBase.DebColAll To OBase.FinColAll
            Select Case TypeCompt
                Case 2 : iStrC = (iCol Mod BBase.EcarKren = BBase.EcarKren - 1)
            End Select
            CptTot(iCol) = 0
            CmpHCum = 0
            For iLin = 0 To OBase.LiDAllMax - 1
                Iter = 0
                If BBase.KlsAll.LLcPln(iCol, iLin).Planif Then
                    With BBase.KlsAll
                        Iter = .CptTry(iCol, iLin)
                        Select Case TypeCompt
                            Case 1 : If iCol > 0 Then Iter = Iter - .CptTry(iCol - 1, iLin)
                            Case 2 : If iCol > BBase.EcarKren - 1 Then Iter = Iter - .CptTry(iCol - 1 - (iCol Mod BBase.EcarKren), iLin)
                            Case 3 : If iCol > BBase.EcarKren - 1 Then Iter = Iter - .CptTry(iCol - 1 - ((iCol - BBase.EcarKren) Mod (OBase.CrenParCyc)), iLin)
                            Case 4 : Iter = .CptConsec_PourFormAllTry(iCol, iLin)
                        End Select
                    End With
                End If
                If BBase.KlsAll.LLcPln(iCol, iLin).DDispo Then
                    If BBase.KlsAll.SolTry.KolPln(iCol, iLin) = BBase.Klsvac.Id_TouVa And Not iStrC Then
                        LblLLC(iCol, iLin).Text = ""
                    Else
                        LblLLC(iCol, iLin).Text = OBase.MnsEnStringLit(Iter)
                    End If
                Else
                    If BBase.KlsAll.LLcNoDisp(iCol, iLin) = BBase.Klsvac.Id_TouVa Then
                        LblLLC(iCol, iLin).Text = ""
                    Else
                        LblLLC(iCol, iLin).Text = OBase.MnsEnStringLit(Iter)
                    End If
                End If
                CptTot(iCol) = CptTot(iCol) + Math.Abs(Iter)
            Next
        Next
        If (VoJ Or VoN) And TypeCompt <> 4 Then
            For iCol = OBase.DebColAll To OBase.FinColAll
                LblTot(iCol).ForeColor = Color.Black
                Select Case TypeCompt
                    Case 2 : If iCol Mod BBase.EcarKren = BBase.EcarKren - 1 Then LblTot(iCol).ForeColor = Color.Red
                End Select
                If CptTot(iCol) = 0 Then
                    LblTot(iCol).Text = ""
                Else
                    LblTot(iCol).Text = OBase.MnsEnStringLit(CptTot(iCol))
                    Dim OldFont As Font = LblTot(iCol).Font
                    If LblTot(iCol).Text.Length > 6 Then
                        LblTot(iCol).Font = New Font("Arial Narrow", CSng(OBase.TailleFontAllBttnPrs + 1), FontStyle.Regular)
                    Else
                        LblTot(iCol).Font = New Font("Lucida Console", CSng(OBase.TailleFontAllBttnPrs), FontStyle.Regular)
                    End If
                    If OldFont IsNot Font Then OldFont.Dispose()
                End If
            Next
        Else
            For iCol = OBase.DebColAll To OBase.FinColAll
                LblTot(iCol).Text = ""
            Next
        End If
    End Sub
    ''' <summary>
    ''' The counts must be recomputed in KlsAll before they are displayed.
    ''' </summary>
    Public Sub Rafraichir_Compteurs()
        BBase.KlsAll.MAJALL_Compt()
        Afficher_Compteurs()
    End Sub
    Public Sub Rafraichir_ComptTry()
        BBase.KlsAll.MAJALL_ComptTry()
        Afficher_ComptTry()

    End Sub
    ''' <summary>
    ''' Header colour, applied only to created headers within the shown range. The selection colour
    ''' wins, then the partial-cycle colour within the Ret range, then primary or secondary
    ''' according to EstGnt_Primaire.
    ''' </summary>
    Private Sub Colorer_BttnPrs(col As Integer)
        If col >= OBase.DebColAll And col <= OBase.FinColAll Then
            If BttnPrs(col) IsNot Nothing Then
                With BttnPrs(col)
                    If BBase.KlsAll.CyclePartiel And (col >= BBase.KlsAll.PreColRet And col <= BBase.KlsAll.DerColRet) Then
                        If col >= OBase.PremKoall And col <= OBase.DernKoall Then
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                        Else
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                        End If
                    Else
                        If col >= OBase.PremKoall And col <= OBase.DernKoall Then
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                        Else
                            If BBase.KlsAll.EstGnt_Primaire(col) Then
                                BttnPrs(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                                BttnPrs(col).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
                            Else
                                BttnPrs(col).BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                                BttnPrs(col).ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
                            End If
                        End If
                    End If
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Redraws one line after a control. Outside the selection only the borders change. Inside it,
    ''' empty cells carrying a defect are redrawn without the selection look, other empty cells with
    ''' it, and cells holding a task get only their border.
    ''' </summary>
    Public Sub BordurLinOfContrôl(Lin As Integer)
        OBase.CadreColForAll(OBase.PremKoall, OBase.DernKoall)
        For iCol = OBase.DebColAll To OBase.PremKoall - 1
            Bordure_BttnLlc(iCol, Lin)
        Next
        For iCol = OBase.PremKoall To OBase.DernKoall
            With BBase.KlsAll.LLcPln(iCol, Lin)
                If .IdTask = BBase.Klsvac.Id_TouVa Then
                    If .DéfautCompt Or .DéfautAttrib Or .DéfautReg Then
                        Effacer_BttnLLc(iCol, Lin)
                    Else
                        Colorer_BttnLLc(iCol, Lin)
                    End If
                Else
                    Bordure_BttnLlc(iCol, Lin)
                End If
            End With
        Next
        For iCol = OBase.DernKoall + 1 To OBase.FinColAll
            Bordure_BttnLlc(iCol, Lin)
        Next
    End Sub
    Public Sub BordurOfContrôl()
        For iLin = 0 To OBase.LiDAllMax - 1
            BordurLinOfContrôl(iLin)
        Next
    End Sub
    ''' <summary>
    ''' Runs the cycle control on the range, then redraws the borders of every line to show the
    ''' results.
    ''' </summary>
    Public Sub ContrôlZon_LLcPln(colDeb As Integer, ColFin As Integer)
        OBase.CadreColForAll(colDeb, ColFin)
        BBase.KlsAll.ContrôlCyc(colDeb, ColFin)
        BordurOfContrôl()
    End Sub
    ''' <summary>
    ''' When MES shows title 4, the control runs on the selection instead of the given range. No
    ''' borders are redrawn here.
    ''' </summary>
    Public Sub ContrôlZon_IFnoSel(colDeb As Integer, ColFin As Integer)
        OBase.CadreColForAll(colDeb, ColFin)
        If OBase.FormMES IsNot Nothing Then
            If OBase.FormMES.ChoixTitre = 4 Then ' VAttrib
                BBase.KlsAll.ContrôlCyc(OBase.PremKoall, OBase.DernKoall)
            Else
                BBase.KlsAll.ContrôlCyc(colDeb, ColFin)
            End If
        Else
            BBase.KlsAll.ContrôlCyc(colDeb, ColFin)
        End If
    End Sub
    ''' <summary>
    ''' Line indexes outside 0..LiDAllMax-1 are ignored.
    ''' </summary>
    Public Sub ContrôlLin_LLcPln(Lin As Integer, MessOk As Boolean)
        If Lin > -1 And Lin < OBase.LiDAllMax Then
            BBase.KlsAll.ContrôlLin(Lin, MessOk)
            BordurOfContrôl()
        End If
    End Sub
    ''' <summary>
    ''' Controls the line for the day of the given column, then redraws only that line's borders.
    ''' </summary>
    Public Sub ContrôlLinDay_LLcPln(Col As Integer, Lin As Integer, MessOk As Boolean)
        ' contrôle la ligne en + de la journée en cours.
        Dim PreCol As Integer
        PreCol = Col - Col Mod BBase.EcarKren
        BBase.KlsAll.ContrôlLinDay(Col, Lin, MessOk)
        BordurLinOfContrôl(Lin)
    End Sub

    ''' <summary>
    ''' With MES on title 4, the line is controlled without messages and the selection zone is then
    ''' controlled; otherwise the line is controlled with messages.
    ''' </summary>
    Public Sub ContrôlLin_IFnoSel(Lin As Integer)
        If OBase.FormMES IsNot Nothing Then
            If OBase.FormMES.ChoixTitre = 4 Then ' VAttrib
                ContrôlLin_LLcPln(Lin, False)
                ContrôlZon_LLcPln(OBase.PremKoall, OBase.DernKoall)
            Else
                ContrôlLin_LLcPln(Lin, True)
            End If
        Else
            ContrôlLin_LLcPln(Lin, True)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the current cell and everything it affects. SaisieActive is restored to its
    ''' earlier value, not forced True, so a caller that had already blocked input stays blocked.
    ''' </summary>
    Public Sub Rafraichir_LLcEnCours()
        If BttnLLC(OBase.ColCellEC, OBase.LinCellEC) IsNot Nothing Then
            Dim oldSaisieActive As Boolean = SaisieActive
            SaisieActive = False
            Rafraichir_BttnLLc(OBase.ColCellEC, OBase.LinCellEC)
            SaisieActive = oldSaisieActive
            Colorer_LblJrs(OBase.ColCellEC)
            Colorer_BttnPrs(OBase.ColCellEC)
            Colorer_LblLLc(OBase.ColCellEC, OBase.LinCellEC)
            ContrôlLinDay_LLcPln(OBase.ColCellEC, OBase.LinCellEC, True)
            Rafraichir_Compteurs()
        End If
    End Sub
    ''' <summary>
    ''' Rewrites one column's texts, then recolours its whole group on every line so that spans
    ''' reaching into it are repainted.
    ''' </summary>
    Public Sub Rafraichir_Col(col As Integer)
        Dim PreCren, iCol, iLin As Integer
        Dim OldSaisieActive As Boolean
        PreCren = col - col Mod BBase.EcarKren
        OldSaisieActive = SaisieActive
        SaisieActive = False
        For iLin = 0 To OBase.LiDAllMax - 1
            If BttnLLC(col, iLin) IsNot Nothing Then BttnLLC(col, iLin).Text = BBase.Klsvac.LstVak(BBase.KlsAll.LLcPln(col, iLin).IdTask).NomVac
        Next
        SaisieActive = OldSaisieActive
        For iLin = 0 To OBase.LiDAllMax - 1
            For iCol = PreCren To PreCren + BBase.EcarKren - 1
                Colorer_BttnLLc(iCol, iLin)
            Next
        Next
    End Sub
    ''' <summary>
    ''' KlsAll.Rafraichir_LLcZon for the current cell runs only when the statistics form is open,
    ''' right before that form refreshes.
    ''' </summary>
    Public Sub RefreshAll_ModulEnComm()
        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.AllRefresh()
        If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Rafraichir_CptAtt()
        If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.VAptitudes()
        If BBase.MorfDAS IsNot Nothing Then BBase.MorfDAS.Vaptitudes()
        If BBase.MorfSta IsNot Nothing Then
            BBase.KlsAll.Rafraichir_LLcZon(OBase.ColCellEC, OBase.LinCellEC)
            BBase.MorfSta.Rafraichir()
        End If
    End Sub

    Public Sub RefreshAll_ColEnCours()

        Rafraichir_Col(OBase.ColCellEC)
        BBase.KlsAll.ContrôlDay(OBase.ColCellEC)
        Refresh_BttnPrs(OBase.ColCellEC)
        Colorer_LblJrs(OBase.ColCellEC)
        Rafraichir_Compteurs()
    End Sub

    ''' <summary>
    ''' Flags the dependent forms for recalculation, closes the attached forms and clears their
    ''' references so that they are created anew later.
    ''' </summary>
    Public Sub FermForm()
        OBase.RecalFormDgt = True
        OBase.RecalFormVac = True
        OBase.RecalFormGnt = True

        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Close()
        BBase.MorfAnt = Nothing
        If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Close()
        BBase.MorfAtt = Nothing
        If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Close()
        BBase.MorfLLa = Nothing
        If BBase.MorfCop IsNot Nothing Then BBase.MorfCop.Close()
        BBase.MorfCop = Nothing
        If OBase.FormMES IsNot Nothing Then OBase.FormMES.Close()
        OBase.FormMES = Nothing
    End Sub
    ''' <summary>
    ''' Stops KlsAll's background task and clears the shared reference, so the rest of the program
    ''' sees the form as closed.
    ''' </summary>
    Private Sub Form_ALL_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        BBase.KlsAll.TacheDeFond_Close()
        BBase.MorfAll = Nothing

    End Sub

    ''' <summary>
    ''' Keeps the left form flush against this form's left edge and the right form against its right
    ''' edge whenever this form moves.
    ''' </summary>
    Private Sub Form_ALL_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Location = New Point(Me.Location.X - OBase.LarFormANT, Me.Location.Y) : BBase.MorfAnt.Activate()
        If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Location = New Point(Me.Location.X + Me.Size.Width, Me.Location.Y) : BBase.MorfAtt.Activate()
    End Sub
    Public Sub Colorer_Me()
        Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
        Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
    End Sub
    ''' <summary>
    ''' Uses the same group rule as Refresh_AllLblOTT. In temporary-plan mode the group labels take
    ''' a 3D border with the form colours; otherwise they take a single border with colours
    ''' alternating by the DayOfWeek parity of the group's last column.
    ''' </summary>
    Public Sub Colorer_AllLblOTT()
        Dim IdxLblOTT As Integer
        For IdxCol = OBase.DebColAll To OBase.FinColAll
            If BBase.KlsAll.Hrs_Pln(IdxCol).Hour = BBase.DernKren - 1 Or IdxCol = OBase.FinColAll Then
                IdxLblOTT = CInt(Math.Ceiling((IdxCol + 1) / BBase.MaxTabBlq) - 1)
                With LblOTT(IdxLblOTT)
                    If BBase.KlsAll.Plantempo Then
                        .BorderStyle = BorderStyle.Fixed3D
                        .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAll
                        .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAll
                    Else
                        .BorderStyle = BorderStyle.FixedSingle
                        If CInt(BBase.KlsAll.Hrs_Pln(IdxCol).DayOfWeek) Mod 2 = 0 Then
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllLblOTT
                        Else
                            .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormAllLbl
                            .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormAllLbl
                        End If
                    End If
                End With
            End If
        Next
    End Sub
    Public Sub ColorAll_BttnPrs(premCol As Integer, dernCol As Integer)
        OBase.CadreColForAll(premCol, dernCol)
        For iCol = premCol To dernCol
            Colorer_BttnPrs(iCol)
        Next
    End Sub
    Private Sub Form_ALL_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub

    ''' <summary>
    ''' Processes pending window messages before the scroll event returns, repaints included.
    ''' </summary>
    Private Sub Form_ALL_Scroll(sender As Object, e As ScrollEventArgs) Handles Me.Scroll
        Application.DoEvents()
    End Sub

    Public Sub ColorLin_BttnLLc(Lin As Integer)
        For iCol = OBase.DebColAll To OBase.FinColAll
            Colorer_BttnLLc(iCol, Lin)
        Next
    End Sub
    Public Sub ColorAll_BttnLLc()
        For iLin = 0 To OBase.LiDAllMax - 1
            ColorLin_BttnLLc(iLin)
        Next
    End Sub

    Public Sub ColorLin_LblLLc(Lin As Integer)
        For iCol = OBase.DebColAll To OBase.FinColAll
            Colorer_LblLLc(iCol, Lin)
        Next
    End Sub
    Public Sub ColorAll_LblLLc()
        For iLin = 0 To OBase.LiDAllMax - 1
            ColorLin_LblLLc(iLin)
        Next
    End Sub
    ''' <summary>
    ''' Recolours the captions of the reinforcement lines only.
    ''' </summary>
    Public Sub ColorAll_ComptRen()
        For iLin = 0 To OBase.LiDAllMax - 1
            If BBase.KlsAll.DgtRen(iLin) Then ColorLin_LblLLc(iLin)
        Next
    End Sub
    ''' <summary>
    ''' Matches the red marking of Colorer_LblLLc: in mode 2, the last column of each group has a
    ''' red total, and every other total is black.
    ''' </summary>
    Public Sub ColorAll_LblTot()
        For iCol = OBase.DebColAll To OBase.FinColAll
            LblTot(iCol).ForeColor = Color.Black
            Select Case TypeCompt
                Case 2 : If iCol Mod BBase.EcarKren = BBase.EcarKren - 1 Then LblTot(iCol).ForeColor = Color.Red
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Applies the whole theme, then clears the palette target, so a palette choice requires a
    ''' fresh click on a control.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_AllLblOTT()
        ColorAll_BttnPrs(OBase.DebColAll, OBase.FinColAll)
        ColorAll_BttnLLc()
        ColorAll_LblLLc()
        ColorAll_LblTot()
        ColorAll_LblJrs(OBase.DebColAll, OBase.FinColAll)
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores the edited theme at the current theme index and saves it, then recolours only the
    ''' parts that the selected control kind uses, including the matching parts of the neighbouring
    ''' forms.
    ''' </summary>
    Private Sub MAJ_Thème()
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)

        Select Case ControlNameSelected
            Case "Form_ALL" : Colorer_Me() : ColorAll_LblLLc()
                If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.Colorer_Me()
                If BBase.MorfAtt IsNot Nothing Then BBase.MorfAtt.Colorer_Me()
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Colorer_Me()
                If OBase.FormIMP IsNot Nothing Then OBase.FormIMP.Colorer_Me()
            Case "LblOTT", "LblLLc" : Colorer_AllLblOTT()
                If BBase.MorfDgt IsNot Nothing Then BBase.MorfDgt.Colorer_PanelJour()
                ColorAll_LblLLc()
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.Colorer_PanelJour()
            Case "BttnLLc"
                ColorAll_BttnLLc()
                If Not BBase.KlsAll.ZoneSelect_Only Then Colorer_BttnZoneSol_Only()
                If OBase.ColCellEC >= BBase.KlsAll.PreColOtt And OBase.ColCellEC <= BBase.KlsAll.DerColOtt Then
                    If OBase.ColCellEC >= OBase.PremKoall And OBase.ColCellEC <= OBase.DernKoall Then
                        ColorAll_BttnPrs(OBase.DebColAll, OBase.FinColAll)
                        If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.ColorAll_Bttn_EcarDeZon()
                    Else
                        If OBase.ColCellEC >= BBase.KlsAll.ColAuj Then
                            If BBase.MorfAnt IsNot Nothing Then BBase.MorfAnt.ColorAll_VacConsec()
                        End If
                    End If
                End If
                If BBase.MorfLLa IsNot Nothing Then BBase.MorfLLa.ColorAll_CheckAndBttn()
                If BBase.MorfDgt IsNot Nothing Then
                    BBase.MorfDgt.Colorer_LblVAttribExt()
                    BBase.MorfDgt.Colorer_LblVAttribInd()
                    BBase.MorfDgt.Colorer_LblVAttribFor()
                    BBase.MorfDgt.Colorer_LblVAttrib_NF()
                End If
                If BBase.MorfAnt IsNot Nothing Then
                    BBase.MorfAnt.Colorer_Bttn_AfficheCP()
                    BBase.MorfAnt.Colorer_Bttn_AffichExt()
                End If
            Case "LblJrs"
                ColorAll_LblJrs(OBase.DebColAll, OBase.FinColAll)
                ColorAll_LblTot()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Follows the same decision as Colorer_LblJrs for the remembered column, so the new colour
    ''' replaces the entry that label currently shows.
    ''' </summary>
    Public Sub BackColor_LblJrs()

        With BBase.KlsAll
            If BBase.Klsgnt.lstGnt(.IdGnt_Col(ColJrsFoc)).ModAVoW Then
                If BBase.Klsgnt.lstGnt(.IdGnt_Col(ColJrsFoc)).FacultatiMax < .PrsPln(ColJrsFoc).Count Then
                    OBase.MonThème.BCoulLblVowNk.Init(OBase.ChoiCoul)
                Else
                    OBase.MonThème.BCoulLblVowOk.Init(OBase.ChoiCoul)
                End If
            Else
                If .PrsPln(ColJrsFoc).Count = 0 Then
                    OBase.MonThème.BCoulLblJrsOk.Init(OBase.ChoiCoul)
                Else
                    OBase.MonThème.BCoulLblJrsNk.Init(OBase.ChoiCoul)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Follows the decision tree of Colorer_BttnLLc for the current cell, so the chosen colour goes
    ''' into the theme entry that cell is showing. A filtered cell that is not free changes no
    ''' entry. In the selection, ZoneSelect_Only chooses between the zone-selection and
    ''' zone-solution entries.
    ''' </summary>
    Public Sub BackColor_BttnLLc()

        With BBase.KlsAll.LLcPln(OBase.ColCellEC, OBase.LinCellEC)
            If BBase.KlsAll.LLcPln(.Coll, .LLin).FiltraV > 0 Then
                If BBase.KlsAll.LLcPln(.Coll, .LLin).LLibre Then
                    OBase.MonThème.BCoulFormAllBttnFiltré.Init(OBase.ChoiCoul)
                End If
            Else
                If Not BBase.KlsAll.LLcPln(.Coll, .LLin).DDispo Then
                    OBase.MonThème.BCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Else
                    If BBase.KlsAll.LLcPln(.Coll, .LLin).LLibre Then
                        If BBase.KlsAll.LLcPln(.Coll, .LLin).Forced Then
                            If BBase.KlsAll.LLcPln(.Coll, .LLin).Externe Then
                                OBase.MonThème.BCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                            Else
                                OBase.MonThème.BCoulFormAllBttnForced.Init(OBase.ChoiCoul)
                            End If
                        Else
                            If .Coll >= OBase.PremKoall And .Coll <= OBase.DernKoall Then
                                If BBase.KlsAll.ZoneSelect_Only Then
                                    OBase.MonThème.BCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                                Else
                                    OBase.MonThème.BCoulFormAllBttnZoneSol.Init(OBase.ChoiCoul)
                                End If
                            Else
                                If .Coll >= BBase.KlsAll.PreColOtt And .Coll <= BBase.KlsAll.DerColOtt Then
                                    OBase.MonThème.BCoulFormAllBttnLLibre.Init(OBase.ChoiCoul)
                                Else
                                    OBase.MonThème.BCoulFormAll.Init(OBase.ChoiCoul)
                                End If
                            End If
                        End If
                    Else
                        OBase.MonThème.BCoulFormAllBttnBloqué.Init(OBase.ChoiCoul)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Foreground counterpart of BackColor_BttnLLc, with the same decision tree.
    ''' </summary>
    Public Sub ForeColor_BttnLLc()

        With BBase.KlsAll.LLcPln(OBase.ColCellEC, OBase.LinCellEC)
            If BBase.KlsAll.LLcPln(.Coll, .LLin).FiltraV > 0 Then
                If BBase.KlsAll.LLcPln(.Coll, .LLin).LLibre Then
                    OBase.MonThème.FCoulFormAllBttnFiltré.Init(OBase.ChoiCoul)
                End If
            Else
                If Not BBase.KlsAll.LLcPln(.Coll, .LLin).DDispo Then
                    OBase.MonThème.FCoulFormAllBttnIndispo.Init(OBase.ChoiCoul)
                Else
                    If BBase.KlsAll.LLcPln(.Coll, .LLin).LLibre Then
                        If BBase.KlsAll.LLcPln(.Coll, .LLin).Forced Then
                            If BBase.KlsAll.LLcPln(.Coll, .LLin).Externe Then
                                OBase.MonThème.FCoulFormAllBttnExterne.Init(OBase.ChoiCoul)
                            Else
                                OBase.MonThème.FCoulFormAllBttnForced.Init(OBase.ChoiCoul)
                            End If
                        Else
                            If .Coll >= OBase.PremKoall And .Coll <= OBase.DernKoall Then
                                If BBase.KlsAll.ZoneSelect_Only Then
                                    OBase.MonThème.FCoulFormAllBttnZoneSel.Init(OBase.ChoiCoul)
                                Else
                                    OBase.MonThème.FCoulFormAllBttnZoneSol.Init(OBase.ChoiCoul)
                                End If
                            Else
                                If .Coll >= BBase.KlsAll.PreColOtt And .Coll <= BBase.KlsAll.DerColOtt Then
                                    OBase.MonThème.FCoulFormAllBttnLLibre.Init(OBase.ChoiCoul)
                                Else
                                    OBase.MonThème.FCoulFormAll.Init(OBase.ChoiCoul)
                                End If
                            End If
                        End If
                    Else
                        OBase.MonThème.FCoulFormAllBttnBloqué.Init(OBase.ChoiCoul)
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Opens the first palette and stops if it is cancelled. CoulForB chooses between the
    ''' background and the foreground entry of the control kind that was last clicked; day labels
    ''' have a single foreground entry. The theme is stored and applied only when a control kind was
    ''' recorded.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Form_ALL" : OBase.MonThème.BCoulFormAll.Init(OBase.ChoiCoul)
                Case "LblOTT" : OBase.MonThème.BCoulFormAllLblOTT.Init(OBase.ChoiCoul)
                Case "BttnLLc" : BackColor_BttnLLc()
                Case "LblLLc" : OBase.MonThème.BCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "LblJrs" : BackColor_LblJrs()
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_ALL" : OBase.MonThème.FCoulFormAll.Init(OBase.ChoiCoul)
                Case "LblOTT" : OBase.MonThème.FCoulFormAllLblOTT.Init(OBase.ChoiCoul)
                Case "BttnLLc" : ForeColor_BttnLLc()
                Case "LblLLc" : OBase.MonThème.FCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "LblJrs" : OBase.MonThème.FCoulLblJrs.Init(OBase.ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub
    ''' <summary>
    ''' Same as the first palette handler, with the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.CoulForB Then
            Select Case ControlNameSelected
                Case "Form_ALL" : OBase.MonThème.BCoulFormAll.Init(OBase.ChoiCoul)
                Case "LblOTT" : OBase.MonThème.BCoulFormAllLblOTT.Init(OBase.ChoiCoul)
                Case "BttnLLc" : BackColor_BttnLLc()
                Case "LblLLc" : OBase.MonThème.BCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "LblJrs" : BackColor_LblJrs()
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_ALL" : OBase.MonThème.FCoulFormAll.Init(OBase.ChoiCoul)
                Case "LblOTT" : OBase.MonThème.FCoulFormAllLblOTT.Init(OBase.ChoiCoul)
                Case "BttnLLc" : ForeColor_BttnLLc()
                Case "LblLLc" : OBase.MonThème.FCoulFormAllLbl.Init(OBase.ChoiCoul)
                Case "LblJrs" : OBase.MonThème.FCoulLblJrs.Init(OBase.ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' A click on the form's empty area points the palette at the form's own colours.
    ''' </summary>
    Private Sub Form_ALL_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_ALL"
    End Sub

End Class
