' Builds and maintains a scrollable window of controls created at run time: a button and a date
' label per column along the top, a grid of cell buttons with a counter label under each (indexed
' by column and line), a total label per column, and one wide label per week group. Construire
' creates every control once and wires its handlers, Dessiner moves them after a layout change,
' and the Colorer/Rafraichir/Afficher families repaint them from the cell state held in ClsAll and
' the colours of QlsClr.ThèmEnCours. User input changes the selected column range
' PremKoall..DernKoall or the cell data, then pushes refreshes to whichever sibling forms are
' open: clicks on the top buttons, modifier keys captured by Touche_KeyDowned, and drag and drop
' between cell buttons. SaisieActive shuts input off while a bulk repaint or a drop is running.
' ControlNameSelected remembers which family of controls was last pressed, so the palette menu
' handlers know which theme colour to change and what to repaint.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports WindowsApplication.CBase

''' <summary>
''' Much of the state used here is not among the fields below and is shared with the sibling forms:
''' the visible column bounds DebColAll/FinColAll, the selection PremKoall/DernKoall, the current
''' cell ColCellEC/LinCellEC, and the sizes and font sizes used in layout.
''' </summary>
Public Class Form_ALL
    ''' <summary>
    ''' Tooltip for the top-row buttons; BullAide_init disposes it and rebuilds it, so repeated
    ''' calls leave only one instance alive.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing
    ''' <summary>
    ''' One label per week group, indexed by Ceiling((col + 1) / 7) - 1. For example ColMaxAll = 41
    ''' gives CInt(42 / 7) = 6, so indices 0 to 6. New reallocates this array and the other control
    ''' arrays with the same bounds.
    ''' </summary>
    Dim LblOTT(CInt((ColMaxAll + 1) / 7)) As Label
    ''' <summary>
    ''' Cell buttons indexed (column, line). Each one's Name encodes both indexes so that event
    ''' handlers can recover them; see BttnLLc_Col and BttnLLc_Lin.
    ''' </summary>
    Dim BttnLLC(ColMaxAll, LiDAllMax - 1) As Button
    Dim LblJrs(ColMaxAll) As Label
    ''' <summary>
    ''' Names given to the day labels at creation; Index_LblJrs compares a sender's Name against
    ''' these to find its column.
    ''' </summary>
    Dim LblJrs_Name(ColMaxAll) As String
    ''' <summary>
    ''' Top-row buttons, one per column; clicking one changes the selected column range
    ''' PremKoall..DernKoall.
    ''' </summary>
    Public BttnPrs(ColMaxAll) As Button
    ''' <summary>
    ''' Counter label drawn just under each cell button, with the same (column, line) indexing. Its
    ''' text is written by the Afficher_* routines and its colours by Colorer_LblLLc.
    ''' </summary>
    Public LblLLC(ColMaxAll, LiDAllMax - 1) As Label
    ''' <summary>
    ''' Total label under the last line of each column; it shows CptTot for that column.
    ''' </summary>
    Public LblTot(ColMaxAll) As Label
    ''' <summary>
    ''' Names of the total labels, searched by Index_LblTot.
    ''' </summary>
    Dim LblTot_Name(ColMaxAll) As String
    ''' <summary>
    ''' Per-column accumulator rebuilt from zero by each Afficher_* routine. Every line adds
    ''' Math.Abs of its counter, so opposite signs do not cancel: counters +60 and -30 give a total
    ''' of 90.
    ''' </summary>
    Dim CptTot(ColMaxAll) As Integer
    ''' <summary>
    ''' Source cell of a drag. BttnLLc_MouseDown records it before DoDragDrop, and BttnLLC_DragDrop
    ''' reads it to choose between a swap inside one column and a copy to another column.
    ''' </summary>
    Dim ColBttnDep As Integer
    Dim LinBttnDep As Integer
    Dim ColBttnArr As Integer
    Dim LinBttnArr As Integer
    ''' <summary>
    ''' Modifier state captured by Touche_KeyDowned from the last key pressed on a top button or a
    ''' cell. The click and mouse-down handlers read it and reset the flag they used, so a modifier
    ''' applies to one click only.
    ''' </summary>
    Dim Shift_Ok As Boolean
    Dim Ctrl_Ok As Boolean
    Dim Alt_Ok As Boolean
    Dim TouchePressed As Char
    ''' <summary>
    ''' Per-line flags, sized by LiDAllMax so each line has one entry; New sets them all to True.
    ''' </summary>
    Public Ajust_Vis(LiDAllMax - 1) As Boolean
    Public MaxVaConsec(LiDAllMax - 1) As Boolean
    ''' <summary>
    ''' Choose which counter is shown. Both True uses the combined ComptT (CptTry kind 2); VoirTotJ
    ''' alone uses ComptJ (kind 1); VoirTotN alone uses ComptN (kind 0). When both are False,
    ''' Colorer_LblLLc hides the counter text by giving it the background colour.
    ''' </summary>
    Public VoirTotN As Boolean
    Public VoirTotJ As Boolean
    ''' <summary>
    ''' Selects the window the counters accumulate over: 1 the previous column, 2 back to the
    ''' previous Sunday, 3 back to the end of the previous month, 4 the cycle (or a consecutive-day
    ''' count when CycleMensuel), 5 a consecutive-day count. New starts it at 2.
    ''' </summary>
    Public TypeCompt As Integer
    ''' <summary>
    ''' Remembered current cell. Voir_FormLLa stores it; Focuser_CellEnCours copies it back into
    ''' ColCellEC/LinCellEC only if it still lies inside the visible columns and the existing lines.
    ''' </summary>
    Dim ColPrefoc As Integer
    Dim LinPrefoc As Integer
    ''' <summary>
    ''' Family of controls last pressed: "Form_ALL", "LblOTT", "BttnLLc", "LblLLc", "LblJrs" or
    ''' empty. The palette handlers use it to choose the theme slot to change, and MAJ_Thème uses it
    ''' to choose what to repaint; both paths clear it afterwards.
    ''' </summary>
    Dim ControlNameSelected As String
    ''' <summary>
    ''' Reused helper whose InitParJour receives the first date of a week group. Refresh_LblOTT then
    ''' reads its week, cycle and year fields to build the label text.
    ''' </summary>
    Private BlcEnCours As New Stc_Blc
    ''' <summary>
    ''' Last screen position of the reference cell seen by BttnRefAsMoved. New sets both values to
    ''' -1, so the first comparison always reports a move.
    ''' </summary>
    Private LocXBttnRef As Integer
    Private LocYBttnRef As Integer
    ''' <summary>
    ''' Input gate. It is False while controls are built or bulk-repainted and while a drop is
    ''' processed. During that time cell mouse-down, drop and BttnPrs_Click do nothing, and
    ''' Rafraichir_AllBttnLLc skips its whole body, which also stops it from running inside itself.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' One-shot refusal flag: when it is True, the next DragEnter shows no drop effect and clears
    ''' the flag.
    ''' </summary>
    Private DragDropPourRien As Boolean
    ''' <summary>
    ''' Column of the day or total label last pressed; BackColor_LblJrs uses it to decide which
    ''' day-label theme slot receives the chosen colour.
    ''' </summary>
    Private ColJrsFoc As Integer
    ''' <summary>
    ''' Running extra horizontal offset. Every layout loop resets it to 0 and adds Inter_J each time
    ''' the column index is a multiple of 7 strictly inside the visible range. With DebColAll = 0,
    ''' columns 7 to 13 shift 3 pixels and columns 14 to 20 shift 6.
    ''' </summary>
    Private Décal_J As Integer
    Private Inter_J As Integer
    ''' <summary>
    ''' MessOk value that Voir_FormLLa passes to its control call. A successful drop sets it False
    ''' so the control that follows the drag runs without messages, and Voir_FormLLa puts it back to
    ''' True.
    ''' </summary>
    Private ControlByFormLla As Boolean = True
    ''' <summary>
    ''' Widths of the side form's buttons and of the window margin, scaled in New by CoeffTeamAff
    ''' and combined into LarFormANT.
    ''' </summary>
    Private BttnNom_Lar As Integer
    Private BttnPre_Lar As Integer
    Private BttnSubRes_Lar As Integer
    Private MargeFen As Integer
    ''' <summary>
    ''' Cell under the mouse (New_) and the cell recorded at the previous move (Old_); used to
    ''' highlight the pointed cell's column and line and later to restore them.
    ''' </summary>
    Private New_ColPoint As Integer = 0
    Private New_LinPoint As Integer = 0
    Private Old_ColPoint As Integer = 0
    Private Old_LinPoint As Integer = 0

    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Scale the side-form widths; with CoeffTeamAff = 2, for example, the sub button is 50
        ' pixels and the margin 32.
        BttnNom_Lar = BttnNom_LarDef * CoeffTeamAff
        BttnPre_Lar = BttnPre_LarDef * CoeffTeamAff
        BttnSubRes_Lar = 25 * CoeffTeamAff
        MargeFen = 16 * CoeffTeamAff

        ' Shared width of the left-hand form: three button widths, two 2-pixel borders and the
        ' margin. Ajustage and Form_ALL_LocationChanged place this form and FormANT using it.
        LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen
        Inter_J = 3

        ' Cell width is the configured width stretched by EtirCellA percent: width 40 with 25 %
        ' gives 40 + CInt(10) = 50. Cells narrower than 36 pixels get a 1-pixel defect border,
        ' wider ones 2.
        BttnAllLLc_Lar = My.Settings.LarBttnFormAll + CInt(My.Settings.EtirCellA * My.Settings.LarBttnFormAll / 100)
        If BttnAllLLc_Lar < 36 Then CellABorder = 1 Else CellABorder = 2

        ' Reallocate the control arrays with the current ColMaxAll and LiDAllMax; the controls
        ' themselves are created later by Construire.
        LblOTT = New Label(CInt((ColMaxAll + 1) / 7)) {}
        BttnPrs = New Button(ColMaxAll) {}
        LblJrs = New Label(ColMaxAll) {}
        BttnLLC = New Button(ColMaxAll, LiDAllMax - 1) {}
        LblLLC = New Label(ColMaxAll, LiDAllMax - 1) {}
        LblTot = New Label(ColMaxAll) {}
        ' The visible column range comes from the settings. The end is clamped to ColMaxAll so
        ' every loop over DebColAll..FinColAll stays inside the arrays.
        DebColAll = My.Settings.DebAFocus
        If My.Settings.FinAFocus <= ColMaxAll Then FinColAll = My.Settings.FinAFocus Else FinColAll = ColMaxAll
        If DebColAll > ClsBlp.PreColOtt Then ColPrefoc = DebColAll Else ColPrefoc = ClsBlp.PreColOtt
        LinPrefoc = 0
        ' Pass the selection bounds through CadreColForAll, as the range-based routines here do
        ' before looping.
        CadreColForAll(PremKoall, DernKoall)
        For Lin = 0 To LiDAllMax - 1
            Ajust_Vis(Lin) = True
            MaxVaConsec(Lin) = True
        Next
        ' Default display: weekly accumulation with both counters combined.
        TypeCompt = 2
        VoirTotN = True
        VoirTotJ = True
        ' Hidden reference button, used only by IniTailleFont_BttnLLc to measure text.
        BttnLLcDeRef.Visible = False
        ' Must run before Construire. It sets the cell font size and BttnAllLLc_Hau, the row
        ' height that every vertical position depends on, and it calls InitHauForm.
        IniTailleFont_BttnLLc()
        LocXBttnRef = -1
        LocYBttnRef = -1
        ' Place the reduce button and set its image from the saved reduce state.
        Refresh_BttnRéduct()
    End Sub

    ''' <summary>
    ''' Rebuilds the tooltip from scratch. Call it after Construire has created the top buttons,
    ''' because it attaches the text to BttnPrs(DebColAll..FinColAll). With InfoBulles off it only
    ''' removes the old tooltip.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing

        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                ' Balloon appears after 2 s, stays 4 s, and takes 0.5 s to switch between
                ' neighbouring buttons.
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                For i = DebColAll To FinColAll
                    .SetToolTip(BttnPrs(i), ClicDélimitZone_Txt)
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sizes the day-label font by growing it from 2 points until the sample date no longer fits
    ''' the cell width BttnAllLLc_Lar or the label height LblJrs_Hau. The loop stops at the first
    ''' size that exceeds either bound, and that size is kept in TailleFontAllLblJrs, which the
    ''' total labels also use.
    ''' </summary>
    Public Sub IniTFont_LblJrs()
        TailleFontAllLblJrs = 2
        With BttnJrsDeRef
            .Visible = False
            .Font = New Font("Tahoma", TailleFontAllLblJrs, FontStyle.Regular)
            ' Sample text of a typical day label, measured on the hidden reference control.
            .Text = "01 janv"
            Do While (.PreferredSize.Width <= BttnAllLLc_Lar) And (.PreferredSize.Height <= LblJrs_Hau)
                TailleFontAllLblJrs += 1
                .Font = New Font("Tahoma", TailleFontAllLblJrs, FontStyle.Regular)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Picks one background for a column's day label and its total label together. When the item at
    ''' IdGnt_Col(col) has ModAVoW set, the column is fine while PrsPln(col).Count does not exceed
    ''' FacultatiMax: FacultatiMax 2 with Count 3 gives the Nk colour, Count 2 the Ok colour.
    ''' Otherwise only an empty PrsPln(col) is fine. Does nothing when the day label does not exist
    ''' yet.
    ''' </summary>
    Private Sub Colorer_LblJrs(col As Integer)
        With ClsAll
            If Not LblJrs(col) Is Nothing Then
                'Colorer le label des jours
                If ClsGnt.lstGnt(.IdGnt_Col(col)).ModAVoW Then
                    If ClsGnt.lstGnt(.IdGnt_Col(col)).FacultatiMax < .PrsPln(col).Count Then
                        LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblVowNk
                        LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblVowNk
                    Else
                        LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
                        LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblVowOk
                    End If
                Else
                    If .PrsPln(col).Count = 0 Then
                        LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                        LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                    Else
                        LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                        LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk

                    End If
                End If
                ' Affecter la Couleur des nom des jours
                LblJrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
                'Affecter la couleur des compteur total (jour)
                LblTot(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the two-digit day, a space, then the month abbreviation of the current culture; the
    ''' 3rd gives "03 " followed by that culture's short month name.
    ''' </summary>
    Private Sub Ecrire_LblJours(col As Integer)
        With ClsAll
            LblJrs(col).Text = .JrsPln(col).ToString("dd") & " " & .JrsPln(col).ToString("MMM")
        End With
    End Sub

    ''' <summary>
    ''' Text first, then colours.
    ''' </summary>
    Private Sub Refresh_LblJrs(col As Integer)
        Ecrire_LblJours(col)
        Colorer_LblJrs(col)
    End Sub

    ''' <summary>
    ''' Range form of Colorer_LblJrs; the range goes through CadreColForAll first.
    ''' </summary>
    Public Sub ColorAll_LblJrs(premCol As Integer, dernCol As Integer)
        CadreColForAll(premCol, dernCol)
        For col = premCol To dernCol
            Colorer_LblJrs(col)
        Next
    End Sub

    ''' <summary>
    ''' Colouring used while a task runs. The choice depends only on whether PrsTry(col) is empty,
    ''' with no ModAVoW test, and only the total label's text colour is reset.
    ''' </summary>
    Public Sub ColorAll_TryLblJrs(premCol As Integer, dernCol As Integer)
        'Appel : Modif_Theme() , Focuser_palette() , Ajustage() , Reset_ZoneSol() , 
        '+ EnterDansLeCycle() , KillSolution() 
        CadreColForAll(premCol, dernCol)
        For col = premCol To dernCol
            If ClsAll.PrsTry(col).Count = 0 Then
                LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
            Else
                LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
            End If
            LblTot(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        Next
    End Sub

    ''' <summary>
    ''' Records the label family for the palette and the column for BackColor_LblJrs.
    ''' </summary>
    Private Sub LblJrs_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblJrs(sender)
    End Sub

    ''' <summary>
    ''' Linear search of the visible columns by control Name, resolved late-bound. If no name
    ''' matches, the function returns Nothing, which for an Integer is 0.
    ''' </summary>
    Private Function Index_LblJrs(ByRef Sender As Object) As Integer
        For i = DebColAll To FinColAll
            If LblJrs_Name(i) = Sender.name Then
                Return i
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates one day label at x = (col - DebColAll) * (BttnAllLLc_Lar + 3) + Décal_J. With width
    ''' 40, the ninth visible column and Décal_J 3, x is 8 * 43 + 3 = 347. Callers must advance
    ''' Décal_J for this column before the call.
    ''' </summary>
    Private Sub Creer_LblJrs(col As Integer)
        LblJrs(col) = New Label
        With LblJrs(col)
            .Location = New Point((col - DebColAll) * (BttnAllLLc_Lar + 3) + Décal_J, HMrg_Bord_LblJrs)
            .Size = New Size(BttnAllLLc_Lar, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            ' The stored name is what Index_LblJrs compares against.
            .Name = "Jour" & col
            LblJrs_Name(col) = .Name
            .Font = New Font("Tahoma", TailleFontAllLblJrs, FontStyle.Regular)
            Ecrire_LblJours(col)
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
        Me.Controls.Add(LblJrs(col))
        AddHandler LblJrs(col).MouseDown, AddressOf LblJrs_MouseDown
    End Sub

    ''' <summary>
    ''' Same growing loop as IniTFont_LblJrs, bounded by the top-button height. The sample has four
    ''' wide letters because Ecrire_BttnPrs shows at most four characters.
    ''' </summary>
    Public Sub IniTFont_BttnPrs()
        TailleFontAllBttnPrs = 2
        With BttnPrsDeRef
            .Visible = False
            .Font = New Font("Tahoma", TailleFontAllBttnPrs, FontStyle.Regular)
            .Text = "wnwn"
            Do While (.PreferredSize.Width <= BttnAllLLc_Lar) And (.PreferredSize.Height <= BttnPrs_Hau)
                TailleFontAllBttnPrs += 1
                .Font = New Font("Tahoma", TailleFontAllBttnPrs, FontStyle.Regular)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Shows the name of the item at IdGnt_Col(Col), cut to its first four characters and trimmed
    ''' of spaces: "Ab cdef" becomes "Ab c" and "Ab  x" becomes "Ab". Names of four characters or
    ''' fewer are shown unchanged.
    ''' </summary>
    Public Sub Ecrire_BttnPrs(Col As Integer)
        With BttnPrs(Col)
            If ClsGnt.lstGnt(ClsAll.IdGnt_Col(Col)).NomGnt.Length > 4 Then
                .Text = ClsGnt.lstGnt(ClsAll.IdGnt_Col(Col)).NomGnt.Substring(0, 4).Trim(" ")
            Else
                .Text = ClsGnt.lstGnt(ClsAll.IdGnt_Col(Col)).NomGnt
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes the text of every top button in the range, after CadreColForAll.
    ''' </summary>
    Public Sub Ecrire_AllBttnPrs(PremCol As Integer, DernCol As Integer)
        CadreColForAll(PremCol, DernCol)
        For col = PremCol To DernCol
            Ecrire_BttnPrs(col)
        Next
    End Sub

    ''' <summary>
    ''' Text, then colours, for one top button.
    ''' </summary>
    Public Sub Refresh_BttnPrs(Col As Integer)
        'Appel: Rafraichir_ControlEnCours() , Form_ALL.BttnRéduct_Click() , Creer_BttnPrs(), Ajustage() , 
        'Rafraichir_Threme() , Del_MaxZon() , Reset_ZoneSol() 
        Ecrire_BttnPrs(Col)
        Colorer_BttnPrs(Col)
    End Sub

    ''' <summary>
    ''' Loops Refresh_BttnPrs without passing the bounds through CadreColForAll; IniLang calls it
    ''' with DebColAll..FinColAll.
    ''' </summary>
    Public Sub Refresh_AllBttnPrs(PreCol As Integer, DerCol As Integer)
        'Appel : Dessiner() , Construire() 
        For col = PreCol To DerCol
            Refresh_BttnPrs(col)
        Next
    End Sub

    ''' <summary>
    ''' Image 0 marks the reduced state, image 1 the expanded one.
    ''' </summary>
    Private Sub Motif_BttnRéduct()
        If My.Settings.FormAllReduct Then BttnRéduct.ImageIndex = 0 Else BttnRéduct.ImageIndex = 1
    End Sub

    ''' <summary>
    ''' Toggles the reduced layout. Scrolling is first reset to 0 so positions are recomputed from
    ''' an unscrolled origin; this sits in a Try because assigning the scroll values can throw.
    ''' SautLblAll, the vertical gap under each line, becomes 2 when reduced (counter labels hidden)
    ''' or LblLLC_Hau + 8 otherwise, e.g. 22 for a 14-pixel label. The redraw below uses it.
    ''' </summary>
    Public Sub Réduct_FORM()
        My.Settings.FormAllReduct = Not My.Settings.FormAllReduct
        Try
            Me.HorizontalScroll.Value = 0
            Me.VerticalScroll.Value = 0
        Catch ex As Exception

        End Try

        If My.Settings.FormAllReduct Then SautLblAll = 2 Else SautLblAll = LblLLC_Hau + 8

        ' With no lines there is nothing to lay out, and only the button image changes.
        If LiDAllMax > 0 Then
            Dessiner()
            If FormANT IsNot Nothing Then FormANT.Dessiner()
            If FormATT IsNot Nothing Then FormATT.dessiner()
            ' The Recal flags tell the other forms to recompute, and PosiForm then places them.
            ' FormCop goes 10 pixels below this form's new bottom edge.
            RecalFormLLa = True
            If Not FormCop Is Nothing Then FormCop.Location = New Point(0, FormAll.Location.Y + FormAll.Size.Height + 10)
            RecalFormDgt = True
            RecalFormGnt = True
            RecalFormVac = True
            PosiForm()
        End If
        Motif_BttnRéduct()
    End Sub

    ''' <summary>
    ''' Keeps the main menu's check mark in step with the saved reduce state.
    ''' </summary>
    Private Sub BttnRéduct_Click(sender As System.Object, e As System.EventArgs) Handles BttnRéduct.Click
        Réduct_FORM()
        Form_AIN.TSMI_FormRéduct.Checked = My.Settings.FormAllReduct
    End Sub

    ''' <summary>
    ''' Places the reduce button at the top-left, inside the week-label strip.
    ''' </summary>
    Private Sub Refresh_BttnRéduct()
        With BttnRéduct
            .Location = New Point(0, 2)
            .Size = New Size(30, LblOtt_Hau - 2)
        End With
        Motif_BttnRéduct()
    End Sub

    ''' <summary>
    ''' Creates one top button. It starts one pixel left of the day label and is one pixel wider, so
    ''' it lines up with the cell buttons, which use the same -1 offset. Click and KeyDown are wired
    ''' so that modifier keys pressed on it reach BttnPrs_Click.
    ''' </summary>
    Private Sub Creer_BttnPrs(col As Integer)
        BttnPrs(col) = New Button
        With BttnPrs(col)
            .Location = New Point((col - DebColAll) * (BttnAllLLc_Lar + 3) - 1 + Décal_J, Hmrg_Bord_BttnPrs)
            .Size = New Size(BttnAllLLc_Lar + 1, BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "Prs_" & col
            .Font = New Font("Tahoma", TailleFontAllBttnPrs, FontStyle.Regular)

        End With
        Me.Controls.Add(BttnPrs(col))
        AddHandler BttnPrs(col).Click, AddressOf BttnPrs_Click
        AddHandler BttnPrs(col).KeyDown, AddressOf Touche_KeyDowned
    End Sub

    ''' <summary>
    ''' Paints the top buttons and cells of a column range with their non-selection colours.
    ''' DebF..FinF is the overlap of the visible range with PreColRet..DerColRet: visible 0..41 and
    ''' retained 7..34 give 7..34. Under CyclePartiel, retained columns outside PreCol..DerCol get
    ''' the partial-cycle colours, and the range itself gets primary or secondary colours. Cells go
    ''' through Effacer_BttnLLc, which ignores the selection.
    ''' </summary>
    Public Sub Effacer_ZoneSelect(PreCol As Integer, DerCol As Integer)
        '============================================================
        'Appel : BttnPrs_Click() , Rafraichir_ThemeMDI()
        Dim DebF As Integer      ' Début focus
        If DebColAll > ClsAll.PreColRet Then DebF = DebColAll Else DebF = ClsAll.PreColRet
        Dim FinF As Integer
        If FinColAll < ClsAll.DerColRet Then FinF = FinColAll Else FinF = ClsAll.DerColRet
        CadreColForAll(PreCol, DerCol)

        With ClsAll
            If .CyclePartiel Then
                For col = DebF To PreCol - 1
                    BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                    For lin = 0 To LiDAllMax - 1
                        Effacer_BttnLLc(col, lin)
                    Next
                Next
                For col = DerCol + 1 To FinF
                    BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel

                    For lin = 0 To LiDAllMax - 1
                        Effacer_BttnLLc(col, lin)
                    Next
                Next
            End If

            For col = PreCol To DerCol
                If .EstGnt_Primaire(col) Then
                    BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                    BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
                Else
                    BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                    BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
                End If

                For lin = 0 To LiDAllMax - 1
                    Effacer_BttnLLc(col, lin)
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Repaints every top button and cell of DebF..FinF with the selection-aware painters, so
    ''' PremKoall and DernKoall must already hold the new selection.
    ''' </summary>
    Public Sub Colorer_ZoneSelect()
        '============================================================
        'Appel : BttnPrs_Click() , Rafraichir_Session() 
        Dim DebF As Integer      ' Début focus
        If DebColAll > ClsAll.PreColRet Then DebF = DebColAll Else DebF = ClsAll.PreColRet
        Dim FinF As Integer
        If FinColAll < ClsAll.DerColRet Then FinF = FinColAll Else FinF = ClsAll.DerColRet
        For col = DebF To FinF
            Colorer_BttnPrs(col)
            For lin = 0 To LiDAllMax - 1
                Colorer_BttnLLc(col, lin)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Handles a click on a top button in this order: erase the old selection, compute the new one
    ''' from the clicked column and the modifier flags, paint it, refresh every open sibling form,
    ''' then run the data control over the new range. Nothing happens while input is off, while a
    ''' task runs, or when there are no lines.
    ''' </summary>
    Private Sub BttnPrs_Click(sender As System.Object, e As System.EventArgs)
        Dim New_ColPrimaire As Integer = 0
        Dim DebF As Integer      ' Début focus
        If DebColAll > ClsAll.PreColRet Then DebF = DebColAll Else DebF = ClsAll.PreColRet
        Dim FinF As Integer
        If FinColAll < ClsAll.DerColRet Then FinF = FinColAll Else FinF = ClsAll.DerColRet
        ' PageChange discards a Ctrl state captured before the page changed, so the click is
        ' treated as a plain click.
        If PageChange Then
            Ctrl_Ok = False
            PageChange = False
        End If
        If SaisieActive And Not ClsAll.TachEnCours And LiDAllMax > 0 Then
            ' The clicked button has focus when Click fires, so the focused column is the new
            ' anchor. The value 0 serves as the not-found marker.
            For col = DebF To FinF
                If BttnPrs(col).Focused Then
                    New_ColPrimaire = col
                    Exit For
                End If
            Next

            ' No focused button inside DebF..FinF: explain the allowed range (partial cycle, month
            ' or cycle) and fall back to the range's first column.
            If New_ColPrimaire = 0 Then
                If ClsAll.CyclePartiel Then MonDial_Ok("", La_select_sur_cyc_partiel_Txt, "", Ico_Finger) _
                    Else If CycleMensuel Then MonDial_Ok("", La_select_sur_mois_Txt, "", Ico_Finger) _
                    Else MonDial_Ok("", La_select_sur_cyc_Txt, "", Ico_Finger)
                New_ColPrimaire = DebF
            End If

            ' Effacer la zone sélectionnée
            '--------------------------------------------
            Effacer_ZoneSelect(PremKoall, DernKoall)

            ' Déterminer la nouvelle zone de sélection
            '--------------------------------------------
            If Ctrl_Ok Then
                ' Cliqué avec Ctrl
                ColCellEC = New_ColPrimaire
                ' Ctrl-click moves the current cell to the clicked column and hands it to the main
                ' form. If FormPar is open with ParEnCours equal to 21, Pointer_Prestat runs and
                ' focus returns to FormPar; otherwise Changer_Prestat runs. The selection bounds
                ' stay as they were.
                If FormPar Is Nothing Then
                    Form_AIN.Changer_Prestat()
                ElseIf FormPar.ParEnCours <> 21 Then
                    Form_AIN.Changer_Prestat()
                Else
                    Form_AIN.Pointer_Prestat()
                    FormPar.Focus()
                End If
                Ctrl_Ok = False
            Else
                ' Shift-click extends the existing selection: a column at or after PremKoall moves
                ' the end, an earlier column moves the start. With 10..12, Shift on 15 gives
                ' 10..15 and Shift on 5 gives 5..12. A plain click selects the single column.
                If Shift_Ok Then
                    If New_ColPrimaire >= PremKoall Then
                        DernKoall = New_ColPrimaire
                    Else
                        PremKoall = New_ColPrimaire
                    End If
                    Shift_Ok = False
                Else
                    PremKoall = New_ColPrimaire
                    DernKoall = New_ColPrimaire
                End If
            End If

            ' Colorer la nouvelle zone de sélection
            '--------------------------------------------
            Colorer_ZoneSelect()

            '-------------------------------------------------------
            'rafraichir les Forms ANT , ATT , LLa , Cop , Dgt , Gnt
            '-------------------------------------------------------
            If ClsAll.ModShared Then ClsAll.CptVisOtt_EstCptShared()
            ' After the repaint the shared state is updated first (mode counters, then
            ' INIT_VacAdispo), and only then are the open forms refreshed, so they read the new
            ' values.
            If ClsAll.ModLinear Then ClsAll.CptVisOtt_EstCptLinear()
            ClsAll.INIT_VacAdispo()
            If Not FormLLa Is Nothing Then FormLLa.Colorer_BttnVac()
            If Not FormATT Is Nothing Then
                If ClsAll.SelecTout Then
                    ClsAll.SelecTout = False
                    FormATT.Afficher_BttnSelecTout()
                End If
                FormATT.AllRefresh()
            End If
            If Not FormANT Is Nothing Then
                FormANT.Colorer_Bttn_Che()
                FormANT.AllRefresh()
            End If
            ' Read once and reused, so FormDgt, FormCop and the FormDAS branch all act on the same
            ' answer.
            Dim OneChangeFlex As Boolean = ClsAll.FlexInOneHasChanged
            If Not FormCop Is Nothing Then FormCop.CheckQuotas_Enabled()
            If Not FormDgt Is Nothing Then
                FormDgt.VAptitudes()
                If My_Settings_OptaVAD Then FormDgt.Montrer_AllUpDoV()
                If OneChangeFlex Then FormDgt.BullAide_Report()
            End If
            If Not FormCop Is Nothing Then If OneChangeFlex Then FormCop.Rafraichir_OptionVAD()
            If Not FormPar Is Nothing Then FormPar.Rafraichir_BilanCours(True)
            If Not FormDAS Is Nothing Then
                If My_Settings_OptaVAD Then If OneChangeFlex Then Form_AIN.Ouvrir_MEMDistrib()
                FormDAS.Rafraichir_GroupeVADVisOtt()
            End If
            If Not FormQAS Is Nothing Then
                FormQAS.IniLang_QuotaZon()
                FormQAS.Actu_ValQuotas()
            End If
            ' Runs the data control over the new selection and repaints every line's borders.
            ContrôlZon_LLcPln(PremKoall, DernKoall)
        Else
            ' Only the running-task case shows a message; the other refusals are silent.
            If ClsAll.TachEnCours Then MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)
        End If

    End Sub

#Region "Modif_BttnLLc"

    ''' <summary>
    ''' Default colours for a free, unforced cell outside the selection. Weekends take the
    ''' week-label colours. Columns inside PreColOtt..DerColOtt take the partial-cycle colour when
    ''' retained in a partial cycle; otherwise they take the free colour from ColAuj onward and the
    ''' past colour before it. Columns outside that range take the form's own colours.
    ''' </summary>
    Private Sub Colorer_BttnParDef(iCol As Integer, iLin As Integer)
        '======================================================================
        ' Appel : Effacer_BttnLLc() , Colorer_BttnLLc()
        With BttnLLC(iCol, iLin)
            If ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
            ElseIf iCol >= ClsBlp.PreColOtt And iCol <= ClsBlp.DerColOtt Then
                ' Les cellules de l'OTT normal
                If (ClsAll.CyclePartiel) And (iCol >= ClsAll.PreColRet And iCol <= ClsAll.DerColRet) Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                Else
                    If iCol >= ClsBlp.ColAuj Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                        BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnPass
                        BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnPass
                    End If
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
    End Sub

    ''' <summary>
    ''' Variant used when ColorBttn is on. Empty cells (IdTask = Id_TouVa) take the same background
    ''' chain as Colorer_BttnParDef, with text in the background colour so it is hidden. Cells with
    ''' a task take the ColorPoints entry at RangAptDeTask of their task, with black text.
    ''' </summary>
    Private Sub Colorer_BttnColoré(iCol As Integer, iLin As Integer)
        '=====================================================================
        ' Appel : Effacer_BttnLLc() , Colorer_BttnLLc()
        With BttnLLC(iCol, iLin)
            If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                'Couleur d'arrière plan bouton
                If ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                ElseIf iCol >= ClsBlp.PreColOtt And iCol <= ClsBlp.DerColOtt Then
                    ' Les cellules normales
                    If ClsAll.CyclePartiel And (iCol >= ClsAll.PreColRet And iCol <= ClsAll.DerColRet) Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    Else
                        If iCol >= ClsBlp.ColAuj Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnPass
                        End If
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                End If
                'Couleur du texte
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub

    ''' <summary>
    ''' Selection form of Colorer_BttnColoré: empty cells take the selection background with hidden
    ''' text, and cells with a task keep their task colour.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                ' Couleur d'arrière plan bouton
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                'Couleur du texte
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsAll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub

    ''' <summary>
    ''' Border by priority, first match wins: count defect, rule defect, CRespect False, attribution
    ''' defect, then (with ColorBttn) unavailable or forced, then filtered. Defects use the thick
    ''' CellABorder and the two middle cases 1 pixel. The filtered case changes only the colour and
    ''' keeps the previous size. Otherwise the border takes the background colour and disappears.
    ''' </summary>
    Private Sub Bordure_BttnLlc(iCol As Integer, iLin As Integer)
        ' Appel : Effacer_BttnLLc() , Colorer_BttnLLc()
        With BttnLLC(iCol, iLin)
            If ClsAll.LLcPln(iCol, iLin).DéfautCompt Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
                .FlatAppearance.BorderSize = CellABorder

            ElseIf ClsAll.LLcPln(iCol, iLin).DéfautReg Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
                .FlatAppearance.BorderSize = CellABorder
            ElseIf ClsAll.LLcPln(iCol, iLin).CRespect = False Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                .FlatAppearance.BorderSize = 1
            ElseIf ClsAll.LLcPln(iCol, iLin).DéfautAttrib Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
                .FlatAppearance.BorderSize = CellABorder
            ElseIf My.Settings.ColorBttn And (ClsAll.LLcPln(iCol, iLin).DDispo = False Or ClsAll.LLcPln(iCol, iLin).Forced) Then
                .FlatAppearance.BorderColor = Color.DarkGray
                .FlatAppearance.BorderSize = 1
            ElseIf ClsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
            Else
                ' FlatAppearance rejects Color.Transparent as a border colour by throwing, so a
                ' transparent background leaves the border as it was.
                If .BackColor <> Color.Transparent Then
                    .FlatAppearance.BorderColor = .BackColor
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Paints a cell as if it were outside the selection, in this order: filtered (free or blocked
    ''' colours), unavailable, free and forced (external or forced colours), free (ColorBttn variant
    ''' or default), not free (blocked). Empty cells then hide their text. The border is set last
    ''' because its fallback copies the background just chosen.
    ''' </summary>
    Private Sub Effacer_BttnLLc(iCol As Integer, iLin As Integer)
        ' Appel : Effacer_ZoneSelect() , BordurLinOfContrôl()
        With BttnLLC(iCol, iLin)
            If ClsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                If ClsAll.LLcPln(iCol, iLin).LLibre Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                End If
            ElseIf Not ClsAll.LLcPln(iCol, iLin).DDispo Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            Else
                If ClsAll.LLcPln(iCol, iLin).LLibre Then
                    If ClsAll.LLcPln(iCol, iLin).Forced Then
                        If ClsAll.LLcPln(iCol, iLin).Externe Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                            BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                            BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                        End If
                    Else
                        If My.Settings.ColorBttn Then
                            Colorer_BttnColoré(iCol, iLin)
                        Else
                            Colorer_BttnParDef(iCol, iLin)
                        End If
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                    BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                End If
            End If
            ' ----------------------Nettoyer les cellules intercalaires----------------
            If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then BttnLLC(iCol, iLin).ForeColor = .BackColor

            Bordure_BttnLlc(iCol, iLin)

        End With
    End Sub

    ''' <summary>
    ''' Normal cell painter, with the same order as Effacer_BttnLLc. The difference is that free,
    ''' unforced cells inside PremKoall..DernKoall get the selection colours, or their task colour
    ''' with ColorBttn. Most refresh paths end here.
    ''' </summary>
    Public Sub Colorer_BttnLLc(iCol As Integer, iLin As Integer)
        '=================================================================
        With BttnLLC(iCol, iLin)
            If ClsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                If ClsAll.LLcPln(iCol, iLin).LLibre Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                End If
            ElseIf Not ClsAll.LLcPln(iCol, iLin).DDispo Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
            Else
                If ClsAll.LLcPln(iCol, iLin).LLibre Then
                    If ClsAll.LLcPln(iCol, iLin).Forced Then
                        If ClsAll.LLcPln(iCol, iLin).Externe Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                            BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                            BttnLLC(iCol, iLin).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                        End If
                    Else
                        If (iCol >= PremKoall) And (iCol <= DernKoall) Then
                            If My.Settings.ColorBttn Then
                                Colorer_BttnSelectColoré(iCol, iLin)
                            Else
                                'Couleur d'arrière plan bouton
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                                'Couleur du texte
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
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
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                End If
            End If
            ' ----------------------Nettoyer les cellules intercalaires----------------
            If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then .ForeColor = .BackColor

            Bordure_BttnLlc(iCol, iLin)
        End With
    End Sub

    ''' <summary>
    ''' Painter for the zone shown while a solution is sought or displayed; while a task runs it
    ''' shows the SolTry.KolPln task instead of IdTask. With ColorBttn: empty cells take
    ''' BCoulFormAllBttnZoneSol, or the blocked colour when not free outside a task, with hidden
    ''' text; filtered cells take the filtered colours; others take their task colour. Without
    ''' ColorBttn, every cell takes the zone colours and only empty ones hide their text. The border
    ''' follows the background unless CRespect is False.
    ''' </summary>
    Private Sub Colorer_BttnZoneSol(iCol As Integer, iLin As Integer)
        ' Appel :  Rafraichir_AllBttnLLc() , Colorer_BttnZoneSol_Only()
        '===========================================================
        With BttnLLC(iCol, iLin)
            If My.Settings.ColorBttn Then
                If ClsAll.TachEnCours Then
                    If ClsAll.SolTry.KolPln(iCol, iLin) = ClsVac.Id_TouVa Then
                        ' La couleur d'arrière plan bouton
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                        'La couleur du texte
                        .ForeColor = .BackColor

                    Else
                        'La couleur de fond du bouton
                        If ClsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                            'bouton filtré par un engagement
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                        Else
                            .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsAll.SolTry.KolPln(iCol, iLin)))
                            'La couleur du texte
                            .ForeColor = Color.Black
                        End If
                    End If
                Else
                    If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                        'La couleur de fond de bouton
                        If ClsAll.LLcPln(iCol, iLin).LLibre Then .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol Else .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                        'La couleur du texte
                        .ForeColor = .BackColor
                    Else
                        'La couleur de fond du bouton
                        If ClsAll.LLcPln(iCol, iLin).FiltraV > 0 Then
                            'bouton filtré par un engagement
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnFiltré
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré
                        Else
                            .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsAll.LLcPln(iCol, iLin).IdTask))
                            .ForeColor = Color.Black
                        End If
                    End If
                End If
            Else
                'La couleur de fond de bouton
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSol
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSol
                If ClsAll.TachEnCours Then
                    If ClsAll.SolTry.KolPln(iCol, iLin) = ClsVac.Id_TouVa Then
                        .ForeColor = .BackColor
                    End If
                Else
                    If ClsAll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                        .ForeColor = .BackColor
                    End If
                End If
            End If
            If ClsAll.LLcPln(iCol, iLin).CRespect Then
                If .BackColor <> Color.Transparent Then .FlatAppearance.BorderColor = .BackColor
            Else
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
            End If

        End With

    End Sub

    ''' <summary>
    ''' Repaints only the free cells of the selection with the zone painter, line by line.
    ''' </summary>
    Public Sub Colorer_BttnZoneSol_Only()
        '==================================================
        For lin = 0 To LiDAllMax - 1
            For col = PremKoall To DernKoall
                If ClsAll.LLcPln(col, lin).LLibre Then Colorer_BttnZoneSol(col, lin)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Counter label colours. With both counters hidden, the text takes the background colour. A
    ''' cell whose LLcMaxMns differs from MaxMnsParJourForm takes the forced colours and nothing
    ''' further is applied. Otherwise the order is: negative annex, positive annex, line flagged by
    ''' DgtRen, then today-or-later versus past colours. Last, red text marks the boundary the
    ''' current TypeCompt uses.
    ''' </summary>
    Public Sub Colorer_LblLLc(iCol As Integer, iLin As Integer)
        '=================================================================
        With LblLLC(iCol, iLin)

            If VoirTotJ Or VoirTotN Then
                ' Greater or smaller simply means different; this check comes first and returns
                ' early.
                If ClsAll.LLcPln(iCol, iLin).LLcMaxMns > MaxMnsParJourForm Or ClsAll.LLcPln(iCol, iLin).LLcMaxMns < MaxMnsParJourForm Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                    Exit Sub
                End If
                If ClsAll.LLcPln(iCol, iLin).ComptAnn < 0 Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulLLcAnnexeNeg
                    .ForeColor = QlsClr.ThèmEnCours.FCoulLLcAnnexe
                ElseIf ClsAll.LLcPln(iCol, iLin).ComptAnn > 0 Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulLLcAnnexePos
                    .ForeColor = QlsClr.ThèmEnCours.FCoulLLcAnnexe
                ElseIf ClsAll.DgtRen(iLin) Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    If iCol >= ClsBlp.ColAuj Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLbl
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLbl
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                    End If
                    Select Case TypeCompt
                        Case Is = 2
                            '.................................
                            '---------------------------------
                            '  Ecrire en rouge la cellule des dimanches
                            '---------------------------------
                            If ClsAll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then .ForeColor = Color.Red
                        ' The last day of a month is the day whose next day is the 1st: 31 January
                        ' is red, 30 January is not.
                        Case Is = 3
                            ' Ecrire en rouge le total de fin de mois
                            If ClsAll.JrsPln(iCol).AddDays(1).Day = 1 Then .ForeColor = Color.Red
                        Case Is = 4
                            ' Ecrire en rouge le veille des nouveaux cycles
                            ' Ecrire en rouge si limite cyclique

                            If CycleMensuel Then
                                ' End of a run: the cell holds a task or an annex and is
                                ' available, and the next cell is either empty with no annex or
                                ' unavailable. A Monday task followed by an empty Tuesday turns
                                ' Monday red. An occupied last visible column is always red.
                                ' Unoccupied cells keep the colour set above.
                                With ClsAll.LLcPln(iCol, iLin)
                                    If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn <> 0) And .DDispo Then
                                        If iCol < FinColAll Then
                                            If ClsAll.LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa And ClsAll.LLcPln(iCol + 1, iLin).ComptAnn = 0 _
                                                 Or ClsAll.LLcPln(iCol + 1, iLin).DDispo = False _
                                                 Then LblLLC(iCol, iLin).ForeColor = Color.Red Else LblLLC(iCol, iLin).ForeColor = Color.Black
                                        Else
                                            LblLLC(iCol, iLin).ForeColor = Color.Red
                                        End If
                                    End If
                                End With
                            Else
                                ' Outside monthly mode the cycle edges are marked: the column just
                                ' before PreColOtt and the column DerColOtt.
                                If iCol = ClsBlp.PreColOtt - 1 Or iCol = ClsBlp.DerColOtt Then .ForeColor = Color.Red
                            End If
                        ' Same run-end rule, applied in every mode.
                        Case Is = 5
                            '  Ecrire en rouge si limite cyclique
                            With ClsAll.LLcPln(iCol, iLin)
                                If (.IdTask <> ClsVac.Id_TouVa Or .ComptAnn <> 0) And .DDispo Then
                                    If iCol < FinColAll Then
                                        If ClsAll.LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa And ClsAll.LLcPln(iCol + 1, iLin).ComptAnn = 0 _
                                             Or ClsAll.LLcPln(iCol + 1, iLin).DDispo = False _
                                             Then LblLLC(iCol, iLin).ForeColor = Color.Red Else LblLLC(iCol, iLin).ForeColor = Color.Black
                                    Else
                                        LblLLC(iCol, iLin).ForeColor = Color.Red
                                    End If
                                End If
                            End With
                    End Select

                End If
            Else
                .ForeColor = .BackColor
            End If
        End With

    End Sub

#End Region

    ''' <summary>
    ''' Shared KeyDown handler for the top buttons and cells. It stores the modifier keys for the
    ''' next click or mouse-down, except while a task runs. Handled = True stops the control from
    ''' acting on the key itself.
    ''' </summary>
    Private Sub Touche_KeyDowned(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' Appel :   BttnPrs_Click() , LblJrs_Click()

        If Not ClsAll.TachEnCours Then
            Shift_Ok = e.Shift
            Ctrl_Ok = e.Control
            Alt_Ok = e.Alt
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Axis highlight, only when ReperAxes is on and there are at least two lines. The pointed cell
    ''' is found by comparing the sender's Location with every created cell, and the previous point
    ''' is kept in Old_ for BttnLLc_MouseLeave. The column's top button always takes the axis
    ''' colours; its day and total labels do so only outside a task. The sibling forms mark the
    ''' line.
    ''' </summary>
    Private Sub BttnLLc_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        If My.Settings.ReperAxes And LiDAllMax > 1 Then
            Old_ColPoint = New_ColPoint
            Old_LinPoint = New_LinPoint
            Dim leftP As Integer = sender.Location.X
            Dim topP As Integer = sender.Location.y
            For Col = 0 To ColMaxAll
                For Lin = 0 To LiDAllMax - 1
                    If Not BttnLLC(Col, Lin) Is Nothing Then
                        With BttnLLC(Col, Lin)
                            If leftP = .Location.X And topP = .Location.Y Then
                                New_ColPoint = Col
                                New_LinPoint = Lin
                                ' Exit For leaves only the line loop; the column loop keeps
                                ' checking.
                                Exit For
                            End If
                        End With
                    End If
                Next
            Next

            If Not FormANT Is Nothing Then FormANT.Pointer_Ligne(New_LinPoint)
            If Not FormATT Is Nothing Then FormATT.Pointer_Ligne(New_LinPoint)

            If Not ClsAll.TachEnCours Then
                With LblJrs(New_ColPoint)
                    .BackColor = My.Settings.BCoulAxes
                    .ForeColor = My.Settings.FCoulAxes
                End With
                With LblTot(New_ColPoint)
                    .BackColor = My.Settings.BCoulAxes
                    .ForeColor = My.Settings.FCoulAxes
                End With
            End If
            With BttnPrs(New_ColPoint)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
        End If
    End Sub

    Private Sub BttnLLc_MouseLeave(sender As Object, e As System.EventArgs)
        Dim DepCol, DepLin, FinCol, FinLin As Integer
        DepCol = Old_ColPoint - 4
        FinCol = Old_ColPoint + 4
        DepLin = Old_LinPoint - 2
        FinLin = Old_LinPoint + 2

        If My.Settings.ReperAxes And LiDAllMax > 1 Then
            If DepCol < 0 Then DepCol = 0
            If FinCol > ColMaxAll Then FinCol = ColMaxAll
            If DepLin < 0 Then DepLin = 0
            If FinLin > LiDAllMax - 1 Then FinLin = LiDAllMax - 1

            If Not FormANT Is Nothing Then
                For lin As Integer = DepLin To FinLin
                    FormANT.Dépointer_Ligne(lin)
                Next
            End If

            If Not ClsAll.TachEnCours Then
                For col As Integer = DepCol To FinCol
                    Colorer_LblJrs(col)
                Next
            End If

            For col As Integer = DepCol To FinCol
                Colorer_BttnPrs(col)
            Next

            If Not FormATT Is Nothing Then
                For lin As Integer = DepLin To FinLin
                    FormATT.Colorer_CptAtt(lin)
                    FormATT.Colorer_CptVis(lin)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reloads the stored state through MisEnAll, then refreshes every column here and every open
    ''' sibling form.
    ''' </summary>
    Public Sub Reset_Planning()
        ClsAll.MisEnAll()
        AllRefresh(0, ColMaxAll, False)
        If Not FormANT Is Nothing Then FormANT.AllRefresh()
        If Not FormATT Is Nothing Then FormATT.AllRefresh()
        If Not FormLLa Is Nothing Then FormLLa.Rafraichir()
        If Not FormDgt Is Nothing Then FormDgt.VAptitudes()
        If Not FormDAS Is Nothing Then
            FormDAS.Vaptitudes()
            FormDAS.DessinAll_BttnBloqLin()
            FormDAS.ColorAll_BttnPre()
        End If
        If Not FormSta Is Nothing Then FormSta.Rafraichir_FromALL(0, ColMaxAll)
        If Not FormPar Is Nothing Then FormPar.Rafraichir_BilanCours(False)
    End Sub

    ''' <summary>
    ''' Reports whether the reference cell moved on screen since the last call, and caches its new
    ''' position. The reference cell is on the last line, at column DebAFocus, or PreColOtt when
    ''' that setting is 0. Returns False when that button has not been created.
    ''' </summary>
    Private Function BttnRefAsMoved() As Boolean
        '===========================================
        Dim ColRef As Integer
        If My.Settings.DebAFocus > 0 Then ColRef = My.Settings.DebAFocus Else ColRef = ClsBlp.PreColOtt

        If Not BttnLLC(ColRef, LiDAllMax - 1) Is Nothing Then
            With BttnLLC(ColRef, LiDAllMax - 1)
                If PointToScreen(.Location).X <> LocXBttnRef _
                   Or PointToScreen(.Location).Y <> LocYBttnRef Then
                    LocXBttnRef = PointToScreen(.Location).X
                    LocYBttnRef = PointToScreen(.Location).Y
                    Return True
                Else
                    Return False
                End If
            End With
        End If
        Return False

    End Function

    ''' <summary>
    ''' Accepts only text data, shown as Copy. Anything else, or a pending one-shot refusal, shows
    ''' no effect.
    ''' </summary>
    Private Sub BttnLLC_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs)
        If DragDropPourRien Then
            e.Effect = DragDropEffects.None
            DragDropPourRien = False
        ElseIf e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Completes a drag started in BttnLLc_MouseDown. The dragged text is the task name, and the
    ''' target cell is found by matching the sender's location. Another line in the same column
    ''' swaps the two cells; another column copies the task into the target. A successful drop
    ''' repaints and controls the touched cells and refreshes the counters and sibling forms. An
    ''' unknown task name offers to reset the source cell.
    ''' </summary>
    Private Sub BttnLLC_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs)
        'Appel : Drag & Drop
        '-----------------------------------------
        Dim VacIndex As Integer
        Dim ColArrivée As Integer
        Dim LinArrivée As Integer
        Dim CorrectDepos As Boolean = False
        Dim Baliseur_OK As Boolean = False
        Dim iColDép As Integer
        Dim iColFin As Integer
        Dim xArr As Integer
        Dim yArr As Integer

        If SaisieActive Then
            ' The first two and last two columns are never searched, so a drop there leaves
            ' Baliseur_OK False and only shows the margin message.
            If DebColAll < 2 Then iColDép = 2 Else iColDép = DebColAll
            If FinColAll > ColMaxAll - 2 Then iColFin = ColMaxAll - 2 Else iColFin = FinColAll

            'Retrouver les index de la cellule d'arrivée
            xArr = sender.location.x
            yArr = sender.location.y
            ' Input stays off until the end of the method, so a mouse-down or drop arriving
            ' meanwhile is ignored.
            SaisieActive = False
            For col = iColDép To iColFin
                For lin = 0 To LiDAllMax - 1
                    With BttnLLC(col, lin)
                        If xArr = .Location.X And yArr = .Location.Y Then
                            ColArrivée = col
                            LinArrivée = lin
                            ' A drop back on its own cell leaves CorrectDepos False and changes
                            ' nothing.
                            CorrectDepos = (ColArrivée <> ColBttnDep) Or (LinArrivée <> LinBttnDep)
                            Baliseur_OK = True
                            Exit For
                        End If
                    End With
                Next
            Next
            ' The source becomes the current cell before the task lookup; on success the target
            ' replaces it further down.
            ColCellEC = ColBttnDep
            LinCellEC = LinBttnDep
            ' Index_LstVac returns -1 for a name not in the list, which leads to the reset dialog
            ' further down.
            VacIndex = ClsVac.Index_LstVac(e.Data.GetData(DataFormats.Text).ToString)

            If CorrectDepos And VacIndex > -1 Then
                With ClsAll
                    ' Columns inside the solution being computed cannot be edited.
                    If .InTheSolEnCours(ColArrivée) Then
                        MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                    Else
                        'Chercher une destination possible d'arrivée
                        If ColBttnDep = ColArrivée Then 'Vacation arrivant dans sa propre colonne
                            If LinBttnDep <> LinArrivée Then 'Déplace une vacation dans sa propre colonne
                                ' Both cells of a swap must have no external dependency. INV_LLCLL
                                ' receives the source line, the dragged task, the target line and
                                ' the target's current task.
                                If .NoDependFromExt(ColArrivée, LinBttnDep) _
                                   And .NoDependFromExt(ColArrivée, LinArrivée) Then
                                    CorrectDepos = .INV_LLCLL(ColArrivée, LinBttnDep, VacIndex, LinArrivée, .LLcPln(ColArrivée, LinArrivée).IdTask)
                                Else
                                    CorrectDepos = False
                                    MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                                End If
                            Else
                                CorrectDepos = False
                            End If
                        Else
                            If .NoDependFromExt(ColArrivée, LinArrivée) Then
                                ' A copy across columns checks only the target. The last argument
                                ' is True when the source cell was both forced and external.
                                CorrectDepos = .MAJ_LLCLL(ColArrivée, LinArrivée, VacIndex, .LLcPln(ColBttnDep, LinBttnDep).Forced And .LLcPln(ColBttnDep, LinBttnDep).Externe)
                            Else
                                CorrectDepos = False
                                MonDial_Ok(Action_Cancelled_Txt, LaCellulEstliée_Txt, "", Ico_Interdiction)
                            End If
                        End If
                        If CorrectDepos Then
                            Colorer_LblJrs(ColArrivée)
                            Rafraichir_BttnLLc(ColArrivée, LinArrivée)
                            ' The target is controlled with messages. The source of a same-column
                            ' swap is controlled silently, so only one message appears.
                            ContrôlLinWeek_LLcPln(ColArrivée, LinArrivée, True)
                            If ColBttnDep = ColArrivée And LinBttnDep <> LinArrivée Then
                                Rafraichir_BttnLLc(ColArrivée, LinBttnDep)
                                ContrôlLinWeek_LLcPln(ColArrivée, LinBttnDep, False)
                            End If
                            ' The mouse-down that started the drag calls Voir_FormLLa once
                            ' DoDragDrop returns. This makes that call's control run without
                            ' messages, and Voir_FormLLa then resets the flag.
                            ControlByFormLla = False
                            ' Zone data is updated for the source and target columns on the target
                            ' line.
                            .Rafraichir_LinZon(ColBttnDep, ColBttnDep, LinArrivée)
                            .Rafraichir_LinZon(ColArrivée, ColArrivée, LinArrivée)
                            Rafraichir_Compteurs()
                            If Not FormANT Is Nothing Then
                                FormANT.AllRefresh()
                                FormANT.Colorer_Bttn_Che()
                            End If
                            If Not FormATT Is Nothing Then FormATT.Rafraichir_CptAtt()
                            If Not FormDgt Is Nothing Then FormDgt.VAptitudes()
                            If Not FormDAS Is Nothing Then FormDAS.Vaptitudes()
                            If Not FormPar Is Nothing Then FormPar.Rafraichir_BilanCours(False)
                            If Not FormSta Is Nothing Then FormSta.Rafraichir()
                            ColCellEC = ColArrivée
                            LinCellEC = LinArrivée
                        End If
                    End If
                End With

            Else
                ' Unknown task name: ask whether to reset the source cell, then repaint it.
                If VacIndex < 0 Then
                    If MonDial_OuiNon(Action_Cancelled_Txt, Tâche_Inconnue_Txt & " [ " & e.Data.GetData(DataFormats.Text).ToString & " ].", Init_Cellule_Txt, Ico_Interdiction) Then
                        ClsAll.LLcPln(ColBttnDep, LinBttnDep).ResetAll()
                        Rafraichir_BttnLLc(ColBttnDep, LinBttnDep)
                    End If
                End If
            End If
            ' Target not found among the editable columns: tell the user to change margin columns
            ' through the planning menu (month or cycle change).
            If Not Baliseur_OK Then
                If CycleMensuel Then
                    MonDial_Ok("", Pour_une_action_a_la_marge_Txt, Menu_Txt & Form_AIN_MenuPlanning_txt & "  ⌲  " & Form_AIN_ChangerDeMois_Txt, Ico_Finger)
                Else
                    MonDial_Ok("", Pour_une_action_a_la_marge_Txt, Menu_Txt & Form_AIN_MenuPlanning_txt & "  ⌲  " & Form_AIN_ChangerDeCycle_Txt, Ico_Finger)
                End If
            End If
            SaisieActive = True
        End If
    End Sub

    ''' <summary>
    ''' Copies a cell's state into its block record in ClsBlp, found through RefCll (IdBlc, IdCol,
    ''' IdLin), and saves that block. A negative index skips everything and returns False. With
    ''' PlanTempo set nothing is written, but the result is True. Any exception during the copy or
    ''' save returns False, which callers use to undo their change.
    ''' </summary>
    Private Function SaveBloc(iCol As Integer, iLin As Integer) As Boolean
        Dim OK As Boolean = False

        With ClsAll.LLcPln(iCol, iLin).RefCll
            If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                Try

                    If Not ClsAll.PlanTempo Then
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).NomVac = ClsVac.lstVac(ClsAll.LLcPln(iCol, iLin).IdTask).NomVac
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllDDispo = ClsAll.LLcPln(iCol, iLin).DDispo
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllForcée = ClsAll.LLcPln(iCol, iLin).Forced
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = ClsAll.LLcPln(iCol, iLin).LLibre
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).FiltraVac = ClsAll.LLcPln(iCol, iLin).FiltraV
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllExterne = ClsAll.LLcPln(iCol, iLin).Externe
                        ' The annex counter is stored through MnsEnMhr rather than as the raw
                        ' integer.
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CptAnnexe = MnsEnMhr(ClsAll.LLcPln(iCol, iLin).ComptAnn)
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CRespect = ClsAll.LLcPln(iCol, iLin).CRespect
                        ClsBlp.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CllMaxMns = ClsAll.LLcPln(iCol, iLin).LLcMaxMns
                        ClsBlp.Enreg_Bloc(.IdBlc)
                    End If
                    OK = True
                Catch ex As Exception
                    OK = False
                End Try
            End If
        End With
        Return OK
    End Function

    ''' <summary>
    ''' Toggles a cell's free state and saves it. The call is refused silently when the cell has an
    ''' external dependency or its column is in the solution being computed. CRespect is forced True
    ''' for the save. On success the cell becomes current, CoBloq mirrors the new LLibre and the
    ''' current-cell refresh runs. On failure both flags return to their old values.
    ''' </summary>
    Private Sub CheckCLLibérée_CheckedChanged(iCol As Integer, iLin As Integer)
        With ClsAll
            If .NoDependFromExt(iCol, iLin) Then
                If Not .InTheSolEnCours(iCol) Then
                    With .LLcPln(iCol, iLin)
                        .LLibre = Not .LLibre
                        Dim RestitEtat_CRespect As Boolean
                        RestitEtat_CRespect = .CRespect
                        .CRespect = True
                        If SaveBloc(iCol, iLin) Then
                            ColCellEC = iCol
                            LinCellEC = iLin
                            .CoBloq = .LLibre
                            Rafraichir_LLcEnCours()
                        Else
                            .LLibre = Not .LLibre
                            .CRespect = RestitEtat_CRespect
                        End If
                    End With
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Toggles a cell's availability and saves it. Becoming available empties the task; becoming
    ''' unavailable with a task first hands it back through RestitAptAPrs. The other flags are then
    ''' saved aside and reset: no annex, free, not external, not forced, not filtered, CRespect
    ''' True. If SaveBloc fails, task, availability and flags are restored, and the column's PrsPln
    ''' and top button are recomputed.
    ''' </summary>
    Private Sub CheckDDispo_CheckedChanged(iCol As Integer, iLin As Integer)
        '===================================================================
        With ClsAll
            If .NoDependFromExt(iCol, iLin) Then
                If Not .InTheSolEnCours(iCol) Then
                    With .LLcPln(iCol, iLin)
                        Dim DernTask As Integer = .IdTask
                        Dim RestitEtat_ComptAnn As Integer
                        Dim RestitEtat_LLibre As Boolean
                        Dim RestitEtat_Externe As Boolean
                        Dim RestitEtat_Forced As Boolean
                        Dim RestitEtat_Filtred As Integer
                        Dim RestitEtat_CRespect As Boolean

                        .DDispo = Not .DDispo
                        If .DDispo Then
                            'Si devient disponible
                            .IdTask = ClsVac.Id_TouVa

                        Else
                            'Si devient Indisponible
                            '-----------------------
                            If Not .IdTask = ClsVac.Id_TouVa Then ClsAll.RestitAptAPrs(.Coll, .LLin)
                        End If
                        ' The copies are taken after the availability toggle, so a failed save
                        ' restores the flags as they were before this call.
                        RestitEtat_ComptAnn = .ComptAnn
                        RestitEtat_LLibre = .LLibre
                        RestitEtat_Externe = .Externe
                        RestitEtat_Forced = .Forced
                        RestitEtat_Filtred = .FiltraV
                        RestitEtat_CRespect = .CRespect

                        .ComptAnn = 0
                        .LLibre = True
                        .Externe = False
                        .Forced = False
                        .FiltraV = 0
                        .CRespect = True

                        If SaveBloc(iCol, iLin) Then
                            ColCellEC = iCol
                            LinCellEC = iLin
                            Rafraichir_LLcEnCours()
                        Else
                            .IdTask = DernTask
                            .DDispo = Not .DDispo
                            .ComptAnn = RestitEtat_ComptAnn
                            .LLibre = RestitEtat_LLibre
                            .Externe = RestitEtat_Externe
                            .Forced = RestitEtat_Forced
                            .FiltraV = RestitEtat_Filtred
                            .CRespect = RestitEtat_CRespect
                            ClsAll.ACTU_PrsPln(iCol)
                            Colorer_BttnPrs(iCol)
                        End If
                    End With
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Cell mouse-down. Finds the focused cell among the visible columns, never searching the first
    ''' two or last two. Ctrl or Alt, on a line DgtLib allows, acts on the span between the current
    ''' cell and the clicked one on the current line. A plain left press starts a drag of the cell's
    ''' text. Afterwards the cell editor form is shown and the button selected again.
    ''' </summary>
    Private Sub BttnLLc_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        '=================================================================
        '  Déterminer les Coordonnées du "BttnLLc"
        '=================================================================
        Dim iCol As Integer
        Dim iLin As Integer
        Dim iCol0, iColf As Integer
        Dim CoordOk As Boolean = False
        ControlNameSelected = "BttnLLc"

        If SaisieActive And Not ClsAll.TachEnCours Then
            ' Same column limits as BttnLLC_DragDrop, so a press in the margin columns shows the
            ' margin message.
            If DebColAll < 2 Then iCol0 = 2 Else iCol0 = DebColAll
            If FinColAll > ColMaxAll - 2 Then iColf = ColMaxAll - 2 Else iColf = FinColAll
            For i = iCol0 To iColf
                For j = 0 To LiDAllMax - 1
                    If BttnLLC(i, j).Focused Then
                        iCol = i
                        iLin = j
                        CoordOk = True
                        Exit For
                    End If
                Next
            Next
            ' Same stale-Ctrl reset as in BttnPrs_Click.
            If PageChange Then
                Ctrl_Ok = False
                PageChange = False
            End If

            If CoordOk Then
                If (Ctrl_Ok Or Alt_Ok) Then
                    '------------------------------------
                    ' On demande open/close du bouton--->
                    '------------------------------------
                    If ClsAll.DgtLib(iLin) Then
                        If Ctrl_Ok Then
                            'Ouvrir/fermer un bouton (vacation)
                            '----------------------------------
                            If LinCellEC = iLin Then
                                ' Acts only when the click is on the current cell's line. The span
                                ' runs from the smaller column to the larger, swapping iCol if
                                ' needed: current 10 and click 14 give 10..14, click 7 gives
                                ' 7..10. Each available, unforced cell in it toggles its free
                                ' state.
                                Dim DebZon As Integer
                                If iCol > ColCellEC Then
                                    DebZon = ColCellEC
                                Else
                                    DebZon = iCol
                                    iCol = ColCellEC
                                End If
                                For LoopCol = DebZon To iCol
                                    With ClsAll.LLcPln(LoopCol, iLin)
                                        If .DDispo Then
                                            If Not .Forced Then CheckCLLibérée_CheckedChanged(LoopCol, iLin)
                                        End If
                                    End With
                                Next
                                If Not FormLLa Is Nothing Then FormLLa.Rafraichir()
                            End If
                            Ctrl_Ok = False
                        End If
                        If Alt_Ok Then
                            'Mettre disponible/indisponible
                            '------------------------------
                            If LinCellEC = iLin Then
                                ' Same span rule; every cell in it toggles its availability,
                                ' forced cells included.
                                Dim DebZon As Integer
                                If iCol > ColCellEC Then
                                    DebZon = ColCellEC
                                Else
                                    DebZon = iCol
                                    iCol = ColCellEC
                                End If
                                For LoopCol = DebZon To iCol
                                    CheckDDispo_CheckedChanged(LoopCol, iLin)
                                Next
                                If Not FormLLa Is Nothing Then FormLLa.Rafraichir()
                                If Not FormPar Is Nothing Then FormPar.Rafraichir_BilanCours(False)
                            End If
                            Alt_Ok = False
                        End If
                    Else ' non du >  If ClsAll.DgtLib(Lin) Then
                        MonDial_Ok("", LBase.La_ligne_est_bloquée_Txt, "", Ico_Finger)
                    End If
                Else
                    If e.Button = MouseButtons.Left Then
                        ' Autoriser le Drag&Drop)
                        '------------------------------------------------
                        ColBttnDep = iCol
                        LinBttnDep = iLin
                        ColCellEC = iCol : LinCellEC = iLin ' As the drop on itself does; Mono drops nothing on a click without motion.
                        ' DoDragDrop blocks until the drop ends, so BttnLLC_DragDrop has already
                        ' run when the lines below execute.
                        BttnLLC(iCol, iLin).DoDragDrop(BttnLLC(iCol, iLin).Text, DragDropEffects.Copy)
                    End If
                End If
                ' Shows and refreshes the editor form for the current cell and runs its line
                ' control.
                Voir_FormLLa()
                BttnLLC(iCol, iLin).Select()
            Else
                If CycleMensuel Then
                    MonDial_Ok("", Pour_une_action_a_la_marge_Txt, Menu_Txt & Form_AIN_MenuPlanning_txt & "  ⌲  " & Form_AIN_ChangerDeMois_Txt, Ico_Finger)
                Else
                    MonDial_Ok("", Pour_une_action_a_la_marge_Txt, Menu_Txt & Form_AIN_MenuPlanning_txt & "  ⌲  " & Form_AIN_ChangerDeCycle_Txt, Ico_Finger)
                End If
            End If
            ' A cell whose CRespect is False clears the palette target, so a palette choice made
            ' right after does not recolour cell buttons.
            If Not ClsAll.LLcPln(iCol, iLin).CRespect Then ControlNameSelected = ""
        Else
            If ClsAll.TachEnCours Then
                MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the remembered cell back only if it is still inside the visible columns and the
    ''' existing lines.
    ''' </summary>
    Public Sub Focuser_CellEnCours()
        If ColPrefoc >= DebColAll And ColPrefoc <= FinColAll _
        And LinPrefoc >= 0 And LinPrefoc < LiDAllMax Then
            ColCellEC = ColPrefoc
            LinCellEC = LinPrefoc
        End If
    End Sub

    ''' <summary>
    ''' Remembers the current cell, then creates the editor form once as an MDI child, placing every
    ''' form again when it is new. It refreshes and activates the form and controls the current
    ''' line: the whole line when FormMES is open with ChoixTitre 0, otherwise the week around the
    ''' current cell.
    ''' </summary>
    Private Sub Voir_FormLLa()
        ColPrefoc = ColCellEC
        LinPrefoc = LinCellEC
        If Not FormDgt Is Nothing Then FormDgt.Rafraichir_GroupPlanifParCell()
        If FormLLa Is Nothing Then
            FormLLa = New Form_LLa With {
                .MdiParent = FormParent
            }
            PosiForm()
        End If
        FormLLa.Rafraichir()

        FormLLa.Visible = True : FormLLa.Activate()
        If Not FormMES Is Nothing Then
            If FormMES.ChoixTitre = 0 Then
                ContrôlLin_LLcPln(LinCellEC, ControlByFormLla)
            Else
                ContrôlLinWeek_LLcPln(ColCellEC, LinCellEC, ControlByFormLla)
            End If
        Else
            ContrôlLinWeek_LLcPln(ColCellEC, LinCellEC, ControlByFormLla)
        End If
        ControlByFormLla = True
    End Sub

    ''' <summary>
    ''' Works in two passes on the hidden reference button. First, at 10 points, it finds the widest
    ''' task name among list entries from index 1 on; entry 0 is used only if none is wider. Then it
    ''' grows the font from 2 until that name is wider than LarBttnFormAll and steps back one size,
    ''' so the longest name fits the unstretched width. The height of "A" at that size becomes the
    ''' row height BttnAllLLc_Hau.
    ''' </summary>
    Public Sub IniTailleFont_BttnLLc()
        '===================================================================
        'Appel :  New() 
        TailleFontAllBttnLLc = 2
        With BttnLLcDeRef
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            Dim IndexText As Integer = 0
            Dim LargMax As Integer = 0

            .Font = New Font("century", 10, FontStyle.Regular)
            For VacIndex = 1 To ClsVac.lstVac.Count - 1
                .Text = ClsVac.lstVac(VacIndex).NomVac
                If .PreferredSize.Width > LargMax Then
                    LargMax = .PreferredSize.Width
                    IndexText = VacIndex
                End If
            Next

            .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            .Text = ClsVac.lstVac(IndexText).NomVac
            Do While .PreferredSize.Width <= My.Settings.LarBttnFormAll
                TailleFontAllBttnLLc += 1
                .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            Loop
            TailleFontAllBttnLLc -= 1
            .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            .Text = "A"
            BttnAllLLc_Hau = .PreferredSize.Height
            ' The form height depends on the row height just measured.
            InitHauForm()

        End With
    End Sub

    ''' <summary>
    ''' Border colour for the custom 3D style. The priority is the same as in Bordure_BttnLlc, but
    ''' the ColorBttn case is black and the fallback is gray.
    ''' </summary>
    Private Function CoulBordure_3D(Col As Integer, Lin As Integer) As Color
        Dim Coul As Color
        With ClsAll.LLcPln(Col, Lin)
            If .DéfautCompt Then
                Coul = QlsClr.ThèmEnCours.BCoulControl_Compt

            ElseIf .DéfautReg Then
                Coul = QlsClr.ThèmEnCours.BCoulControl_Regle

            ElseIf Not .CRespect Then
                Coul = QlsClr.ThèmEnCours.BCoulFormAllBttnForced

            ElseIf .DéfautAttrib Then
                Coul = QlsClr.ThèmEnCours.BCoulControl_Attri

            ElseIf My.Settings.ColorBttn And (.DDispo = False Or .Forced) Then
                Coul = Color.Black
            ElseIf .FiltraV > 0 Then

                Coul = QlsClr.ThèmEnCours.FCoulFormAllBttnFiltré

            Else
                Coul = Color.Gray
            End If
        End With
        Return Coul
    End Function

    ''' <summary>
    ''' Paint handler, attached only when Style3DA was above 0 at creation. Cells with a task,
    ''' unavailable or forced get a border drawn over the button. Styles 1 to 3 use ControlPaint 3D
    ''' borders: Adjust for flagged cells, and Sunken, Bump or Raised otherwise. Style 4 draws
    ''' gradient edges. Any exception sets the 3D style to 0 in both the settings and the cached
    ''' value; handlers already attached stay attached.
    ''' </summary>
    Private Sub BttnLLc_Paint3D(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        'Cette routine appelle la routine CoulBordure_3D()
        'et donc redessine en permanence les bordures de chaque bouton du planning
        '------------------------------------------------------------------------------------
        Dim Col As Integer
        Dim Lin As Integer
        Try
            ' Column and line are decoded from the button's Name.
            Col = BttnLLc_Col(sender)
            Lin = BttnLLc_Lin(sender)
            With ClsAll.LLcPln(Col, Lin)
                If (.IdTask <> ClsVac.Id_TouVa) Or (.DDispo = False) Or (.Forced = True) Then
                    Select Case My_Settings_Style3DA
                        Case Is = 1
                            If .DéfautCompt _
                            Or .DéfautReg _
                            Or Not .CRespect _
                            Or .DéfautAttrib _
                               Or Not .DDispo _
                               Or .Forced _
                               Or .FiltraV Then
                                System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.height), Border3DStyle.Adjust)
                            Else
                                System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.height), Border3DStyle.Sunken)
                            End If
                        Case Is = 2
                            If .DéfautCompt _
                            Or .DéfautReg _
                            Or Not .CRespect _
                            Or .DéfautAttrib _
                              Or Not .DDispo _
                              Or .Forced _
                              Or .FiltraV Then
                                System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.height), Border3DStyle.Adjust)
                            Else
                                System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.height), Border3DStyle.Bump)
                            End If
                        Case Is = 3
                            If .DéfautCompt _
                            Or .DéfautReg _
                            Or Not .CRespect _
                            Or .DéfautAttrib _
                               Or Not .DDispo _
                               Or .Forced _
                               Or .FiltraV Then
                                System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.height), Border3DStyle.Adjust)
                            Else
                                System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.height), Border3DStyle.Raised)
                            End If
                        Case Is = 4
                            Dim NewColor1 As Color
                            Dim RecW As Integer = sender.Width
                            Dim RecH As Integer = sender.Height
                            ' Edge thickness grows with height: 1 line up to 20 pixels, 2 up to
                            ' 40, 3 above that; flagged cells add one. A flagged 24-pixel cell
                            ' gets 3.
                            Dim nBdr As Integer = 1
                            If RecH > 20 Then nBdr = 2
                            If RecH > 40 Then nBdr = 3
                            If .DéfautCompt _
                            Or .DéfautReg _
                            Or Not .CRespect _
                            Or .DéfautAttrib _
                               Or Not .DDispo _
                               Or .Forced _
                               Or .FiltraV Then
                                NewColor1 = CoulBordure_3D(Col, Lin)
                                nBdr += 1
                            Else
                                If My_Settings_ClairBordA <> 0 Then
                                    NewColor1 = Color.Gray
                                Else
                                    NewColor1 = Color.Black
                                End If
                            End If

                            With e.Graphics
                                ' Light top and left strips, nBdr pixels thick, graded from white
                                ' to light gray.
                                Using LGBrush As New LinearGradientBrush(
                                   New Rectangle(0, 0, RecW, RecH),
                        Color.White, Color.LightGray,
                        LinearGradientMode.Vertical)
                                    .FillRectangle(
                          LGBrush, New Rectangle(0, 0, RecW - 1, nBdr))
                                    .FillRectangle(
                          LGBrush, New Rectangle(0, 0, nBdr, RecH - 1))
                                End Using
                                ' Dark bottom and right edges drawn as nested lines, one pair per
                                ' thickness step, graded from light gray to the border colour.
                                Using LGBrush As New LinearGradientBrush(
                                   New Rectangle(0, 0, RecW, RecH),
                        Color.LightGray, NewColor1,
                        LinearGradientMode.Vertical)
                                    Using MyPen As New Pen(LGBrush)
                                        .DrawLine(MyPen, 0, RecH - 1, RecW, RecH - 1)
                                        .DrawLine(MyPen, 1, RecH - 2, RecW - 1, RecH - 2)
                                        .DrawLine(MyPen, RecW - 1, 0, RecW - 1, RecH - 1)
                                        .DrawLine(MyPen, RecW - 2, 1, RecW - 2, RecH - 2)
                                        If nBdr > 1 Then
                                            .DrawLine(MyPen, 2, RecH - 3, RecW - 2, RecH - 3)
                                            .DrawLine(MyPen, RecW - 3, 2, RecW - 3, RecH - 3)
                                        End If

                                        If nBdr > 2 Then
                                            .DrawLine(MyPen, 3, RecH - 4, RecW - 3, RecH - 4)
                                            .DrawLine(MyPen, RecW - 4, 3, RecW - 4, RecH - 4)
                                        End If

                                        If nBdr > 3 Then
                                            .DrawLine(MyPen, 4, RecH - 5, RecW - 4, RecH - 5)
                                            .DrawLine(MyPen, RecW - 5, 4, RecW - 5, RecH - 5)
                                        End If
                                    End Using
                                End Using
                            End With

                    End Select
                Else
                    ' No visible border for empty, available, unforced cells.
                    System.Windows.Forms.ControlPaint.DrawBorder(e.Graphics, New Rectangle(0, 0, sender.Width, sender.height), Color.White, ButtonBorderStyle.None)
                End If

            End With
        Catch
            My.Settings.Style3DA = 0
            My_Settings_Style3DA = 0
        End Try

    End Sub

    Private Function BttnLLc_Col(ByRef Sender As Object) As Integer
        Dim Col As Integer
        Col = CInt(Sender.name.Substring(4, Sender.Name.Length - 4))
        Return Col Mod (ColMaxAll + 1)
    End Function

    ''' <summary>
    ''' The same number divided by ColMaxAll + 1 gives the line: 131 \ 42 = 3.
    ''' </summary>
    Private Function BttnLLc_Lin(ByRef Sender As Object) As Integer
        Dim Lin As Integer
        Lin = CInt(Sender.name.Substring(4, Sender.Name.Length - 4))
        Return Lin \ (ColMaxAll + 1)
    End Function

    ''' <summary>
    ''' Creates one cell button at x = (Col - DebColAll) * (BttnAllLLc_Lar + 3) - 1 + Décal_J and y
    ''' = HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll). It is two pixels wider than the cell
    ''' width, which leaves one pixel between neighbours on the 3-pixel pitch. Its Name encodes both
    ''' indexes.
    ''' </summary>
    Private Sub Creer_BttnLLC(Col As Integer, Lin As Integer)
        '=======================================================

        BttnLLC(Col, Lin) = New Button
        With BttnLLC(Col, Lin)
            .AutoSize = False
            .Location = New Point((Col - DebColAll) * (BttnAllLLc_Lar + 3) - 1 + Décal_J, HMrg_Bord_Pln + Lin * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(BttnAllLLc_Lar + 2, BttnAllLLc_Hau)
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = CellABorder
            .Name = "Bttn" & (Lin * (ColMaxAll + 1) + Col)
            .Font = New Font("century", TailleFontAllBttnLLc, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .AllowDrop = True
            .CausesValidation = False
            ' UseMnemonic off keeps an ampersand in a task name literal; UseVisualStyleBackColor
            ' off lets the assigned BackColor show.
            .UseMnemonic = False
            .UseVisualStyleBackColor = False
            .Text = ClsVac.lstVac(ClsAll.LLcPln(Col, Lin).IdTask).NomVac
        End With
        AddHandler BttnLLC(Col, Lin).MouseDown, AddressOf BttnLLc_MouseDown
        AddHandler BttnLLC(Col, Lin).DragEnter, AddressOf BttnLLC_DragEnter
        AddHandler BttnLLC(Col, Lin).DragDrop, AddressOf BttnLLC_DragDrop
        AddHandler BttnLLC(Col, Lin).KeyDown, AddressOf Touche_KeyDowned
        AddHandler BttnLLC(Col, Lin).MouseMove, AddressOf BttnLLc_MouseMove
        AddHandler BttnLLC(Col, Lin).MouseLeave, AddressOf BttnLLc_MouseLeave
        ' The 3D painter is attached only at creation, so changing the style later affects only
        ' buttons created afterwards.
        If My_Settings_Style3DA > 0 Then AddHandler BttnLLC(Col, Lin).Paint, AddressOf BttnLLc_Paint3D

        Me.Controls.Add(BttnLLC(Col, Lin))
    End Sub

    Private Sub LblLLc_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblLLc"
    End Sub

    ''' <summary>
    ''' Counter label placed directly under its cell button (the button's y plus BttnAllLLc_Hau),
    ''' with the same x and width and three pixels less than LblLLC_Hau in height.
    ''' </summary>
    Private Sub Creer_LblLLC(Col As Integer, Lin As Integer)
        ' Créer les label des compteurs
        '===============================
        LblLLC(Col, Lin) = New Label
        With LblLLC(Col, Lin)
            .Location = New Point((Col - DebColAll) * (BttnAllLLc_Lar + 3) - 1 + Décal_J, _
                                 HMrg_Bord_Pln + BttnAllLLc_Hau + (Lin * (BttnAllLLc_Hau + SautLblAll)))
            .Name = "Lbx" & Col & "Lby" & Lin
            .Size = New Size(BttnAllLLc_Lar + 2, LblLLC_Hau - 3)
            .Font = New Font("Lucida Console", 7, FontStyle.Regular)
            .TextAlign = ContentAlignment.BottomCenter
        End With
        AddHandler LblLLC(Col, Lin).MouseDown, AddressOf LblLLc_MouseDown
        Me.Controls.Add(LblLLC(Col, Lin))
    End Sub

    ''' <summary>
    ''' Total labels share the day-label palette entry and ColJrsFoc.
    ''' </summary>
    Private Sub LblTot_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblTot(sender)
    End Sub

    Private Function Index_LblTot(ByRef Sender As Object) As Integer
        For i = DebColAll To FinColAll
            If LblTot_Name(i) = Sender.name Then
                Return i
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Total label placed below the last line, at y = HMrg_Bord_Pln + LiDAllMax * (BttnAllLLc_Hau +
    ''' SautLblAll).
    ''' </summary>
    Private Sub Creer_LblTot(col As Integer)
        ' Créer le label du total journalier
        '===================================
        LblTot(col) = New Label
        With LblTot(col)
            .Location = New Point((col - DebColAll) * (BttnAllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + (LiDAllMax * (BttnAllLLc_Hau + SautLblAll)))
            .Size = New Size(BttnAllLLc_Lar, LblJrs_Hau)
            .Name = "Tot" & col
            LblTot_Name(col) = .Name
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(LblTot(col))
        AddHandler LblTot(col).MouseDown, AddressOf LblTot_MouseDown
    End Sub

    ''' <summary>
    ''' Rewrites the text and colours of the cells in a column range. It is skipped entirely while
    ''' SaisieActive is False and clears the flag while running. PourSol with a task running: free,
    ''' available, unforced cells show their SolTry.KolPln task, free unavailable ones show their
    ''' LLcNoDispAnn task (text only), and the depth is recorded. PourSol without a task: free,
    ''' available, unforced cells are repainted by the zone painter. Otherwise every cell gets its
    ''' task name and Colorer_BttnLLc.
    ''' </summary>
    Public Sub Rafraichir_AllBttnLLc(ColDeb As Integer, ColFin As Integer, PourSol As Boolean)
        ' Appel :  Rafraichir_Compteurs() , Voir_CompteurRen() , Form_Main.Timer_Tempo_Tick() , 
        ' Reset_ZoneSol() , KillSolution() , AnnulerDerVac() , Expor_modif() , GererMesDonnées() 
        If SaisieActive Then
            CadreColForAll(ColDeb, ColFin)
            SaisieActive = False
            With ClsAll
                If PourSol Then
                    If .TachEnCours Then
                        ' Mode recherche de solution

                        For lin = 0 To LiDAllMax - 1
                            For col = ColDeb To ColFin
                                If .LLcPln(col, lin).LLibre Then
                                    If .LLcPln(col, lin).DDispo Then
                                        If Not .LLcPln(col, lin).Forced Then
                                            BttnLLC(col, lin).Text = ClsVac.lstVac(.SolTry.KolPln(col, lin)).NomVac
                                            Colorer_BttnZoneSol(col, lin)
                                        End If
                                    Else
                                        BttnLLC(col, lin).Text = ClsVac.lstVac(.LLcNoDispAnn(col, lin)).NomVac
                                    End If
                                End If
                            Next
                        Next
                        .OldNivDeProf = .NivDeProf
                    Else
                        ' Mode Zone Sol ( theme / init )
                        For lin = 0 To LiDAllMax - 1
                            For col = ColDeb To ColFin
                                If .LLcPln(col, lin).LLibre And .LLcPln(col, lin).DDispo And Not .LLcPln(col, lin).Forced Then
                                    BttnLLC(col, lin).Text = ClsVac.lstVac(.LLcPln(col, lin).IdTask).NomVac
                                    Colorer_BttnZoneSol(col, lin)
                                End If
                            Next
                        Next
                    End If
                Else
                    ' Pour tout
                    For lin = 0 To LiDAllMax - 1
                        For col = ColDeb To ColFin
                            BttnLLC(col, lin).Text = ClsVac.lstVac(.LLcPln(col, lin).IdTask).NomVac
                            Colorer_BttnLLc(col, lin)
                        Next
                    Next
                End If

            End With
            SaisieActive = True

        End If

    End Sub

    ''' <summary>
    ''' Recolours every counter label in the range; the text is left alone.
    ''' </summary>
    Public Sub Rafraichir_AllLblLLc(ColDeb As Integer, ColFin As Integer)
        ' Appel :   Rafraichir_EcarDeCptZon() , Form_Main.Timer_Tempo_Tick() , 
        ' Réinitialiser() , Reset_ZoneSol() , KillSolution() , AnnulerDerVac() , 
        ' Expor_modif() , GererMesDonnées() 
        CadreColForAll(ColDeb, ColFin)
        For lin = 0 To LiDAllMax - 1
            For col = ColDeb To ColFin
                Colorer_LblLLc(col, lin)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Refreshes a column range widened by six columns on each side and clamped to the visible
    ''' range: 10..12 becomes 4..18, and 2..3 with DebColAll 0 becomes 0..9. Presence lists are
    ''' recomputed first, then counters, cells, counter labels, day labels and top buttons.
    ''' </summary>
    Public Sub Refresh_ZoneContrôl(premCol As Integer, dernCol As Integer)
        '=================================================================
        'Appel : Afficher_ComptTry_SR() , AnnulerDerVac() , 
        'Rafraichir_ControlEnCours()
        '-----------------------------------------
        Dim Deb As Integer = premCol - 6
        Dim Fin As Integer = dernCol + 6
        If Deb < DebColAll Then Deb = DebColAll
        If Fin > FinColAll Then Fin = FinColAll
        ClsAll.ACTUALL_PrsPln(Deb, Fin)
        Rafraichir_Compteurs()
        Rafraichir_AllBttnLLc(Deb, Fin, False)
        Rafraichir_AllLblLLc(Deb, Fin)
        ColorAll_LblJrs(Deb, Fin)
        ColorAll_BttnPrs(Deb, Fin)
    End Sub

    ''' <summary>
    ''' Full refresh of a column range. While a task runs: CptTry-based presence and counters,
    ''' cells, then the task-time day colours. Otherwise: presence, data control, counters, cells,
    ''' counter labels and day labels. Top buttons are recoloured only outside a task.
    ''' </summary>
    Public Sub AllRefresh(premCol As Integer, dernCol As Integer, PourSol As Boolean)
        '========================================================================
        ' appel :   Rafraichir_ComptTry(), Reset_Planning() , Rafraichir() , Rafraichir_Session()
        If ClsAll.TachEnCours Then
            ClsAll.ACTUALL_Prstry(premCol, dernCol)
            Rafraichir_ComptTry()
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            ColorAll_TryLblJrs(premCol, dernCol)
        Else
            ClsAll.ACTUALL_PrsPln(premCol, dernCol)
            ' The control covers PreColOtt..DerColOtt, or the selection when FormMES asks for it,
            ' not just premCol..dernCol.
            ContrôlZon_IFnoSel(ClsBlp.PreColOtt, ClsBlp.DerColOtt)
            Rafraichir_Compteurs()
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            Rafraichir_AllLblLLc(premCol, dernCol)
            ColorAll_LblJrs(premCol, dernCol)
        End If
        If Not ClsAll.TachEnCours Then ColorAll_BttnPrs(premCol, dernCol)

    End Sub

    ''' <summary>
    ''' Widened refresh followed by both side forms, only when lines exist.
    ''' </summary>
    Public Sub Rafraichir_ZoneContrôl(premCol As Integer, dernCol As Integer)
        If LiDAllMax > 0 Then
            Refresh_ZoneContrôl(premCol, dernCol)
            If Not FormANT Is Nothing Then FormANT.AllRefresh()
            If Not FormATT Is Nothing Then FormATT.AllRefresh()
        End If
    End Sub

    ''' <summary>
    ''' PourSol limits the refresh to the selection; otherwise every column is refreshed. While a
    ''' task runs, the side forms get their Try refreshes; otherwise they refresh fully.
    ''' </summary>
    Public Sub Rafraichir_Session(PourSol As Boolean)
        '========================================
        ' Appel :   GererMesDonnées() , MontrerAnnuler() , KillSolution()
        Dim DebAll, FinAll As Integer
        If PourSol Then
            DebAll = PremKoall
            FinAll = DernKoall
        Else
            DebAll = 0
            FinAll = ColMaxAll
        End If
        If LiDAllMax > 0 Then
            AllRefresh(DebAll, FinAll, PourSol)

            If ClsAll.TachEnCours Then
                If Not FormANT Is Nothing Then
                    FormANT.Rafraichir_EcarDeVisOtt_Try()
                    FormANT.Rafraichir_EcarDeCptZon_Try()
                End If
                If Not FormATT Is Nothing Then FormATT.Rafraichir_CptTryAtt()
            Else
                If Not FormANT Is Nothing Then FormANT.AllRefresh()
                If Not FormATT Is Nothing Then FormATT.AllRefresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the state, the zone data and the zone counters before the full refresh, then
    ''' shows the side forms again.
    ''' </summary>
    Public Sub Montrer_Session()
        If LiDAllMax > 0 Then
            ClsAll.EtaNoAll()
            ClsAll.ACTUA_LLcZon()
            ClsAll.MAJZon_ComptAll()
            AllRefresh(0, ColMaxAll, False)
            If Not FormANT Is Nothing Then FormANT.AllShow()
            If Not FormATT Is Nothing Then FormATT.AllShow()
        End If
    End Sub

    ''' <summary>
    ''' Week label text for the group whose first column is Precol. Week number = (CyclOtt - 1) *
    ''' SemParCyc + WeekOtt - CalendAjust, wrapped by adding SemParAn when not positive. Cycle 2, 4
    ''' weeks per cycle, week 3, adjustment 0 gives 7. Cycle 1, week 1, adjustment 2 gives -1, which
    ''' becomes 51 with SemParAn 52. Monthly mode shows the year of DayBlot; otherwise week, cycle
    ''' and year follow.
    ''' </summary>
    Private Sub Refresh_LblOTT(NoLbl As Integer, Precol As Integer)
        '--------------------------------------------------------------------------------------------------
        ' Appel : Form_ALL.Refresh_AllLblOTT()
        Dim NumSem As Integer
        With LblOTT(NoLbl)
            BlcEnCours.InitParJour(ClsAll.JrsPln(Precol))
            With BlcEnCours
                NumSem = (.CyclOtt - 1) * SemParCyc + .WeekOtt - My.Settings.CalendAjust
                If NumSem <= 0 Then NumSem = NumSem + SemParAn
                If CycleMensuel Then LblOTT(NoLbl).Text = Semaine_Txt & NumSem.ToString & " -  [ " & .DayBlot.Year.ToString & " ]" _
                Else LblOTT(NoLbl).Text = Semaine_Txt & NumSem.ToString & " - " & FormALL_OTT_Txt & " [ " & .WeekOtt.ToString & "." & .CyclOtt.ToString & "." & .YearOtt.ToString & " ]"
            End With
        End With
    End Sub

    ''' <summary>
    ''' Walks the visible columns; a Sunday or the last visible column closes a week group. The
    ''' group's label index is Ceiling((col + 1) / 7) - 1: column 6 gives 0, 13 gives 1, 41 gives 5.
    ''' DebLbl is the group's first column and supplies its date.
    ''' </summary>
    Public Sub Refresh_AllLblOTT()
        '===========================================
        ' appel :   Recalculer() ,  Rafraichir_ThemeMDI(), Initialiser() ,
        ' KillSolution() , Ajustage() , Rafraichir_ControlEnCours()
        Dim Z As Integer = 1
        Dim DebLbl As Integer = DebColAll
        Dim NoLbl As Integer
        For i = DebColAll To FinColAll

            If ClsAll.JrsPln(i).DayOfWeek = DayOfWeek.Sunday Or i = FinColAll Then
                NoLbl = CInt(Math.Ceiling((i + 1) / 7) - 1)
                Refresh_LblOTT(NoLbl, DebLbl)
                Z = 1
                DebLbl = i + 1
            Else
                Z += 1
            End If
        Next
    End Sub

    Private Sub LblOTT_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblOTT"
    End Sub

    ''' <summary>
    ''' Week label spanning LarCol columns, with width LarCol * (BttnAllLLc_Lar + 3) - 3; 7 columns
    ''' of width 40 give 298 pixels. It carries the palette context menu.
    ''' </summary>
    Private Sub Creer_LblOTT(NoLbl As Integer, PreCol As Integer, LarCol As Integer, DécarJ As Integer)
        ' créer chaque label de l'OTT
        '=============================
        LblOTT(NoLbl) = New Label
        With LblOTT(NoLbl)
            .Location = New Point((PreCol - DebColAll) * (BttnAllLLc_Lar + 3) + DécarJ, 1)
            .Name = "OTT" & NoLbl
            .Font = New Font("Tahoma", 10, FontStyle.Bold)
            .Size = New Size((LarCol * (BttnAllLLc_Lar + 3)) - 3, LblOtt_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_ALL
        End With
        AddHandler LblOTT(NoLbl).MouseDown, AddressOf LblOTT_MouseDown
        Me.Controls.Add(LblOTT(NoLbl))

    End Sub

    ''' <summary>
    ''' Creates the week labels with the same grouping as Refresh_AllLblOTT. Z counts the group's
    ''' columns so far and sets the label width. Décal_J advances by the same rule as the cell
    ''' layout, so each label stays over its columns.
    ''' </summary>
    Private Sub Creer_AllLblOTT()
        ' créer l'ensemble des labels de l'OTT (Ordre de travaill de la Tempo)
        '======================================-------------------------------
        Dim Z As Integer = 1
        Dim NoLbl As Integer
        Dim DebLbl As Integer = DebColAll
        Décal_J = 0
        For i = DebColAll To FinColAll
            If i > DebColAll And i < FinColAll And i Mod 7 = 0 Then Décal_J += Inter_J
            If ClsAll.JrsPln(i).DayOfWeek = DayOfWeek.Sunday Or i = FinColAll Then
                NoLbl = CInt(Math.Ceiling((i + 1) / 7) - 1)
                Creer_LblOTT(NoLbl, DebLbl, Z, Décal_J)
                Z = 1
                DebLbl = i + 1
            Else
                Z += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Repaints every visible control in place without recreating any. It covers the title, week
    ''' labels, cell texts and colours, and visibility from Planif, with counter labels also hidden
    ''' when reduced. Then come day labels and top buttons, and finally the whole theme. Input is
    ''' off meanwhile.
    ''' </summary>
    Public Sub Repeindre()
        SaisieActive = False
        Me.Activate()
        Rafraichir_Titre()
        Refresh_AllLblOTT()
        For col As Integer = DebColAll To FinColAll
            For lin = 0 To LiDAllMax - 1
                BttnLLC(col, lin).Text = ClsVac.lstVac(ClsAll.LLcPln(col, lin).IdTask).NomVac
                Colorer_BttnLLc(col, lin)
                BttnLLC(col, lin).Visible = ClsAll.LLcPln(col, lin).Planif
                LblLLC(col, lin).Visible = ClsAll.LLcPln(col, lin).Planif And Not My.Settings.FormAllReduct
            Next
            Refresh_LblJrs(col)
            Refresh_BttnPrs(col)
        Next
        Rafraichir_Thème()
        Me.Refresh()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Width is fixed to the parent's width minus 20 and the two side forms' widths, and height to
    ''' HauFormALL; equal minimum and maximum lock the size. The form sits just right of the
    ''' left-hand form.
    ''' </summary>
    Public Sub Ajustage()
        Me.MaximumSize = New Size(FormParent.Size.Width - 20 - LarFormANT - LarFormATT, HauFormALL)
        Me.MinimumSize = New Size(FormParent.Size.Width - 20 - LarFormANT - LarFormATT, HauFormALL)
        ' Windows shrinks the wider form to MaximumSize, Mono does not; AutoSize is off, Mono's
        ' would grow the form past MaximumSize to fit all its columns.
        Me.Size = Me.MaximumSize
        Me.Location = New Point(LarFormANT, 0)
    End Sub

    Public Sub Colorer_Me()
        Me.BackColor = QlsClr.ThèmEnCours.BCoulFormAll
        Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
    End Sub

    ''' <summary>
    ''' Title built from the current combination text plus a suffix for each active mode.
    ''' </summary>
    Public Sub Rafraichir_Titre()
        Text = " " & Form_AIN_MenuPlanning_txt & "  :  " & ClsBlp.CombOtText(ClsBlp.IdCombOttEnCours) & "."
        If ClsAll.ModShared Then Text += "                          " & FormATT_ModShared_Actif_Txt
        If ClsAll.ModLinear Then Text += "                          " & FormATT_ModLinear_Actif_Txt
        If (ClsAll.PlanTempo Or ClsAll.SolutEnCours) Then Text += FormALL_CompoTempo_Txt
    End Sub

    ''' <summary>
    ''' Sets the texts of the two palette menu items, week labels, top buttons and title for the
    ''' current language; all these controls must already exist.
    ''' </summary>
    Public Sub IniLang()
        ContextMS_ALL.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_ALL.Items(1).Text = COMForm_Palette2_Txt
        Refresh_AllLblOTT()
        Refresh_AllBttnPrs(DebColAll, FinColAll)
        Rafraichir_Titre()
    End Sub

    ''' <summary>
    ''' Re-lays out the existing controls after a size change, such as the reduce toggle or a new
    ''' row height, keeping the form hidden during the moves. Positions use the creation formulas
    ''' with the current SautLblAll. Cell buttons keep their visibility; counter labels follow
    ''' Planif and the reduce state.
    ''' </summary>
    Public Sub Dessiner()
        Me.Visible = False
        InitHauForm()
        Me.Size = New Size((ColMaxAll + 2) * (BttnAllLLc_Lar + 3), HauFormALL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        Décal_J = 0
        For i As Integer = DebColAll To FinColAll
            If i > DebColAll And i < FinColAll And i Mod 7 = 0 Then Décal_J += Inter_J
            For Lin = 0 To LiDAllMax - 1
                BttnLLC(i, Lin).Location = New Point((i - DebColAll) * (BttnAllLLc_Lar + 3) - 1 + Décal_J, HMrg_Bord_Pln + (Lin * (BttnAllLLc_Hau + SautLblAll)))
                LblLLC(i, Lin).Location = New Point((i - DebColAll) * (BttnAllLLc_Lar + 3) - 1 + Décal_J, HMrg_Bord_Pln + BttnAllLLc_Hau + (Lin * (BttnAllLLc_Hau + SautLblAll)))
                LblLLC(i, Lin).Visible = ClsAll.LLcPln(i, Lin).Planif And Not My.Settings.FormAllReduct
            Next
            LblTot(i).Location = New Point((i - DebColAll) * (BttnAllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + (LiDAllMax * (BttnAllLLc_Hau + SautLblAll)))
        Next
        Refresh_BttnRéduct()
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Creates every control once, in an order with dependencies: size and scrolling; fonts for the
    ''' top buttons and day labels; day labels and top buttons column by column; week labels;
    ''' language texts, which need both; cell buttons and counter labels with their visibility;
    ''' total labels; tooltips; and finally the theme. Input stays off until the end.
    ''' </summary>
    Public Sub Construire()
        'appel : Form1.Form1_Layout(), Réinitialiser()
        '==========================================-----
        SaisieActive = False
        Me.Size = New Size((ColMaxAll + 2) * (BttnAllLLc_Lar + 3), HauFormALL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        AutoScroll = True
        Location = New Point(LarFormANT, 0)

        '-----------------------------------------------------
        ' Créer les Bouttons de Gnts en fonction du Cycle
        '-----------------------------------------------------
        IniTFont_BttnPrs()
        IniTFont_LblJrs()

        Dim i As Integer

        ' Décal_J is rebuilt in each pass with the rule shared by every layout loop.
        Décal_J = 0
        For i = DebColAll To FinColAll
            If i > DebColAll And i < FinColAll And i Mod 7 = 0 Then Décal_J += Inter_J
            Creer_LblJrs(i)
            Creer_BttnPrs(i)
            Ecrire_BttnPrs(i)

        Next


        Creer_AllLblOTT()
        IniLang()
        ' Creer_AllLblOTT left Décal_J at its final value, so it restarts for the grid pass.
        Décal_J = 0
        For i = DebColAll To FinColAll
            If i > DebColAll And i < FinColAll And i Mod 7 = 0 Then Décal_J += Inter_J
            For Lin = 0 To LiDAllMax - 1
                Creer_BttnLLC(i, Lin)
                Creer_LblLLC(i, Lin)
                BttnLLC(i, Lin).Visible = ClsAll.LLcPln(i, Lin).Planif
                LblLLC(i, Lin).Visible = ClsAll.LLcPln(i, Lin).Planif And Not My.Settings.FormAllReduct
            Next
            Creer_LblTot(i)
        Next

        If My.Settings.InfoBulles Then BullAide_init()
        Rafraichir_Thème()
        SaisieActive = True
    End Sub


    ''' <summary>
    ''' Counter change over a window of Col0 columns ending at Col, adjusted by report values. It
    ''' takes SubCpt minus the counter at Col - Col0, adds the report value of the task at Col -
    ''' Col0 and subtracts the one at Col. With SubCpt 900, ComptT 600 at the window start, HTReport
    ''' 60 there and 30 at Col: 900 - 600 + 60 - 30 = 330. External cells count only when AffichExt
    ''' is set; unavailable cells add nothing.
    ''' </summary>
    Public Function FormulEnCom(Col0 As Integer, Col As Integer, Lin As Integer, SubCpt As Integer) As Integer
        '================================================
        Dim ColZone, LinZone As Integer
        Dim iCpt As Integer = 0
        With ClsAll
            If Col - Col0 >= 0 Then
                If VoirTotJ And VoirTotN Then
                    ' In the combined branch, the window start's report is added only when the
                    ' cell at Col is available too.
                    iCpt = SubCpt - .LLcPln(Col - Col0, Lin).ComptT
                    If .LLcPln(Col - Col0, Lin).DDispo Then
                        If (.AffichExt Or Not .LLcPln(Col - Col0, Lin).Externe) And .LLcPln(Col, Lin).DDispo Then
                            iCpt += ClsVac.lstVac(.LLcPln(Col - Col0, Lin).IdTask).HTReport
                        End If
                    End If
                    If .LLcPln(Col, Lin).DDispo Then
                        If .AffichExt Or Not .LLcPln(Col, Lin).Externe Then iCpt -= ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).HTReport
                    End If
                Else
                    If VoirTotJ Then
                        iCpt = SubCpt - .LLcPln(Col - Col0, Lin).ComptJ
                        If .LLcPln(Col - Col0, Lin).DDispo Then
                            ' VB evaluates And before Or, so this reads: AffichExt Or (start cell
                            ' not external And cell at Col available).
                            If .AffichExt Or Not .LLcPln(Col - Col0, Lin).Externe And .LLcPln(Col, Lin).DDispo Then
                                iCpt += ClsVac.lstVac(.LLcPln(Col - Col0, Lin).IdTask).HJReport
                            End If
                        End If
                        If .LLcPln(Col, Lin).DDispo Then
                            If .AffichExt Or Not .LLcPln(Col, Lin).Externe Then iCpt -= ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).HJReport
                        End If
                    End If

                    If VoirTotN Then
                        iCpt = SubCpt - .LLcPln(Col - Col0, Lin).ComptN
                        If .LLcPln(Col - Col0, Lin).DDispo Then
                            If .AffichExt Or Not .LLcPln(Col - Col0, Lin).Externe And .LLcPln(Col, Lin).DDispo Then
                                iCpt += ClsVac.lstVac(.LLcPln(Col - Col0, Lin).IdTask).HNReport
                            End If
                        End If
                        If .LLcPln(Col, Lin).DDispo Then
                            If .AffichExt Or Not .LLcPln(Col, Lin).Externe Then iCpt -= ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).HNReport
                        End If
                    End If
                End If
            Else
                ' A window that starts before column 0 falls back to the zone arrays through
                ' ColZon/LinZon and ignores SubCpt. A column without a zone (-1), or a zone window
                ' that starts before 0, yields 0.
                ColZone = .ColZon(Col)
                If ColZone > -1 Then
                    LinZone = .LinZon(Lin)
                    If ColZone - Col0 >= 0 Then
                        If VoirTotJ And VoirTotN Then
                            iCpt = .LLcZon(ColZone, LinZone).ComptT - .LLcZon(ColZone - Col0, LinZone).ComptT

                            If .LLcZon(ColZone - Col0, LinZone).DDispo Then
                                If .AffichExt Or Not .LLcZon(ColZone - Col0, LinZone).Externe Then
                                    iCpt += ClsVac.lstVac(.LLcZon(ColZone - Col0, LinZone).IdTask).HTReport

                                End If

                            End If
                            If .LLcZon(ColZone, LinZone).DDispo Then
                                If .AffichExt Or Not .LLcZon(ColZone, LinZone).Externe Then iCpt -= ClsVac.lstVac(.LLcZon(ColZone, LinZone).IdTask).HTReport
                            End If
                        Else
                            If VoirTotJ Then
                                iCpt = .LLcZon(ColZone, LinZone).ComptJ - .LLcZon(ColZone - Col0, LinZone).ComptJ
                                If .LLcZon(ColZone - Col0, LinZone).DDispo Then
                                    If .AffichExt Or Not .LLcZon(ColZone - Col0, LinZone).Externe Then iCpt += ClsVac.lstVac(.LLcZon(ColZone - Col0, LinZone).IdTask).HJReport
                                End If
                                If .LLcZon(ColZone, LinZone).DDispo Then
                                    If .AffichExt Or Not .LLcZon(ColZone, LinZone).Externe Then iCpt -= ClsVac.lstVac(.LLcZon(ColZone, LinZone).IdTask).HJReport
                                End If
                            End If
                            If VoirTotN Then
                                iCpt = .LLcZon(ColZone, LinZone).ComptN - .LLcZon(ColZone - Col0, LinZone).ComptN
                                If .LLcZon(ColZone - Col0, LinZone).DDispo Then
                                    If .AffichExt Or Not .LLcZon(ColZone - Col0, LinZone).Externe Then iCpt += ClsVac.lstVac(.LLcZon(ColZone - Col0, LinZone).IdTask).HNReport
                                End If
                                If .LLcZon(ColZone, LinZone).DDispo Then
                                    If .AffichExt Or Not .LLcZon(ColZone, LinZone).Externe Then iCpt -= ClsVac.lstVac(.LLcZon(ColZone, LinZone).IdTask).HNReport
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End With
        Return iCpt
    End Function

    ''' <summary>
    ''' Empties every counter and total label in the visible range before a new display.
    ''' </summary>
    Public Sub InitAllLbl()
        '=================================
        'appel : Afficher_Compteurs_AR() , Afficher_Compteurs_SR() , 
        '        Afficher_ComptTry_AR() , Afficher_ComptTry_SR()
        Dim col As Integer
        Dim lin As Integer

        For col = DebColAll To FinColAll
            For lin = 0 To LiDAllMax - 1
                LblLLC(col, lin).Text = ""
            Next
            LblTot(col).Text = ""
        Next
    End Sub

    ''' <summary>
    ''' Counter display with report adjustment, column by column. First TestAff decides whether to
    ''' force display: on Sundays, on the last day of the month, or at the cycle edges. Then each
    ''' planned line's counter is computed with FormulEnCom over the TypeCompt window and written
    ''' when the cell shows something, and its absolute value is added to CptTot. Totals are written
    ''' at the end unless the mode shows consecutive counts.
    ''' </summary>
    Public Sub Afficher_Compteurs_AR()
        '======================================================
        ' Cette routine construit la valeur  de "Cpt"
        ' Cpt est une cumulative des Heures de "travail" passée
        ' au crible des fonctions Reports. Ceci nous permettra de  mieux
        ' afficher en couleurs les requis de planning
        '======================================================
        '......................................................
        'appel : Afficher_Compteurs()
        Dim ColZone As Integer
        Dim Cpt As Integer
        Dim iCpt As Integer
        Dim TestAff As Boolean
        InitAllLbl()
        For col = DebColAll To FinColAll
            Select Case TypeCompt
                Case Is = 2
                    '.................................
                    '---------------------------------
                    '  Vérifier le dimanche
                    '---------------------------------
                    TestAff = ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday
                Case Is = 3
                    '.........................
                    ' Vérifier la fin de mois
                    '.........................
                    TestAff = ClsAll.JrsPln(col).AddDays(1).Day = 1
                Case Is = 4
                    If Not CycleMensuel Then
                        'Vérifier la limite des cycles
                        TestAff = col = ClsBlp.PreColOtt - 1 Or col = ClsBlp.DerColOtt
                    End If
            End Select

            ' TestAff is not reset here; for TypeCompt 1, 5 and monthly 4 it is never assigned and
            ' stays False.
            CptTot(col) = 0
            ColZone = 0

            With ClsAll
                For lin = 0 To LiDAllMax - 1
                    With .LLcPln(col, lin)
                        Cpt = 0
                        If .Planif Then
                            If VoirTotJ And VoirTotN Then
                                Cpt = .ComptT
                            Else
                                If VoirTotJ Then Cpt = .ComptJ
                                If VoirTotN Then Cpt = .ComptN
                            End If
                            ' Mesurer le Cpt avec les Reports
                            '=======================================
                            Select Case TypeCompt
                                Case Is = 1
                                    '................................
                                    '--------------------------------
                                    'Addition cumulative sur le cycle
                                    '--------------------------------

                                    iCpt = 1
                                    Cpt = FormulEnCom(iCpt, col, lin, Cpt)

                                Case Is = 2
                                    '.................................
                                    '---------------------------------
                                    'Addition cumulative sur la semaine
                                    '---------------------------------
                                    iCpt = ClsAll.JrsPln(col).DayOfWeek
                                    ' Week window length: Sunday counts as 7, so a Wednesday looks
                                    ' back 3 columns and a Sunday 7, in both cases to the previous
                                    ' Sunday.
                                    If iCpt = DayOfWeek.Sunday Then iCpt = 7

                                    Cpt = FormulEnCom(iCpt, col, lin, Cpt)

                                Case Is = 3
                                    ' Addition cumulative sur le mois
                                    '.................................
                                    '---------------------------------
                                    iCpt = ClsAll.JrsPln(col).Day
                                    ' Month window: the day of the month, so the 15th looks back
                                    ' 15 columns to the last day of the previous month.
                                    Cpt = FormulEnCom(iCpt, col, lin, Cpt)
                                Case Is = 4
                                    If CycleMensuel Then
                                        If VoirTotJ And VoirTotN Then
                                            ' Monthly cycle mode shows the consecutive count: kind
                                            ' 2 for both counters, 1 for VoirTotJ alone, 0 for
                                            ' VoirTotN alone.
                                            Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 2)
                                        ElseIf VoirTotJ Then
                                            Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 1)
                                        ElseIf VoirTotN Then
                                            Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 0)
                                        End If
                                    Else

                                        ' Cycle window: JourDuCycle gives the look-back length.
                                        iCpt = ClsAll.JourDuCycle(col)
                                        Cpt = FormulEnCom(iCpt, col, lin, Cpt)
                                    End If
                                Case Is = 5
                                    If VoirTotJ And VoirTotN Then
                                        Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 2)
                                    ElseIf VoirTotJ Then
                                        Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 1)
                                    ElseIf VoirTotN Then
                                        Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 0)
                                    End If
                            End Select

                        End If
                        ' Text is written for cells with a task, an annex counter, or a column
                        ' where display is forced.
                        If (.IdTask <> ClsVac.Id_TouVa) _
                                Or TestAff _
                                Or (.ComptAnn <> 0) Then

                            LblLLC(col, lin).Text = MnsEnStringLit(Cpt)

                        ElseIf col > DebColAll Then
                            ' An empty, available cell still shows its counter when the previous
                            ' cell is available and holds a task whose HTReport is positive.
                            If .DDispo Then
                                If ClsAll.LLcPln(col - 1, lin).DDispo Then
                                    If ClsAll.LLcPln(col - 1, lin).IdTask <> ClsVac.Id_TouVa Or TestAff Then


                                        If ClsVac.lstVac(ClsAll.LLcPln(col - 1, lin).IdTask).HTReport > 0 Or TestAff Then LblLLC(col, lin).Text = MnsEnStringLit(Cpt)

                                    End If
                                End If
                            End If
                        End If

                        '......................................
                        'Mise à jour du compteur total du Jour
                        CptTot(col) += Math.Abs(Cpt)
                    End With
                Next
            End With


        Next

        'affichage du total de chaque jour
        If (VoirTotJ Or VoirTotN) _
                And Not (CycleMensuel And TypeCompt = 4) _
                And Not (TypeCompt = 5) Then
            ' Totals are hidden in the consecutive-count modes (monthly 4, and 5). A zero total
            ' shows nothing; text longer than six characters switches to a narrow font one point
            ' larger.
            For col = DebColAll To FinColAll
                If CptTot(col) = 0 Then
                    LblTot(col).Text = ""
                Else
                    LblTot(col).Text = MnsEnStringLit(CptTot(col))
                    Dim OldFont As Font = LblTot(col).Font
                    If LblTot(col).Text.Length > 6 Then
                        LblTot(col).Font = New Font("Arial Narrow", TailleFontAllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(col).Font = New Font("Lucida Console", TailleFontAllLblJrs + 1, FontStyle.Regular)
                    End If
                    ' The previous label font is disposed unless it is the form's own Font.
                    If OldFont IsNot Font Then OldFont.Dispose()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Try form of Afficher_Compteurs_AR, reading CptTry and the SolTry.KolPln tasks. The look-back
    ''' length iCpt is chosen per TypeCompt. When the window starts at column 0 or later, TestReport
    ''' applies the subtraction and the report adjustments. The cycle edge for TestAff is DerColOtt
    ''' only. In consecutive-count modes the red run-end marks use SolTry.KolPln; unavailable cells
    ''' show text when their LLcNoDispAnn task is not empty.
    ''' </summary>
    Public Sub Afficher_ComptTry_AR()
        '================-------------
        ' Affiche le compteur Try...
        'Cette routine construit la valeur  de "Cpt"
        ' Cpt est une cumulative des Heures de "travail" passée
        ' au crible des fonctions Reports. Ceci nous permettra de  mieux
        ' afficher en couleurs les requis de planning
        '======================================================
        'appel : Afficher_ComptTry() , 
        '......................................................
        Dim ColZone As Integer
        Dim Cpt As Integer
        Dim iCpt As Integer
        Dim TestAff As Boolean
        Dim TestReport As Boolean

        InitAllLbl()
        For col = DebColAll To FinColAll
            Select Case TypeCompt
                Case Is = 2
                    '.................................
                    '---------------------------------
                    '  Vérifier le dimanche
                    '---------------------------------
                    TestAff = ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday
                Case Is = 3
                    '.........................
                    ' Vérifier la fin de mois
                    '.........................
                    TestAff = ClsAll.JrsPln(col).AddDays(1).Day = 1
                Case Is = 4
                    If Not CycleMensuel Then
                        'Vérifier la limite des cycles
                        TestAff = col = ClsBlp.DerColOtt
                    End If
            End Select

            CptTot(col) = 0
            ColZone = 0
            TestReport = False

            With ClsAll
                For lin = 0 To LiDAllMax - 1
                    Cpt = 0
                    If .LLcPln(col, lin).Planif Then
                        With ClsAll
                            If VoirTotJ And VoirTotN Then
                                Cpt = .CptTry(col, lin, 2)
                                Select Case TypeCompt
                                    Case Is = 1
                                        '................................
                                        '--------------------------------
                                        'Addition cumulative sur le cycle
                                        '--------------------------------
                                        iCpt = 1
                                        ' In the combined branch, type 1 also goes through
                                        ' TestReport with a one-column window.
                                        If col - iCpt >= 0 Then TestReport = True
                                    Case Is = 2
                                        '.................................
                                        '---------------------------------
                                        'Addition cumulative sur la semaine
                                        '---------------------------------
                                        iCpt = ClsAll.JrsPln(col).DayOfWeek
                                        If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                        If col - iCpt >= 0 Then TestReport = True
                                    Case Is = 3
                                        '.................................
                                        '---------------------------------
                                        ' Addition cumulative sur le mois
                                        '.................................
                                        iCpt = ClsAll.JrsPln(col).Day
                                        If col - iCpt >= 0 Then TestReport = True
                                    Case Is = 4
                                        If CycleMensuel Then
                                            Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 2)
                                        Else
                                            iCpt = ClsAll.JourDuCycle(col)
                                            If col - iCpt >= 0 Then TestReport = True
                                        End If
                                    Case Is = 5
                                        Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 2)
                                End Select
                                If TestReport Then

                                    ' Apply the window: subtract the CptTry value at its start,
                                    ' add the start cell's report and remove the current cell's,
                                    ' both taken from SolTry.KolPln.
                                    Cpt -= .CptTry(col - iCpt, lin, 2)
                                    If .LLcPln(col - iCpt, lin).DDispo Then
                                        If .AffichExt Or Not .LLcPln(col - iCpt, lin).Externe Then Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HTReport

                                    End If
                                    If .LLcPln(col, lin).DDispo Then
                                        If .AffichExt Or Not .LLcPln(col, lin).Externe Then Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HTReport
                                    End If
                                End If
                                '.............................................................
                            Else
                                If VoirTotJ Then
                                    Cpt = .CptTry(col, lin, 1)
                                    Select Case TypeCompt
                                        ' In the single-counter branches, type 1 subtracts the
                                        ' previous column directly, with no report adjustment.
                                        Case Is = 1
                                            '................................
                                            '--------------------------------
                                            'Addition cumulative sur le cycle
                                            '--------------------------------
                                            If col - 1 >= 0 Then Cpt -= .CptTry(col - 1, lin, 1)

                                        Case Is = 2
                                            '.................................
                                            '---------------------------------
                                            'Addition cumulative sur la semaine
                                            '---------------------------------
                                            iCpt = ClsAll.JrsPln(col).DayOfWeek
                                            If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                            If col - iCpt >= 0 Then TestReport = True
                                        Case Is = 3
                                            '.................................
                                            '---------------------------------
                                            ' Addition cumulative sur le mois
                                            '.................................
                                            iCpt = ClsAll.JrsPln(col).Day
                                            If col - iCpt >= 0 Then TestReport = True
                                        Case Is = 4
                                            If CycleMensuel Then
                                                Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 1)
                                            Else
                                                iCpt = ClsAll.JourDuCycle(col)
                                                If col - iCpt >= 0 Then TestReport = True
                                            End If

                                        Case Is = 5
                                            Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 1)
                                    End Select
                                    If TestReport Then
                                        Cpt -= .CptTry(col - iCpt, lin, 1)
                                        If .LLcPln(col - iCpt, lin).DDispo Then
                                            If .AffichExt Or Not .LLcPln(col - iCpt, lin).Externe Then Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HJReport

                                        End If
                                        If .LLcPln(col, lin).DDispo Then
                                            If .AffichExt Or Not .LLcPln(col, lin).Externe Then Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HJReport
                                        End If
                                    End If
                                End If
                                If VoirTotN Then

                                    Cpt = .CptTry(col, lin, 0)
                                    Select Case TypeCompt
                                        Case Is = 1
                                            '................................
                                            '--------------------------------
                                            'Addition cumulative sur le cycle
                                            '--------------------------------
                                            If col - 1 >= 0 Then Cpt -= .CptTry(col - 1, lin, 0)
                                        Case Is = 2
                                            '.................................
                                            '---------------------------------
                                            'Addition cumulative sur la semaine
                                            '---------------------------------
                                            iCpt = ClsAll.JrsPln(col).DayOfWeek
                                            If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                            If col - iCpt >= 0 Then TestReport = True
                                        Case Is = 3
                                            '.................................
                                            '---------------------------------
                                            ' Addition cumulative sur le mois
                                            '.................................
                                            iCpt = ClsAll.JrsPln(col).Day
                                            If col - iCpt >= 0 Then TestReport = True
                                        Case Is = 4
                                            If CycleMensuel Then
                                                Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 0)
                                            Else
                                                iCpt = ClsAll.JourDuCycle(col)
                                                If col - iCpt >= 0 Then TestReport = True
                                            End If

                                        Case Is = 5
                                            Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 0)
                                    End Select
                                    If TestReport Then
                                        Cpt -= .CptTry(col - iCpt, lin, 0)
                                        If .LLcPln(col - iCpt, lin).DDispo Then
                                            If .AffichExt Or Not .LLcPln(col - iCpt, lin).Externe Then Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HNReport

                                        End If
                                        If .LLcPln(col, lin).DDispo Then
                                            If .AffichExt Or Not .LLcPln(col, lin).Externe Then Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HNReport
                                        End If
                                    End If
                                End If

                            End If
                        End With

                        With ClsAll.LLcPln(col, lin)
                            ' Consecutive-count modes: mark the end of each run in red, with the
                            ' same rule as Colorer_LblLLc but reading SolTry.KolPln.
                            If (CycleMensuel And TypeCompt = 4) Or TypeCompt = 5 Then
                                If (ClsAll.SolTry.KolPln(col, lin) <> ClsVac.Id_TouVa Or .ComptAnn <> 0) And .DDispo Then
                                    If col < FinColAll Then
                                        If ClsAll.SolTry.KolPln(col + 1, lin) = ClsVac.Id_TouVa And ClsAll.LLcPln(col + 1, lin).ComptAnn = 0 _
                                                 Or ClsAll.LLcPln(col + 1, lin).DDispo = False _
                                                 Then LblLLC(col, lin).ForeColor = Color.Red Else LblLLC(col, lin).ForeColor = Color.Black
                                    Else
                                        LblLLC(col, lin).ForeColor = Color.Red
                                    End If
                                End If
                            End If
                        End With
                    End If

                    ' Display rules on SolTry.KolPln tasks. An available cell shows its counter
                    ' when it holds a task, has an annex or is forced; an empty one also shows it
                    ' after an available cell whose task has a positive HTReport.
                    If ClsAll.LLcPln(col, lin).DDispo Then
                        If (ClsAll.SolTry.KolPln(col, lin) <> ClsVac.Id_TouVa Or TestAff Or ClsAll.LLcPln(col, lin).ComptAnn <> 0) Then
                            LblLLC(col, lin).Text = MnsEnStringLit(Cpt)
                        ElseIf col > DebColAll Then
                            If ClsAll.LLcPln(col - 1, lin).DDispo Or TestAff Then
                                If ClsAll.SolTry.KolPln(col - 1, lin) <> ClsVac.Id_TouVa Or TestAff Then
                                    If ClsVac.lstVac(ClsAll.SolTry.KolPln(col - 1, lin)).HTReport > 0 Or TestAff Then LblLLC(col, lin).Text = MnsEnStringLit(Cpt)

                                End If
                            End If
                        End If
                    Else ' Else du "DDisponible"
                        If ClsAll.LLcNoDispAnn(col, lin) <> ClsVac.Id_TouVa Then LblLLC(col, lin).Text = MnsEnStringLit(Cpt)

                    End If

                    ' mise à jour du compteur total du jour
                    CptTot(col) += Math.Abs(Cpt)

                Next
            End With
        Next

        'affichage du total de chaque jour
        If (VoirTotJ Or VoirTotN) _
              And Not (CycleMensuel And TypeCompt = 4) _
              And Not (TypeCompt = 5) Then

            ' Totals are reset to black, then turned red on the same boundaries as Colorer_LblLLc:
            ' Sunday, month end or DerColOtt.
            For col = DebColAll To FinColAll
                ' Remettre le LblTot en normal =noir
                LblTot(col).ForeColor = Color.Black
                Select Case TypeCompt
                    Case Is = 2
                        '------------------
                        ' vérifier le dimanche
                        '-------------------
                        If ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday Then LblTot(col).ForeColor = Color.Red

                    Case Is = 3
                        '-------------------------
                        'Vérifier la fin de mois
                        '-------------------------
                        If ClsAll.JrsPln(col).AddDays(1).Day = 1 Then LblTot(col).ForeColor = Color.Red
                    Case Is = 4
                        'Vérifier la limite des cycles
                        If Not CycleMensuel Then If col = ClsBlp.DerColOtt Then LblTot(col).ForeColor = Color.Red
                End Select

                If CptTot(col) = 0 Then
                    LblTot(col).Text = ""
                Else
                    LblTot(col).Text = MnsEnStringLit(CptTot(col))
                    Dim OldFont As Font = LblTot(col).Font
                    If LblTot(col).Text.Length > 6 Then
                        LblTot(col).Font = New Font("Arial Narrow", TailleFontAllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(col).Font = New Font("Lucida Console", TailleFontAllLblJrs + 1, FontStyle.Regular)
                    End If
                    If OldFont IsNot Font Then OldFont.Dispose()
                End If
            Next
        Else
            ' Consecutive-count modes or no counter shown: totals are cleared.
            For col = DebColAll To FinColAll
                LblTot(col).Text = ""
            Next
        End If

    End Sub

    ''' <summary>
    ''' Counter display without report adjustment: plain counter differences over the TypeCompt
    ''' window. Weekly values come from CptHebdo_T/J/N, or their Zon forms when the week starts
    ''' before column 0. Month windows starting before column 0, and cycle columns before PreColOtt,
    ''' read LLcZon instead. Text is written only for cells with a task, an annex counter or forced
    ''' display.
    ''' </summary>
    Public Sub Afficher_Compteurs_SR()
        '======================================================
        ' Cette routine construit la valeur  de "Cpt"
        ' Cpt est une cumulative des Heures de "travail" passée
        ' au crible des fonctions Reports. Ceci nous permettra de  mieux
        ' afficher en couleurs les requis de planning
        '======================================================
        '......................................................
        'appel : Afficher_Compteurs()
        Dim ColZone As Integer
        Dim LinZone As Integer
        Dim Cpt As Integer
        Dim iCpt As Integer
        Dim TestAff As Boolean
        InitAllLbl()
        For col = DebColAll To FinColAll
            Select Case TypeCompt
                Case Is = 2
                    '.................................
                    '---------------------------------
                    '  Vérifier le dimanche
                    '---------------------------------
                    TestAff = ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday
                Case Is = 3
                    '.........................
                    ' Vérifier la fin de mois
                    '.........................
                    TestAff = ClsAll.JrsPln(col).AddDays(1).Day = 1
                Case Is = 4
                    If Not CycleMensuel Then
                        'Vérifier la limite des cycles
                        TestAff = col = ClsBlp.PreColOtt - 1 Or col = ClsBlp.DerColOtt
                    End If
            End Select

            CptTot(col) = 0
            ColZone = 0

            With ClsAll
                For lin = 0 To LiDAllMax - 1
                    With .LLcPln(col, lin)
                        Cpt = 0
                        If .Planif Then
                            If VoirTotJ And VoirTotN Then
                                Cpt = .ComptT
                                Select Case TypeCompt
                                    Case Is = 1
                                        '................................
                                        '--------------------------------
                                        'Addition cumulative sur le cycle
                                        '--------------------------------

                                        If col - 1 >= 0 Then Cpt -= ClsAll.LLcPln(col - 1, lin).ComptT

                                    Case Is = 2
                                        '.................................
                                        '---------------------------------
                                        'Addition cumulative sur la semaine
                                        '---------------------------------
                                        iCpt = ClsAll.JrsPln(col).DayOfWeek
                                        If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                        ' Week fully inside the grid: stored weekly sum; otherwise
                                        ' the zone-based sum.
                                        If col - iCpt >= 0 Then
                                            Cpt = ClsAll.CptHebdo_T(col, lin)
                                        Else
                                            Cpt = ClsAll.CptHebdo_TZon(col, lin)
                                        End If

                                    Case Is = 3
                                        '.................................
                                        '---------------------------------
                                        ' Addition cumulative sur le mois
                                        '.................................
                                        iCpt = ClsAll.JrsPln(col).Day
                                        ' Month inside the grid: subtract the counter at the last
                                        ' day of the previous month. Otherwise use the zone
                                        ' arrays, or 0 when the column has no zone.
                                        If col - iCpt >= 0 Then
                                            Cpt -= ClsAll.LLcPln(col - iCpt, lin).ComptT
                                        Else
                                            Cpt = 0
                                            ColZone = ClsAll.ColZon(col)
                                            If ColZone > -1 Then
                                                LinZone = ClsAll.LinZon(lin)
                                                If ColZone - iCpt >= 0 Then
                                                    Cpt = ClsAll.LLcZon(ColZone, LinZone).ComptT
                                                    Cpt -= ClsAll.LLcZon(ColZone - iCpt, LinZone).ComptT
                                                End If
                                            End If
                                        End If
                                    Case Is = 4
                                        If CycleMensuel Then
                                            Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 2)
                                        Else
                                            iCpt = ClsAll.JourDuCycle(col)
                                            ' Columns before PreColOtt always use the zone arrays.
                                            If col < ClsBlp.PreColOtt Then
                                                Cpt = 0
                                                ColZone = ClsAll.ColZon(col)
                                                If ColZone > -1 Then
                                                    LinZone = ClsAll.LinZon(lin)
                                                    If ColZone - iCpt >= 0 Then
                                                        Cpt = ClsAll.LLcZon(ColZone, LinZone).ComptT
                                                        Cpt -= ClsAll.LLcZon(ColZone - iCpt, LinZone).ComptT
                                                    End If
                                                End If
                                            Else
                                                If col - iCpt >= 0 Then Cpt -= ClsAll.LLcPln(col - iCpt, lin).ComptT
                                            End If
                                        End If
                                    Case Is = 5
                                        Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 2)
                                End Select

                            Else
                                If VoirTotJ Then
                                    Cpt = .ComptJ
                                    Select Case TypeCompt
                                        Case Is = 1
                                            '................................
                                            '--------------------------------
                                            'Addition cumulative sur le cycle
                                            '--------------------------------
                                            If col - 1 >= 0 Then Cpt -= ClsAll.LLcPln(col - 1, lin).ComptJ
                                        Case Is = 2
                                            '.................................
                                            '---------------------------------
                                            'Addition cumulative sur la semaine
                                            '---------------------------------
                                            iCpt = ClsAll.JrsPln(col).DayOfWeek
                                            If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                            If col - iCpt >= 0 Then
                                                Cpt = ClsAll.CptHebdo_J(col, lin)
                                            Else
                                                Cpt = ClsAll.CptHebdo_JZon(col, lin)
                                            End If
                                        Case Is = 3
                                            '.................................
                                            '---------------------------------
                                            ' Addition cumulative sur le mois
                                            '.................................
                                            iCpt = ClsAll.JrsPln(col).Day
                                            If col - iCpt >= 0 Then
                                                Cpt -= ClsAll.LLcPln(col - iCpt, lin).ComptJ
                                            Else
                                                Cpt = 0
                                                ColZone = ClsAll.ColZon(col)
                                                If ColZone > -1 Then
                                                    LinZone = ClsAll.LinZon(lin)
                                                    If ColZone - iCpt >= 0 Then
                                                        Cpt = ClsAll.LLcZon(ColZone, LinZone).ComptJ
                                                        Cpt -= ClsAll.LLcZon(ColZone - iCpt, LinZone).ComptJ
                                                    End If
                                                End If
                                            End If
                                        Case Is = 4
                                            If CycleMensuel Then
                                                Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 1)
                                            Else
                                                iCpt = ClsAll.JourDuCycle(col)
                                                If col < ClsBlp.PreColOtt Then
                                                    Cpt = 0
                                                    ColZone = ClsAll.ColZon(col)
                                                    If ColZone > -1 Then
                                                        LinZone = ClsAll.LinZon(lin)
                                                        If ColZone - iCpt >= 0 Then
                                                            Cpt = ClsAll.LLcZon(ColZone, LinZone).ComptJ
                                                            Cpt -= ClsAll.LLcZon(ColZone - iCpt, LinZone).ComptJ
                                                        End If
                                                    End If
                                                Else
                                                    If col - iCpt >= 0 Then Cpt -= ClsAll.LLcPln(col - iCpt, lin).ComptJ
                                                End If
                                            End If
                                        Case Is = 5
                                            Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 1)
                                    End Select

                                End If

                                If VoirTotN Then
                                    Cpt = .ComptN
                                    Select Case TypeCompt
                                        Case Is = 1
                                            '................................
                                            '--------------------------------
                                            'Addition cumulative sur le cycle
                                            '--------------------------------
                                            If col - 1 >= 0 Then Cpt -= ClsAll.LLcPln(col - 1, lin).ComptN
                                        Case Is = 2
                                            '.................................
                                            '---------------------------------
                                            'Addition cumulative sur la semaine
                                            '---------------------------------
                                            iCpt = ClsAll.JrsPln(col).DayOfWeek
                                            If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                            If col - iCpt >= 0 Then
                                                Cpt = ClsAll.CptHebdo_N(col, lin)
                                            Else
                                                Cpt = ClsAll.CptHebdo_NZon(col, lin)
                                            End If
                                        Case Is = 3
                                            '.................................
                                            '---------------------------------
                                            ' Addition cumulative sur le mois
                                            '.................................
                                            iCpt = ClsAll.JrsPln(col).Day
                                            If col - iCpt >= 0 Then
                                                Cpt -= ClsAll.LLcPln(col - iCpt, lin).ComptN
                                            Else
                                                Cpt = 0
                                                ColZone = ClsAll.ColZon(col)
                                                If ColZone > -1 Then
                                                    LinZone = ClsAll.LinZon(lin)
                                                    If ColZone - iCpt >= 0 Then
                                                        Cpt = ClsAll.LLcZon(ColZone, LinZone).ComptN
                                                        Cpt -= ClsAll.LLcZon(ColZone - iCpt, LinZone).ComptN
                                                    End If
                                                End If
                                            End If
                                        Case Is = 4
                                            If CycleMensuel Then
                                                Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 0)
                                            Else
                                                iCpt = ClsAll.JourDuCycle(col)
                                                If col < ClsBlp.PreColOtt Then
                                                    Cpt = 0
                                                    ColZone = ClsAll.ColZon(col)
                                                    If ColZone > -1 Then
                                                        LinZone = ClsAll.LinZon(lin)
                                                        If ColZone - iCpt >= 0 Then
                                                            Cpt = ClsAll.LLcZon(ColZone, LinZone).ComptN
                                                            Cpt -= ClsAll.LLcZon(ColZone - iCpt, LinZone).ComptN
                                                        End If
                                                    End If
                                                Else
                                                    If col - iCpt >= 0 Then Cpt -= ClsAll.LLcPln(col - iCpt, lin).ComptN
                                                End If
                                            End If
                                        Case Is = 5
                                            Cpt = ClsAll.CptConsec_PourFormAll(col, lin, 0)
                                    End Select
                                End If
                            End If

                        End If

                        ' No neighbour rule here: an empty cell without an annex shows nothing
                        ' unless display is forced.
                        If (.IdTask <> ClsVac.Id_TouVa) _
                    Or (.ComptAnn <> 0) _
                    Or TestAff Then _
                LblLLC(col, lin).Text = MnsEnStringLit(Cpt)

                        '......................................
                        'Mise à jour du compteur total du Jour
                        CptTot(col) += Math.Abs(Cpt)

                    End With
                Next
            End With


        Next

        'affichage du total de chaque jour
        If (VoirTotJ Or VoirTotN) _
            And Not (CycleMensuel And TypeCompt = 4) _
            And Not (TypeCompt = 5) Then
            ' Same total display and font rule as the report variant.
            For col = DebColAll To FinColAll
                If CptTot(col) = 0 Then
                    LblTot(col).Text = ""
                Else

                    LblTot(col).Text = MnsEnStringLit(CptTot(col))
                    Dim OldFont As Font = LblTot(col).Font
                    If LblTot(col).Text.Length > 6 Then
                        LblTot(col).Font = New Font("Arial Narrow", TailleFontAllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(col).Font = New Font("Lucida Console", TailleFontAllLblJrs + 1, FontStyle.Regular)
                    End If
                    If OldFont IsNot Font Then OldFont.Dispose()

                End If
            Next
        Else
            For col = DebColAll To FinColAll
                LblTot(col).Text = ""
            Next
        End If
    End Sub

    ''' <summary>
    ''' Try form without report adjustment, except for the weekly window. That window subtracts the
    ''' CptTry value at the previous Sunday and adjusts reports. The cycle edge for TestAff is
    ''' DerColOtt only. Unavailable cells show text when their LLcNoDispAnn task or their annex
    ''' counter is set.
    ''' </summary>
    Public Sub Afficher_ComptTry_SR()
        '================-------------
        ' Affiche le compteur Try...
        'Cette routine construit la valeur  de "Cpt"
        ' Cpt est une cumulative des Heures de "travail" passée
        ' au crible des fonctions Reports. Ceci nous permettra de  mieux
        ' afficher en couleurs les requis de planning
        '======================================================
        'appel : Afficher_ComptTry() , 
        '......................................................
        Dim ColZone As Integer
        Dim Cpt As Integer
        Dim iCpt As Integer
        Dim TestAff As Boolean

        InitAllLbl()
        For col = DebColAll To FinColAll
            Select Case TypeCompt
                Case Is = 2
                    '.................................
                    '---------------------------------
                    '  Vérifier le dimanche
                    '---------------------------------
                    TestAff = ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday
                Case Is = 3
                    '.........................
                    ' Vérifier la fin de mois
                    '.........................
                    TestAff = ClsAll.JrsPln(col).AddDays(1).Day = 1
                Case Is = 4
                    If Not CycleMensuel Then
                        'Vérifier la limite des cycles
                        TestAff = col = ClsBlp.DerColOtt
                    End If
            End Select

            CptTot(col) = 0
            ColZone = 0

            With ClsAll
                For lin = 0 To LiDAllMax - 1
                    Cpt = 0
                    If .LLcPln(col, lin).Planif Then
                        If VoirTotJ And VoirTotN Then
                            Cpt = .CptTry(col, lin, 2)
                            Select Case TypeCompt
                                Case Is = 1
                                    '................................
                                    '--------------------------------
                                    'Addition cumulative sur le cycle
                                    '--------------------------------
                                    If col - 1 >= 0 Then Cpt -= .CptTry(col - 1, lin, 2)
                                Case Is = 2
                                    '.................................
                                    '---------------------------------
                                    'Addition cumulative sur la semaine
                                    '---------------------------------
                                    iCpt = ClsAll.JrsPln(col).DayOfWeek
                                    If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                    ' Weekly Try window: as in the report variant, and with
                                    ' AfficheCP set an unavailable cell also contributes the
                                    ' report of its SolTry.KolPln task.
                                    If col - iCpt >= 0 Then
                                        Cpt -= .CptTry(col - iCpt, lin, 2)
                                        If .LLcPln(col - iCpt, lin).DDispo Then
                                            If .AffichExt Or Not .LLcPln(col - iCpt, lin).Externe Then Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HTReport

                                        ElseIf .AfficheCP Then
                                            Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HTReport
                                        End If
                                        If .LLcPln(col, lin).DDispo Then
                                            If .AffichExt Or Not .LLcPln(col, lin).Externe Then Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HTReport
                                        ElseIf .AfficheCP Then
                                            Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HTReport
                                        End If
                                    End If
                                Case Is = 3
                                    '.................................
                                    '---------------------------------
                                    ' Addition cumulative sur le mois
                                    '.................................
                                    iCpt = ClsAll.JrsPln(col).Day
                                    If col - iCpt >= 0 Then Cpt -= .CptTry(col - iCpt, lin, 2)
                                Case Is = 4
                                    If CycleMensuel Then
                                        Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 2)
                                    Else
                                        iCpt = ClsAll.JourDuCycle(col)
                                        If col - iCpt >= 0 Then Cpt -= .CptTry(col - iCpt, lin, 2)
                                    End If
                                Case Is = 5
                                    Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 2)
                            End Select
                        Else
                            If VoirTotJ Then
                                Cpt = .CptTry(col, lin, 1)
                                Select Case TypeCompt
                                    Case Is = 1
                                        '................................
                                        '--------------------------------
                                        'Addition cumulative sur le cycle
                                        '--------------------------------
                                        If col - 1 >= 0 Then Cpt -= .CptTry(col - 1, lin, 1)
                                    Case Is = 2
                                        '.................................
                                        '---------------------------------
                                        'Addition cumulative sur la semaine
                                        '---------------------------------
                                        iCpt = ClsAll.JrsPln(col).DayOfWeek
                                        If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                        If col - iCpt >= 0 Then
                                            Cpt -= .CptTry(col - iCpt, lin, 1)
                                            If .LLcPln(col - iCpt, lin).DDispo Then
                                                If .AffichExt Or Not .LLcPln(col - iCpt, lin).Externe Then Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HJReport
                                            ElseIf .AfficheCP Then
                                                Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HJReport
                                            End If
                                            If .LLcPln(col, lin).DDispo Then
                                                If .AffichExt Or Not .LLcPln(col, lin).Externe Then Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HJReport
                                            ElseIf .AfficheCP Then
                                                Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HJReport
                                            End If
                                        End If
                                    Case Is = 3
                                        '.................................
                                        '---------------------------------
                                        ' Addition cumulative sur le mois
                                        '.................................
                                        iCpt = ClsAll.JrsPln(col).Day
                                        If col - iCpt >= 0 Then Cpt -= .CptTry(col - iCpt, lin, 1)
                                    Case Is = 4
                                        If CycleMensuel Then
                                            Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 1)
                                        Else
                                            iCpt = ClsAll.JourDuCycle(col)
                                            If col - iCpt >= 0 Then
                                                Cpt -= .CptTry(col - iCpt, lin, 1)
                                            End If

                                        End If
                                    Case Is = 5
                                        Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 1)
                                End Select
                            End If
                            If VoirTotN Then
                                Cpt = .CptTry(col, lin, 0)
                                Select Case TypeCompt
                                    Case Is = 1
                                        '................................
                                        '--------------------------------
                                        'Addition cumulative sur le cycle
                                        '--------------------------------
                                        If col - 1 >= 0 Then Cpt -= .CptTry(col - 1, lin, 0)
                                    Case Is = 2
                                        '.................................
                                        '---------------------------------
                                        'Addition cumulative sur la semaine
                                        '---------------------------------
                                        iCpt = ClsAll.JrsPln(col).DayOfWeek
                                        If iCpt = DayOfWeek.Sunday Then iCpt = 7
                                        If col - iCpt >= 0 Then
                                            Cpt -= .CptTry(col - iCpt, lin, 0)
                                            If .LLcPln(col - iCpt, lin).DDispo Then
                                                If .AffichExt Or Not .LLcPln(col - iCpt, lin).Externe Then Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HNReport
                                            ElseIf .AfficheCP Then
                                                Cpt += ClsVac.lstVac(.SolTry.KolPln(col - iCpt, lin)).HNReport
                                            End If
                                            If .LLcPln(col, lin).DDispo Then
                                                If .AffichExt Or Not .LLcPln(col, lin).Externe Then Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HNReport
                                            ElseIf .AfficheCP Then
                                                Cpt -= ClsVac.lstVac(.SolTry.KolPln(col, lin)).HNReport
                                            End If
                                        End If
                                    Case Is = 3
                                        '.................................
                                        '---------------------------------
                                        ' Addition cumulative sur le mois
                                        '.................................
                                        iCpt = ClsAll.JrsPln(col).Day
                                        If col - iCpt >= 0 Then Cpt -= .CptTry(col - iCpt, lin, 0)
                                    Case Is = 4
                                        If CycleMensuel Then
                                            Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 0)
                                        Else
                                            iCpt = ClsAll.JourDuCycle(col)
                                            If col - iCpt >= 0 Then
                                                Cpt -= .CptTry(col - iCpt, lin, 0)
                                            End If

                                        End If
                                    Case Is = 5
                                        Cpt = ClsAll.CptConsec_PourFormAllTry(col, lin, 0)
                                End Select

                            End If
                        End If


                        With ClsAll.LLcPln(col, lin)
                            ' Same run-end marking as Afficher_ComptTry_AR.
                            If (CycleMensuel And TypeCompt = 4) Or TypeCompt = 5 Then
                                If (ClsAll.SolTry.KolPln(col, lin) <> ClsVac.Id_TouVa Or .ComptAnn <> 0) And .DDispo Then
                                    If col < FinColAll Then
                                        If ClsAll.SolTry.KolPln(col + 1, lin) = ClsVac.Id_TouVa And ClsAll.LLcPln(col + 1, lin).ComptAnn = 0 _
                                                 Or ClsAll.LLcPln(col + 1, lin).DDispo = False _
                                                 Then LblLLC(col, lin).ForeColor = Color.Red Else LblLLC(col, lin).ForeColor = Color.Black
                                    Else
                                        LblLLC(col, lin).ForeColor = Color.Red
                                    End If
                                End If
                            End If
                        End With

                    End If

                    ' Available cells show their counter only with a task, an annex or forced
                    ' display; there is no neighbour rule.
                    If ClsAll.LLcPln(col, lin).DDispo Then
                        If (ClsAll.SolTry.KolPln(col, lin) <> ClsVac.Id_TouVa Or ClsAll.LLcPln(col, lin).ComptAnn <> 0 Or TestAff) Then
                            LblLLC(col, lin).Text = MnsEnStringLit(Cpt)
                        End If
                    ElseIf (ClsAll.LLcNoDispAnn(col, lin) <> ClsVac.Id_TouVa) Or (ClsAll.LLcPln(col, lin).ComptAnn <> 0) Then
                        LblLLC(col, lin).Text = MnsEnStringLit(Cpt)
                    End If

                    ' mise à jour du compteur total du jour
                    CptTot(col) += Math.Abs(Cpt)

                Next
            End With
        Next

        'affichage du total de chaque jour
        If (VoirTotJ Or VoirTotN) _
              And Not (CycleMensuel And TypeCompt = 4) _
              And Not (TypeCompt = 5) Then
            For col = DebColAll To FinColAll
                ' Remettre le LblTot en normal =noir
                LblTot(col).ForeColor = Color.Black
                Select Case TypeCompt
                    Case Is = 2
                        '------------------
                        ' vérifier le dimanche
                        '-------------------
                        If ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday Then LblTot(col).ForeColor = Color.Red

                    Case Is = 3
                        '-------------------------
                        'Vérifier la fin de mois
                        '-------------------------
                        If ClsAll.JrsPln(col).AddDays(1).Day = 1 Then LblTot(col).ForeColor = Color.Red
                    Case Is = 4
                        'Vérifier la limite des cycles
                        If Not CycleMensuel Then If col = ClsBlp.DerColOtt Then LblTot(col).ForeColor = Color.Red
                End Select

                If CptTot(col) = 0 Then
                    LblTot(col).Text = ""
                Else

                    LblTot(col).Text = MnsEnStringLit(CptTot(col))
                    Dim OldFont As Font = LblTot(col).Font
                    If LblTot(col).Text.Length > 6 Then
                        LblTot(col).Font = New Font("Arial Narrow", TailleFontAllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(col).Font = New Font("Lucida Console", TailleFontAllLblJrs + 1, FontStyle.Regular)
                    End If
                    If OldFont IsNot Font Then OldFont.Dispose()

                End If
            Next
        Else
            For col = DebColAll To FinColAll
                LblTot(col).Text = ""
            Next
        End If

    End Sub

    ''' <summary>
    ''' Chooses the report-adjusted or the plain display from My_Settings_AfficherReport.
    ''' </summary>
    Public Sub Afficher_Compteurs()
        If My_Settings_AfficherReport Then
            Afficher_Compteurs_AR()
        Else
            Afficher_Compteurs_SR()
        End If
    End Sub

    ''' <summary>
    ''' MAJALL_Compt recomputes the stored counters before they are displayed.
    ''' </summary>
    Public Sub Rafraichir_Compteurs()
        ClsAll.MAJALL_Compt()
        Afficher_Compteurs()
    End Sub

    Public Sub Afficher_ComptTry()
        If My_Settings_AfficherReport Then
            Afficher_ComptTry_AR()
        Else
            Afficher_ComptTry_SR()
        End If
    End Sub

    ''' <summary>
    ''' MAJALL_ComptTry recomputes the CptTry values before they are displayed.
    ''' </summary>
    Public Sub Rafraichir_ComptTry()
        ClsAll.MAJALL_ComptTry()
        Afficher_ComptTry()
    End Sub

    ''' <summary>
    ''' Top button colours. Selection colours win. Otherwise, under CyclePartiel, retained columns
    ''' take the partial-cycle colours, and the rest take primary or secondary colours from
    ''' EstGnt_Primaire. Columns outside DebColAll..FinColAll, or without a button, are ignored,
    ''' which covers callers such as BttnLLc_MouseLeave that pass wider ranges.
    ''' </summary>
    Private Sub Colorer_BttnPrs(col As Integer)
        ' Appel :   Déterminer_ZoneSelect() , Rafraichir_ZoneSelect() , Voir_ControlEnCour() , 
        ' Focuser_palette() , Ajustage() , Reset_ZoneSol() , 
        ' Rafraichir_Threme() , AnnulerDerVac()
        ' Colorer les Bouttons du dessus,dessous du Planning
        '--------------------------------------------------------------------
        'Colorier les Boutons des Prestataires du haut du Planning
        If (col < DebColAll) Or (col > FinColAll) Then Exit Sub
        If BttnPrs(col) Is Nothing Then Exit Sub

        With BttnPrs(col)
            If ClsAll.CyclePartiel _
                And (col >= ClsAll.PreColRet _
                And col <= ClsAll.DerColRet) Then
                '-------------------------------------------------

                If col >= PremKoall And col <= DernKoall Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACyclePartiel
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACyclePartiel
                End If
            Else
                If col >= PremKoall And col <= DernKoall Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel
                Else
                    If ClsAll.EstGnt_Primaire(col) Then
                        BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                        BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
                    Else
                        BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                        BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
                    End If
                End If

            End If
        End With
    End Sub

#Region "Contrôle des données"

    ''' <summary>
    ''' Updates one line's cell appearance after a data control. Outside the selection only borders
    ''' change. Inside it, empty cells with a count, attribution or rule defect go through the
    ''' non-selection painter and other empty cells through the normal painter. Cells with a task
    ''' only get their border.
    ''' </summary>
    Public Sub BordurLinOfContrôl(Lin As Integer)
        '==========================================
        'Appel : ContrôlZon_LLcPln() , ContrôlLin_LLcPln() , ContrôlLinWeek_LLcPln() , ContrôlWeek_LLcPln()
        CadreColForAll(PremKoall, DernKoall)
        For col = DebColAll To PremKoall - 1
            Bordure_BttnLlc(col, Lin)
        Next
        For col = PremKoall To DernKoall
            With ClsAll.LLcPln(col, Lin)
                If .IdTask = ClsVac.Id_TouVa Then
                    If .DéfautCompt _
                        Or .DéfautAttrib _
                        Or .DéfautReg _
                        Then Effacer_BttnLLc(col, Lin) Else Colorer_BttnLLc(col, Lin) ' Effacer_BttnLLc(col, lin) : Sert à effacer les "mensonges" tant que mise à jour d'état non parfaite...
                Else
                    Bordure_BttnLlc(col, Lin)
                End If
            End With
        Next

        For col = DernKoall + 1 To FinColAll
            Bordure_BttnLlc(col, Lin)
        Next
    End Sub

    ''' <summary>
    ''' Applies BordurLinOfContrôl to every line.
    ''' </summary>
    Public Sub BordurOfContrôl()
        '.................................
        ' Contrôler l'espace à l'extérieur du SelectArea
        '=================================================
        'Appel : ContrôlZon_LLcPln() , ContrôlLin_LLcPln() , ContrôlWeek_LLcPln()
        For lin = 0 To LiDAllMax - 1
            BordurLinOfContrôl(lin)
        Next
    End Sub

    ''' <summary>
    ''' Data control over a range, then borders on every line.
    ''' </summary>
    Public Sub ContrôlZon_LLcPln(colDeb As Integer, ColFin As Integer)
        '=====================================================
        'Appel : Réduction() , Form1_Layout() , Choix_Tempos() , Focuser_Palette()
        CadreColForAll(colDeb, ColFin)
        ClsAll.ContrôlZon(colDeb, ColFin)
        BordurOfContrôl()
    End Sub

    ''' <summary>
    ''' Data control without any repaint. When FormMES is open with ChoixTitre 4, it controls the
    ''' selection instead of the given range.
    ''' </summary>
    Public Sub ContrôlZon_IFnoSel(colDeb As Integer, ColFin As Integer)
        '========================================
        'Appel : AllRefresh() , Réinitialiser() 
        CadreColForAll(colDeb, ColFin)
        If Not FormMES Is Nothing Then
            If FormMES.ChoixTitre = 4 Then
                ClsAll.ContrôlZon(PremKoall, DernKoall)
            Else
                ClsAll.ContrôlZon(colDeb, ColFin)
            End If
        Else
            ClsAll.ContrôlZon(colDeb, ColFin)
        End If
    End Sub

    ''' <summary>
    ''' Out-of-range lines are ignored; MessOk is passed on to the control.
    ''' </summary>
    Public Sub ContrôlLin_LLcPln(Lin As Integer, MessOk As Boolean)
        '===============================================
        'Appel : Conrôl_ColEnCours() , Changer_Gnt() ,  Changer_Sty()
        '  ,  Voir_FormLLa() , rafraichir_theme() , Réinitialiser()
        If Lin > -1 And Lin < LiDAllMax Then
            ClsAll.ContrôlLin(Lin, MessOk)
            BordurOfContrôl()
        End If
    End Sub

    ''' <summary>
    ''' With FormMES on ChoixTitre 4, the line is controlled silently and the selection is
    ''' controlled after it; otherwise only the line is controlled, with messages.
    ''' </summary>
    Public Sub ContrôlLin_IFnoSel(Lin As Integer)
        '=====================================
        'Appel : Réinitialiser()
        If Not FormMES Is Nothing Then
            If FormMES.ChoixTitre = 4 Then
                ContrôlLin_LLcPln(Lin, False)
                ContrôlZon_LLcPln(PremKoall, DernKoall)
            Else
                ContrôlLin_LLcPln(Lin, True)
            End If
        Else
            ContrôlLin_LLcPln(Lin, True)
        End If
    End Sub

    ''' <summary>
    ''' Week control around one cell, then that line's borders only.
    ''' </summary>
    Public Sub ContrôlLinWeek_LLcPln(Col As Integer, Lin As Integer, MessOk As Boolean)
        '===============================================
        'Appel : Form_ALL.BttnLLC_DragDrop() , Voir_FormLLa() 
        ClsAll.ContrôlLinWeek(Col, Lin, MessOk)
        BordurLinOfContrôl(Lin)
    End Sub

    ''' <summary>
    ''' Week control with messages for a column, then borders on every line.
    ''' </summary>
    Public Sub ContrôlWeek_LLcPln(col As Integer)
        '=====================================
        'Appel : Rafraichir_ColEnCours() 
        ClsAll.ContrôlWeek(col, True)
        BordurOfContrôl()
    End Sub

    ''' <summary>
    ''' Refreshes the current cell and what depends on it. The button is repainted with input off,
    ''' then the previous input state is restored. Next come the line control with messages, day
    ''' label, top button and counter-label colours, zone data, and all counters. Does nothing when
    ''' that button does not exist.
    ''' </summary>
    Public Sub Rafraichir_LLcEnCours()
        If Not BttnLLC(ColCellEC, LinCellEC) Is Nothing Then
            Dim SaisAct As Boolean = SaisieActive
            SaisieActive = False
            Rafraichir_BttnLLc(ColCellEC, LinCellEC)
            SaisieActive = SaisAct
            ContrôlLin_LLcPln(LinCellEC, True)
            Colorer_LblJrs(ColCellEC)
            Colorer_BttnPrs(ColCellEC)
            Colorer_LblLLc(ColCellEC, LinCellEC)
            ClsAll.Rafraichir_LLcZon(ColCellEC, LinCellEC)
            Rafraichir_Compteurs()
        End If
    End Sub

    ''' <summary>
    ''' Writes the task name and applies the normal painter; does nothing when the button does not
    ''' exist.
    ''' </summary>
    Public Sub Rafraichir_BttnLLc(col As Integer, Lin As Integer)
        ' Appel :   Réinitialiser() , Rafraichir_ControlEnCours() , AnnulerDerVac()
        ' Refresh_ZoneDépan() , Form_Main.Timer_Tempo_Tick() , rafraichir_Threme , rafraichir_ThemeMDI()
        ' drop_BttnLLc , Expor_modif() , montrer_Annuler()
        If Not BttnLLC(col, Lin) Is Nothing Then
            BttnLLC(col, Lin).Text = ClsVac.lstVac(ClsAll.LLcPln(col, Lin).IdTask).NomVac
            Colorer_BttnLLc(col, Lin)
        End If
    End Sub

    ''' <summary>
    ''' Repaints each line of the current column with input off, restoring the previous state
    ''' afterwards. Then runs the week control for that column and recolours its day label and top
    ''' button.
    ''' </summary>
    Public Sub Rafraichir_ColEnCours()
        ' Appel :   Rafraichir_ControlEnCours()
        Dim SaisAct As Boolean = SaisieActive
        SaisieActive = False
        For lin = 0 To LiDAllMax - 1
            Rafraichir_BttnLLc(ColCellEC, lin)
            Colorer_LblLLc(ColCellEC, lin)
        Next
        SaisieActive = SaisAct

        ContrôlWeek_LLcPln(ColCellEC)
        Colorer_LblJrs(ColCellEC)
        Colorer_BttnPrs(ColCellEC)
    End Sub

    Public Sub RefreshAll_ModulEnComm()
        ' Appel : Rafraichir_ControlEnCours() , ChangerStatut_Vacation()

        If Not FormANT Is Nothing Then FormANT.AllRefresh()
        If Not FormATT Is Nothing Then FormATT.Rafraichir_CptAtt()
        If Not FormDAS Is Nothing Then FormDAS.Vaptitudes()
        If Not FormDgt Is Nothing Then FormDgt.VAptitudes()
        If Not FormSta Is Nothing Then FormSta.Rafraichir()
    End Sub

    ''' <summary>
    ''' The order matters: first the top button, then the column, then the zone data for the current
    ''' cell, and last the counters recomputed from it.
    ''' </summary>
    Public Sub RefreshAll_ColEnCours()
        ' Appel :   ChangerStatut_Vacation()
        Refresh_BttnPrs(ColCellEC)      ' Rafraichir le tableau anti
        Rafraichir_ColEnCours()
        ClsAll.Rafraichir_LLcZon(ColCellEC, LinCellEC)
        Rafraichir_Compteurs()
    End Sub

#End Region

    ''' <summary>
    ''' Closes the attached forms and clears their references, so later Nothing checks skip them.
    ''' The Recal flags make the other forms recompute.
    ''' </summary>
    Public Sub FermForm()
        RecalFormDgt = True
        RecalFormVac = True
        RecalFormGnt = True
        If Not FormANT Is Nothing Then FormANT.Close()
        FormANT = Nothing
        If Not FormATT Is Nothing Then FormATT.Close()
        FormATT = Nothing
        If Not FormLLa Is Nothing Then FormLLa.Close()
        FormLLa = Nothing
        If Not FormCop Is Nothing Then FormCop.Close()
        FormCop = Nothing
        If Not FormMES Is Nothing Then FormMES.Close()
        FormMES = Nothing
    End Sub

    ''' <summary>
    ''' Stops ClsAll's background work and clears the global reference to this form, so other code
    ''' sees it as closed.
    ''' </summary>
    Private Sub Form_ALL_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ClsAll.TacheDeFond_Close()
        FormAll = Nothing
    End Sub

    ''' <summary>
    ''' Keeps the side forms attached: FormANT just left of this form (LarFormANT wide), FormATT at
    ''' its right edge, both level with its top.
    ''' </summary>
    Private Sub Form_ALL_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If Not FormANT Is Nothing Then
            FormANT.Location = New Point(Me.Location.X - LarFormANT, Me.Location.Y)
            FormANT.Activate()
        End If
        If Not FormATT Is Nothing Then
            FormATT.Location = New Point(Me.Location.X + Me.Size.Width, Me.Location.Y)
            FormATT.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Week-label colours with the same grouping as Refresh_AllLblOTT. PlanTempo switches to a
    ''' Fixed3D border and the form colours.
    ''' </summary>
    Public Sub Colorer_AllLblOTT()
        'appel : Rafraichir_ControlEnCours() , Rafraichir_ThemeMDI() , Ajustage()
        Dim iTest As Integer
        For col = DebColAll To FinColAll
            If ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday Or col = FinColAll Then
                iTest = CInt(Math.Ceiling((col + 1) / 7) - 1)

                With LblOTT(iTest)
                    If ClsAll.PlanTempo Then
                        .BorderStyle = BorderStyle.Fixed3D
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                    Else
                        .BorderStyle = BorderStyle.FixedSingle
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
                    End If
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recolours the top buttons of a range after CadreColForAll.
    ''' </summary>
    Public Sub ColorAll_BttnPrs(premCol As Integer, dernCol As Integer)
        '=========================================================
        'Appel : Focuser_Palettes() , Ajustage() , ThemeMDI()
        CadreColForAll(premCol, dernCol)
        For col = premCol To dernCol
            Colorer_BttnPrs(col)
        Next
    End Sub

    ''' <summary>
    ''' DoEvents processes pending messages, so newly revealed controls repaint while the scroll
    ''' goes on.
    ''' </summary>
    Private Sub Form_ALL_Scroll(sender As Object, e As ScrollEventArgs) Handles MyBase.Scroll
        Application.DoEvents()
    End Sub

    Public Sub ColorLin_BttnLLc(Lin As Integer)
        For col = DebColAll To FinColAll
            Colorer_BttnLLc(col, Lin)
        Next
    End Sub

    Private Sub Form_ALL_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Public Sub ColorAll_BttnLLc()
        For lin = 0 To LiDAllMax - 1
            ColorLin_BttnLLc(lin)
        Next
    End Sub

    Public Sub ColorLin_LblLLc(Lin As Integer)
        '=======================================
        'Appel : ColorAll_LblLLc() , ColorAll_ComptRen() 
        For col = DebColAll To FinColAll
            Colorer_LblLLc(col, Lin)
        Next
    End Sub

    Public Sub ColorAll_LblLLc()
        For lin = 0 To LiDAllMax - 1
            ColorLin_LblLLc(lin)
        Next
    End Sub

    ''' <summary>
    ''' Recolours counter labels only on lines flagged by DgtRen.
    ''' </summary>
    Public Sub ColorAll_ComptRen()
        '===============================
        'Appel : Theme_modif()
        For lin = 0 To LiDAllMax - 1
            If ClsAll.DgtRen(lin) Then ColorLin_LblLLc(lin)
        Next
    End Sub

    ''' <summary>
    ''' Total label text colours: black, or red on Sunday, month end or DerColOtt, depending on
    ''' TypeCompt.
    ''' </summary>
    Public Sub ColorAll_LblTot()
        '===============================
        'Appel : AffichageSession() , Théme_Modif()
        For col = DebColAll To FinColAll
            LblTot(col).ForeColor = Color.Black
            Select Case TypeCompt
                Case Is = 2
                    '------------------
                    ' vérifier le dimanche
                    '-------------------
                    If ClsAll.JrsPln(col).DayOfWeek = DayOfWeek.Sunday Then LblTot(col).ForeColor = Color.Red

                Case Is = 3
                    '-------------------------
                    'Vérifier la fin de mois
                    '-------------------------
                    If ClsAll.JrsPln(col).AddDays(1).Day = 1 Then LblTot(col).ForeColor = Color.Red
                Case Is = 4
                    'Vérifier la limite des cycles
                    If Not CycleMensuel Then If col = ClsBlp.DerColOtt Then LblTot(col).ForeColor = Color.Red
            End Select
        Next
    End Sub

#Region "Modif_Thèmes"

    ''' <summary>
    ''' Full recolour with the current theme; it also clears the palette target.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        '=========================
        'Appel : MDIPere.Rafraichir_Themed() , construire()
        Colorer_Me()
        Colorer_AllLblOTT()
        ColorAll_BttnPrs(DebColAll, FinColAll)
        ColorAll_BttnLLc()
        ColorAll_LblLLc()
        ColorAll_LblTot()
        ColorAll_LblJrs(DebColAll, FinColAll)
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores the edited theme MonThème as the current theme entry and saves it. Then only the
    ''' family named by ControlNameSelected is repainted, together with the sibling forms that show
    ''' the same colours.
    ''' </summary>
    Private Sub MAJ_Thème()
        '===============================================================
        ' Appel :   PAL1_TSMI_Click() , PAL2_TSMI_Click()
        '-----------------------------------------------------------------------

        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)


        Select Case ControlNameSelected

            Case Is = "Form_ALL"
                Colorer_Me()
                ColorAll_LblLLc()

                If Not FormANT Is Nothing Then FormANT.Colorer_Me()
                If Not FormATT Is Nothing Then FormATT.Colorer_Me()
                If Not FormLLa Is Nothing Then FormLLa.Colorer_Me()

            Case Is = "LblOTT"
                Colorer_AllLblOTT()
                ColorAll_BttnLLc()
                If Not FormDgt Is Nothing Then FormDgt.Colorer_PanelHebdo()
                If Not FormLLa Is Nothing Then FormLLa.Colorer_PanelHebdo()

            Case Is = "BttnLLc"
                ColorAll_BttnLLc()
                If Not ClsAll.ZoneSelect_Only Then Colorer_BttnZoneSol_Only()

                Colorer_AllLblOTT()

                ' The current cell's column decides which other displays are recoloured. Inside
                ' the selection: the top buttons and FormANT.ColorAll_Bttn_EcarDeZon. Outside it,
                ' from ColAuj on: FormANT.ColorAll_VacConsec.
                If ColCellEC >= ClsBlp.PreColOtt And ColCellEC <= ClsBlp.DerColOtt Then
                    If ColCellEC >= PremKoall AndAlso ColCellEC <= DernKoall Then
                        ColorAll_BttnPrs(DebColAll, FinColAll)
                        If Not FormANT Is Nothing Then FormANT.ColorAll_Bttn_EcarDeZon()
                    Else
                        If Not (ColCellEC < ClsBlp.ColAuj) Then
                            If Not FormANT Is Nothing Then FormANT.ColorAll_VacConsec()
                        End If
                    End If

                End If

                If Not FormLLa Is Nothing Then
                    FormLLa.ColorAll_CheckAndBttn()
                    FormLLa.Colorer_PanelHebdo()
                End If

                If Not FormDgt Is Nothing Then
                    FormDgt.Colorer_LblVAttribExt()
                    FormDgt.Colorer_LblVAttribInd()
                    FormDgt.Colorer_LblVAttribFor()
                    FormDgt.Colorer_LblVAttrib_NF()
                    FormDgt.Colorer_PanelHebdo()
                End If

                If Not FormANT Is Nothing Then
                    FormANT.Colorer_Bttn_AfficheCP()
                    FormANT.Colorer_Bttn_AffichExt()
                End If

            Case Is = "LblLLc"
                ColorAll_LblLLc()
                If Not FormLLa Is Nothing Then FormLLa.Colorer_PanelJour()
            Case Is = "LblJrs"
                ColorAll_LblJrs(DebColAll, FinColAll)
                ColorAll_LblTot()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Puts the chosen colour ChoiCoul into the theme slot that Colorer_LblJrs is currently showing
    ''' for column ColJrsFoc, so the colour of the state the user clicked is the one that changes.
    ''' </summary>
    Public Sub BackColor_LblJrs()
        '----------------------------------------
        'LblJrs.backcolor = couleur de fond
        '----------------------------------------
        With ClsAll
            If ClsGnt.lstGnt(.IdGnt_Col(ColJrsFoc)).ModAVoW Then
                If ClsGnt.lstGnt(.IdGnt_Col(ColJrsFoc)).FacultatiMax < .PrsPln(ColJrsFoc).Count Then
                    MonThème.BCoulLblVowNk.Init(ChoiCoul)
                Else
                    MonThème.BCoulLblVowOk.Init(ChoiCoul)
                End If
            Else
                If .PrsPln(ColJrsFoc).Count = 0 Then
                    MonThème.BCoulLblJrsOk.Init(ChoiCoul)
                Else
                    MonThème.BCoulLblJrsNk.Init(ChoiCoul)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Follows the Colorer_BttnLLc decision chain for the current cell to pick the background slot
    ''' that receives ChoiCoul. A selected free cell picks the selection or zone slot according to
    ''' ZoneSelect_Only. A filtered cell that is not free changes nothing.
    ''' </summary>
    Public Sub BackColor_BttnLLc()
        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            'La couleur de fond de bouton
            If ClsAll.LLcPln(.Coll, .LLin).FiltraV > 0 Then
                If ClsAll.LLcPln(.Coll, .LLin).LLibre Then
                    'bouton filtré par un engagement
                    MonThème.BCoulFormAllBttnFiltré.Init(ChoiCoul)
                End If
            ElseIf Not ClsAll.LLcPln(.Coll, .LLin).DDispo Then
                MonThème.BCoulFormAllBttnIndispo.Init(ChoiCoul)
            Else
                If ClsAll.LLcPln(.Coll, .LLin).LLibre Then
                    If ClsAll.LLcPln(.Coll, .LLin).Forced Then
                        If ClsAll.LLcPln(.Coll, .LLin).Externe Then
                            MonThème.BCoulFormAllBttnExterne.Init(ChoiCoul)
                        Else
                            MonThème.BCoulFormAllBttnForced.Init(ChoiCoul)
                        End If
                    Else
                        If .Coll >= PremKoall And .Coll <= DernKoall Then
                            If ClsAll.ZoneSelect_Only Then _
                            MonThème.BCoulFormAllBttnZoneSel.Init(ChoiCoul) _
                        Else _
                            MonThème.BCoulFormAllBttnZoneSol.Init(ChoiCoul)
                        Else
                            If ClsAll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Saturday Or ClsAll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Sunday Then
                                MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                            Else
                                If .Coll >= ClsBlp.PreColOtt And .Coll <= ClsBlp.DerColOtt Then
                                    If .Coll >= ClsBlp.ColAuj Then
                                        MonThème.BCoulFormAllBttnLLibre.Init(ChoiCoul)
                                    Else
                                        MonThème.BCoulFormAllBttnPass.Init(ChoiCoul)
                                    End If
                                Else
                                    MonThème.BCoulFormAll.Init(ChoiCoul)
                                End If
                            End If
                        End If
                    End If
                Else
                        MonThème.BCoulFormAllBttnBloqué.Init(ChoiCoul)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same chain, picking the text colour slot.
    ''' </summary>
    Public Sub ForeColor_BttnLLc()
        '-------------------------
        'BttnLLC.ForeColor = couleur de texte
        '-------------------------
        With ClsAll.LLcPln(ColCellEC, LinCellEC)
            If ClsAll.LLcPln(.Coll, .LLin).FiltraV > 0 Then
                If ClsAll.LLcPln(.Coll, .LLin).LLibre Then
                    'bouton filtré par un engagement
                    MonThème.FCoulFormAllBttnFiltré.Init(ChoiCoul)
                End If
            ElseIf Not ClsAll.LLcPln(.Coll, .LLin).DDispo Then
                MonThème.FCoulFormAllBttnIndispo.Init(ChoiCoul)
            Else
                If ClsAll.LLcPln(.Coll, .LLin).LLibre Then
                    If ClsAll.LLcPln(.Coll, .LLin).Forced Then
                        If ClsAll.LLcPln(.Coll, .LLin).Externe Then
                            MonThème.FCoulFormAllBttnExterne.Init(ChoiCoul)
                        Else
                            MonThème.FCoulFormAllBttnForced.Init(ChoiCoul)
                        End If
                    Else
                        If .Coll >= PremKoall And .Coll <= DernKoall Then
                            If ClsAll.ZoneSelect_Only Then
                                MonThème.FCoulFormAllBttnZoneSel.Init(ChoiCoul)
                            Else
                                MonThème.FCoulFormAllBttnZoneSol.Init(ChoiCoul)
                            End If

                        Else
                            If ClsAll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Saturday Or ClsAll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Sunday Then
                                MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                            Else
                                If .Coll >= ClsBlp.PreColOtt And .Coll <= ClsBlp.DerColOtt Then
                                    If .Coll >= ClsBlp.ColAuj Then
                                        MonThème.FCoulFormAllBttnLLibre.Init(ChoiCoul)
                                    Else
                                        MonThème.FCoulFormAllBttnPass.Init(ChoiCoul)
                                    End If
                                Else
                                    MonThème.FCoulFormAll.Init(ChoiCoul)
                                End If
                            End If
                        End If
                    End If
                Else
                    MonThème.FCoulFormAllBttnBloqué.Init(ChoiCoul)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the first palette dialog. Once accepted, CoulForB chooses the background or text slot
    ''' for the selected family, and MAJ_Thème saves and repaints. Nothing is saved when no family
    ''' is selected.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        '======================================================================
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case Is = "Form_ALL"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case Is = "LblOTT"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                Case Is = "BttnLLc"
                    BackColor_BttnLLc()
                Case Is = "LblLLc"
                    MonThème.BCoulFormAllLbl.Init(ChoiCoul)
                Case Is = "LblJrs"
                    BackColor_LblJrs()

            End Select
        Else

            Select Case ControlNameSelected
                Case Is = "Form_ALL"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case Is = "LblOTT"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                Case Is = "BttnLLc"
                    ForeColor_BttnLLc()
                Case Is = "LblLLc"
                    MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                Case Is = "LblJrs"
                    MonThème.FCoulLblJrs.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()

    End Sub

    ''' <summary>
    ''' Second palette dialog, with the same mapping as PAL1_TSMI_Click.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case Is = "Form_ALL"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case Is = "LblOTT"
                    MonThème.BCoulFormAllLblOTT.Init(ChoiCoul)
                Case Is = "BttnLLc"
                    BackColor_BttnLLc()
                Case Is = "LblLLc"
                    MonThème.BCoulFormAllLbl.Init(ChoiCoul)
                Case Is = "LblJrs"
                    BackColor_LblJrs()
            End Select
        Else
            Select Case ControlNameSelected
                Case Is = "Form_ALL"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case Is = "LblOTT"
                    MonThème.FCoulFormAllLblOTT.Init(ChoiCoul)
                Case Is = "BttnLLc"
                    ForeColor_BttnLLc()
                Case Is = "LblLLc"
                    MonThème.FCoulFormAllLbl.Init(ChoiCoul)
                Case Is = "LblJrs"
                    MonThème.FCoulLblJrs.Init(ChoiCoul)
            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Pressing the form background makes the form's own colours the palette target.
    ''' </summary>
    Private Sub Form_ALL_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ControlNameSelected = "Form_ALL"
    End Sub

#End Region


    ''' <summary>
    ''' Redraw 3D border 
    ''' </summary>

    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' GetWindowDC, declared just above, returns a device context for the whole window, frame
    ''' included; each one obtained must be given back through ReleaseDC.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Draws a raised 3D frame over the full window rectangle through the window DC. The Graphics
    ''' is disposed before the DC is released, and any error is swallowed so painting goes on.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every paint of the form draws the frame again.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Redraw3DBorder()
    End Sub

    End Class
