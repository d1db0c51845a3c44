' Shows a planning grid as a scrolling form. Each visible column has a header label, a name button
' (BttnPrs) and a total label, and each line has a cell button (BttnLLC) with a counter label
' under it. Construire creates the controls, Dessiner moves them, and the Rafraichir and Colorer
' methods repaint text and colors from KlsYll.LLcPln, Klsvac and Klsgnt. Clicking a BttnPrs sets
' the selected range PremKoyll..DernKoyll, and mouse-down and drag-drop on cells place tasks or
' toggle free state; both then refresh companion forms held in shared fields (MorfYnt, MorfYtt,
' MorfLLy). SaisieActive blocks input during redraws and drops, and modifier keys caught on
' KeyDown steer the next click.
Option Explicit On

Imports System.Windows.Forms
Imports WindowsApplication.BBase
Imports WindowsApplication.OBase
Imports WindowsApplication.LBase

Public Class Morf_YLL
    ''' <summary>
    ''' Every Paint redraws the raised frame, so it stays visible after the form has painted itself.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

#Region "API 3D BORDER"

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, non-client area included. Each
    ''' one obtained has to be returned with ReleaseDC.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowDC(hWnd As System.IntPtr) As System.IntPtr
    End Function
    <System.Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function ReleaseDC(hWnd As System.IntPtr,
    hDC As System.IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Draws a raised 3D border over a rectangle from 0,0 of size Width by Height on the window DC,
    ''' so it covers the outer frame and not only the client area. The Graphics is disposed by the
    ''' Using block before ReleaseDC gives the DC back. Any exception is swallowed, so a failed
    ''' border never interrupts painting.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hWnd As System.IntPtr = GetWindowDC(Me.Handle)
            ' A zero handle means no DC was obtained, and then nothing is drawn or released.
            If hWnd <> System.IntPtr.Zero Then
                Using gr As Graphics = Drawing.Graphics.FromHdc(hWnd)
                    Dim rc As Rectangle = New Rectangle(0, 0, Width,
                    Height)
                    ControlPaint.DrawBorder3D(gr, rc, Border3DStyle.Raised)
                End Using
                ReleaseDC(Me.Handle, hWnd)
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "INTRODUCTION"

    Dim Rectangle_Bttn As Rectangle

    ''' <summary>
    ''' Tooltip built by BullAide_init. It stays Nothing while the InfoBulles setting is off.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing

    Dim LblOTT(CInt((ColMaxYll + 1) / MaxTabByk)) As Label
    Dim LblOTT_Name(CInt((ColMaxYll + 1) / 7)) As String
    Dim BttnLLC(ColMaxYll, LiDYllMax - 1) As Button
    Dim LblJrs(ColMaxYll) As Label
    Dim LblJrs_Name(ColMaxYll) As String
    Public BttnPrs(ColMaxYll) As Button
    Public LblLLC(ColMaxYll, LiDYllMax - 1) As Label
    Public LblTot(ColMaxYll) As Label
    Dim LblTot_Name(ColMaxYll) As String
    ''' <summary>
    ''' Sum per column of the absolute counter values, filled by Afficher_Compteurs or
    ''' Afficher_ComptTry and shown in LblTot.
    ''' </summary>
    Dim CptTot(ColMaxYll) As Integer

    ''' <summary>
    ''' Departure cell of a drag, set by BttnLLC_MouseDown on a left click and read by
    ''' BttnLLC_DragDrop. The drop declares its own locals named ColBttnArr and LinBttnArr, so the
    ''' two arrival fields here are not written by it.
    ''' </summary>
    Dim ColBttnDep As Integer
    Dim LinBttnDep As Integer
    Dim ColBttnArr As Integer
    Dim LinBttnArr As Integer

    ''' <summary>
    ''' Modifier keys recorded by Touche_KeyDowned. The next click on a BttnPrs or BttnLLC reads
    ''' them and clears the one it acted on.
    ''' </summary>
    Dim Shift_Ok As Boolean
    Dim Ctrl_Ok As Boolean
    Dim Alt_Ok As Boolean

    ''' <summary>
    ''' One flag per line, set to True for every line by the constructor and public for the other
    ''' forms.
    ''' </summary>
    Public Ajust_Vis(LiDYllMax - 1) As Boolean
    Public MyxVaConsec(LiDYllMax - 1) As Boolean

    ''' <summary>
    ''' Counter display mode read by Afficher_Compteurs: 1 shows the difference with the previous
    ''' column, 2 the amount since the previous group, 3 the amount inside the cycle, 4 the value
    ''' from CptConsec_PourFormYll. Any other value shows the raw ComptT. It starts at 2.
    ''' </summary>
    Public TypeCompt As Integer
    ''' <summary>
    ''' Cell saved by Voir_MorfLLy and put back as ColCellEC/LinCellEC by Focuser_CellEnCours.
    ''' </summary>
    Private ColPrefoc As Integer
    Private LinPrefoc As Integer
    ''' <summary>
    ''' Names the kind of control last clicked ("Form_YLL", "LblOTT", "LblLLc", "BttnLLc" or
    ''' "LblJrs"). The palette menu handlers use it to choose which theme entry gets the picked
    ''' color. MAJ_Thème and Rafraichir_Thème reset it to an empty string.
    ''' </summary>
    Dim ControlNameSelected As String
    Dim BlcEnCours As Stk_Blc

    ''' <summary>
    ''' Screen position of the reference cell button as last seen by BttnRefAsMoved.
    ''' </summary>
    Private LocXBttnRef As Integer
    Private LocYBttnRef As Integer

    ''' <summary>
    ''' Input gate. It is False until Construire finishes and while redraws or a drop run. Clicks,
    ''' drops and the bulk refresh methods do nothing while it is False.
    ''' </summary>
    Private SaisieActive As Boolean

    Private DragDropPourRien As Boolean

    ''' <summary>
    ''' When both flags are False, the counter labels hide their text by matching fore and back
    ''' colors, and the totals are left blank.
    ''' </summary>
    Public VoJ As Boolean
    Public VoN As Boolean

    ''' <summary>
    ''' Column whose header or total label was clicked last. BackColor_LblJrs reads it.
    ''' </summary>
    Dim ColJrsFoc As Integer

    ''' <summary>
    ''' Extra horizontal offset in pixels that grows by Inter_J at each EcarKren group boundary.
    ''' Every layout loop recomputes it from 0 as it walks the columns, so each later group sits
    ''' Inter_J further right.
    ''' </summary>
    Dim Décal_J As Integer
    Dim Inter_J As Integer

    ''' <summary>
    ''' Passed as the message flag by Voir_MorfLLy and set back to True right after.
    ''' BttnLLC_DragDrop sets it to False, so the next call passes False once.
    ''' </summary>
    Dim ControlByFormLly As Boolean = True

    ''' <summary>
    ''' Pixel widths scaled by CoeffTeamAff in the constructor. Together with MargeFen they add up
    ''' to LarFormANT.
    ''' </summary>
    Dim BttnNom_Lar As Integer
    Dim BttnPre_Lar As Integer
    Dim BttnSubRes_Lar As Integer
    Dim MargeFen As Integer

    ''' <summary>
    ''' Cell under the mouse, tracked by BttnLLc_MouseMove. The Old values mark where
    ''' BttnLLc_MouseLeave restores colors.
    ''' </summary>
    Dim New_ColPoint As Integer = 0
    Dim New_LinPoint As Integer = 0
    Dim Old_ColPoint As Integer = 0
    Dim Old_LinPoint As Integer = 0

    ''' <summary>
    ''' Derives every size before any control exists. The cell width adds EtirCellY percent to
    ''' LarBttnFormYll: for example, 30 px with 20 percent gives 30 + 6 = 36, and since 36 is not
    ''' below 36 the cell border is 2. The arrays are then re-dimensioned and the visible column
    ''' range is read from settings. Finally the cell font is fitted, which also sets the cell
    ''' height through InitHauForm.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        BttnNom_Lar = CInt(BttnNom_LarDef * CoeffTeamAff)
        BttnPre_Lar = CInt(BttnPre_LarDef * CoeffTeamAff)
        BttnSubRes_Lar = CInt(25 * CoeffTeamAff)
        MargeFen = CInt(16 * CoeffTeamAff)
        ' Width of the left companion form: the three button widths, 2 + 2 px and the window
        ' margin. LocationChanged and Ajustage place forms by this value.
        LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen
        Inter_J = 4
        BttnYllLLc_Lar = CInt(My.Settings.LarBttnFormYll + Math.Round(My.Settings.EtirCellY * My.Settings.LarBttnFormYll / 100))
        If BttnYllLLc_Lar < 36 Then CellYBorder = 1 Else CellYBorder = 2
        ReDim LblOTT(CInt((ColMaxYll + 1) / 7))
        ReDim BttnPrs(ColMaxYll)
        ReDim LblJrs(ColMaxYll)
        ReDim BttnLLC(ColMaxYll, LiDYllMax - 1)
        ReDim LblLLC(ColMaxYll, LiDYllMax - 1)
        ReDim LblTot(ColMaxYll)
        DebColYll = My.Settings.DebHFocus
        ' FinColYll is capped at ColMaxYll so no later loop indexes past the arrays.
        If My.Settings.FinHFocus > ColMaxYll Then
            FinColYll = ColMaxYll
        Else
            FinColYll = My.Settings.FinHFocus
        End If
        If DebColYll > KlsYll.PreColOtt Then
            ColPrefoc = DebColYll
        Else
            ColPrefoc = KlsYll.PreColOtt
        End If
        LinPrefoc = 0
        ' The selection ends go through CadreColForYll here, as they do before most column-range
        ' loops in this form.
        CadreColForYll(PremKoyll, DernKoyll)
        For i = 0 To LiDYllMax - 1
            Ajust_Vis(i) = True
            MyxVaConsec(i) = True
        Next i
        TypeCompt = 2
        VoN = True
        VoJ = True
        ' This hidden button only serves to measure text for IniTailleFont_BttnLLc.
        BttnLLcDeRef.Visible = False
        IniTailleFont_BttnLLc()
        Refresh_BttnRéduct()
    End Sub

#End Region

#Region "FERMETURE"

    ''' <summary>
    ''' Flags the dependent forms for recalculation, closes each open companion form and clears its
    ''' shared reference, so later code finds Nothing and builds a new one.
    ''' </summary>
    Public Sub FermForm()
        RecalFormDgt = True
        RecalFormVac = True
        RecalFormGnt = True
        If MorfYnt IsNot Nothing Then MorfYnt.Close()
        MorfYnt = Nothing
        If MorfYtt IsNot Nothing Then MorfYtt.Close()
        MorfYtt = Nothing
        If MorfLLy IsNot Nothing Then MorfLLy.Close()
        MorfLLy = Nothing
        If MorfCop IsNot Nothing Then MorfCop.Close()
        MorfCop = Nothing
        If FormMES IsNot Nothing Then FormMES.Close()
        FormMES = Nothing
    End Sub

    ''' <summary>
    ''' On close, KlsYll.TacheDeFond_Close is called and the shared MorfYll reference is cleared so
    ''' no other code reaches the disposed form.
    ''' </summary>
    Private Sub Form_Yll_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        KlsYll.TacheDeFond_Close()
        BBase.MorfYll = Nothing
    End Sub

    ''' <summary>
    ''' Keeps the companion forms docked at the same Y: MorfYnt to the left at X minus LarFormANT,
    ''' and MorfYtt just past this form's width.
    ''' </summary>
    Private Sub Form_Yll_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        If MorfYnt IsNot Nothing Then
            MorfYnt.Location = New System.Drawing.Point(Me.Location.X - LarFormANT, Me.Location.Y)
            MorfYnt.Activate()
        End If
        If MorfYtt IsNot Nothing Then
            MorfYtt.Location = New System.Drawing.Point(Me.Location.X + Me.Size.Width, Me.Location.Y)
            MorfYtt.Activate()
        End If
    End Sub

#End Region

#Region "Rafraichir Bulles d'aide"

    ''' <summary>
    ''' Rebuilds the tooltip from nothing. The previous one is disposed. When InfoBulles is on, a
    ''' balloon tooltip with a 2000 ms initial delay, 4000 ms display and 500 ms reshow delay is
    ''' attached to the name button of each visible column.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                For i = DebColYll To FinColYll
                    .SetToolTip(BttnPrs(i), ClicDélimitZone_Txt)
                Next i
            End With
        End If
    End Sub

#End Region

#Region "TÊTE DE COLONNE"

    ''' <summary>
    ''' x = (col - DebColYll) * (cell width + 3) + Décal_J. With a 40 px cell, the sixth visible
    ''' column and one group gap of 4 px, x = 5 * 43 + 4 = 219. The Name "Jour" plus the column
    ''' number lets Index_LblJrs find the column again.
    ''' </summary>
    Private Sub Creer_LblJrs(col As Integer)
        LblJrs(col) = New Label
        With LblJrs(col)
            .Location = New System.Drawing.Point((col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_LblJrs)
            .Size = New System.Drawing.Size(BttnYllLLc_Lar, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "Jour" & CStr(col)
            LblJrs_Name(col) = .Name
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
        Me.Controls.Add(LblJrs(col))
        AddHandler LblJrs(col).MouseDown, AddressOf LblJrs_MouseDown
    End Sub

    ''' <summary>
    ''' A header click picks the "LblJrs" theme target and remembers the column for
    ''' BackColor_LblJrs.
    ''' </summary>
    Private Sub LblJrs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblJrs(sender)
    End Sub

    ''' <summary>
    ''' Linear search over the visible columns by Name. It returns 0 when no name matches.
    ''' </summary>
    Private Function Index_LblJrs(ByRef Sender As Object) As Integer
        Dim a As Integer

        For a = DebColYll To FinColYll
            If LblJrs_Name(a) = Sender.name Then Return a
        Next a
        Return 0
    End Function

    ''' <summary>
    ''' Chooses which theme entry takes the picked color, using the same test as Colorer_LblJrs on
    ''' column ColJrsFoc. With ModYVoW on, the Nk entry is used when PrsPln holds more items than
    ''' FacultatiMax. Otherwise the Ok entry is used only when PrsPln is empty.
    ''' </summary>
    Public Sub BackColor_LblJrs()
        With KlsYll
            If Klsgnt.lstGnt(.IdGnt_Col(ColJrsFoc)).ModYVoW Then
                If Klsgnt.lstGnt(.IdGnt_Col(ColJrsFoc)).FacultatiMax < .PrsPln(ColJrsFoc).Count Then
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
    ''' The header and total labels of a column always share one back color. For example, with
    ''' ModYVoW on, FacultatiMax 2 and 3 items in PrsPln, both get BCoulLblVowNk. Columns without a
    ''' header label are skipped.
    ''' </summary>
    Public Sub Colorer_LblJrs(col As Integer)
        With KlsYll
            If LblJrs(col) IsNot Nothing Then
                If Klsgnt.lstGnt(.IdGnt_Col(col)).ModYVoW Then
                    If Klsgnt.lstGnt(.IdGnt_Col(col)).FacultatiMax < .PrsPln(col).Count Then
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
                LblJrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
                LblTot(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            End If
        End With
    End Sub

    Public Sub ColorAll_LblJrs(premCol As Integer, dernCol As Integer)
        Dim a As Integer

        CadreColForYll(premCol, dernCol)
        For a = premCol To dernCol
            Colorer_LblJrs(a)
        Next a
    End Sub

    ''' <summary>
    ''' During a try run, the color depends only on whether KlsYll.PrsTry for the column is empty:
    ''' Ok when empty, Nk otherwise.
    ''' </summary>
    Public Sub ColorAll_TryLblJrs(premCol As Integer, dernCol As Integer)
        Dim a As Integer

        CadreColForYll(premCol, dernCol)
        For a = premCol To dernCol
            With KlsYll
                If .PrsTry(a).Count = 0 Then
                    LblJrs(a).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                    LblTot(a).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                Else
                    LblJrs(a).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                    LblTot(a).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                End If
            End With
        Next a
    End Sub

#End Region

#Region "LIGNES DE TÊTE"

    ''' <summary>
    ''' Walks the visible columns, widening a run (lar) until it reaches a column whose Hrs_Pln hour
    ''' equals DernKren - 1. It then creates one label spanning the run and starts the next run at
    ''' the following column. The label index is Ceiling((a + 1) / MaxTabByk) - 1: with MaxTabByk 8
    ''' and a run ending at column 15, that is Ceiling(16 / 8) - 1 = 1. Décal_J is recomputed with
    ''' the cells' group rule so the labels line up over them.
    ''' </summary>
    Private Sub Creer_AllLblOTT()
        Dim lar As Integer = 1
        Dim pre As Integer = DebColYll
        Dim NoLbl As Integer
        Dim a As Integer

        Décal_J = 0
        For a = DebColYll To FinColYll
            If a > DebColYll And a < FinColYll And (a - 1) Mod EcarKren = (EcarKren - 1) Then
                Décal_J = Décal_J + Inter_J
            End If
            If KlsYll.Hrs_Pln(a).Hour = DernKren - 1 Then
                NoLbl = CInt(Math.Ceiling((a + 1) / MaxTabByk) - 1)
                Creer_LblOTT(NoLbl, pre, lar, Décal_J)
                lar = 1
                pre = a + 1
            Else
                lar += 1
            End If
        Next a
    End Sub

    ''' <summary>
    ''' Width = LarCol * (cell width + 3) - 3, so the label covers its cells and the gaps between
    ''' them but not the last gap. For example, 8 cells of 40 px give 8 * 43 - 3 = 341. It shares
    ''' the form's context menu that carries the palette commands.
    ''' </summary>
    Private Sub Creer_LblOTT(NoLbl As Integer, PreCol As Integer, LarCol As Integer, DécalJ As Integer)
        LblOTT(NoLbl) = New Label
        With LblOTT(NoLbl)
            .Location = New System.Drawing.Point((PreCol - DebColYll) * (BttnYllLLc_Lar + 3) + DécalJ, 1)
            .Name = "OTT" & CStr(NoLbl)
            .Font = New System.Drawing.Font("Tahoma", 10, FontStyle.Bold)
            .Size = New System.Drawing.Size(LarCol * (BttnYllLLc_Lar + 3) - 3, LblOtt_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            LblOTT_Name(NoLbl) = .Name
            .ContextMenuStrip = ContextMS_YLL
        End With
        AddHandler LblOTT(NoLbl).MouseDown, AddressOf LblOTT_MouseDown
        Me.Controls.Add(LblOTT(NoLbl))
    End Sub

    ''' <summary>
    ''' Returns -1 when no label name matches the sender.
    ''' </summary>
    Private Function Index_LblOTT(ByRef Sender As Object) As Integer
        Dim a As Integer

        For a = 0 To (CInt(Math.Round((ColMaxAll + 1) / 7)) - 1)
            If LblOTT_Name(a) = Sender.name Then Return a
        Next a
        Return -1
    End Function

    ''' <summary>
    ''' Even label indexes set the theme target to "LblLLc" and odd ones to "LblOTT". An unmatched
    ''' label gives -1 Mod 2 = -1, which is not 0, so it counts as "LblOTT".
    ''' </summary>
    Private Sub LblOTT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Index_LblOTT(sender) Mod 2 = 0 Then
            ControlNameSelected = "LblLLc"
        Else
            ControlNameSelected = "LblOTT"
        End If
    End Sub

    ''' <summary>
    ''' Uses the same run walk as Creer_AllLblOTT, but also closes a run at FinColYll. Each existing
    ''' label shows the long date of its run's first column in the "dddd d MMMM yyyy" pattern of the
    ''' current culture. Labels that were never created are skipped.
    ''' </summary>
    Public Sub Refresh_AllLblOTT()
        Dim lar As Integer = 1
        Dim pre As Integer = DebColYll
        Dim NoLbl As Integer
        Dim a As Integer

        For a = DebColYll To FinColYll
            If KlsYll.Hrs_Pln(a).Hour = DernKren - 1 Or a = FinColYll Then
                NoLbl = CInt(Math.Ceiling((a + 1) / MaxTabByk) - 1)
                If LblOTT(NoLbl) IsNot Nothing Then LblOTT(NoLbl).Text = KlsYll.Hrs_Pln(pre).ToString("dddd d MMMM yyyy")
                lar = 1
                pre = a + 1
            Else
                lar += 1
            End If
        Next a
    End Sub

#End Region

#Region "BttnPrs"

    ''' <summary>
    ''' Color priority for a name button. A column in PremKoyll..DernKoyll always gets the selection
    ''' color. During a partial cycle, a column inside PreColRet..DerColRet but outside the
    ''' selection gets the partial-cycle color. Every other column gets the primary or secondary
    ''' color, according to EstGnt_Primaire. Columns outside the visible range, or without a button,
    ''' are left alone.
    ''' </summary>
    Private Sub Colorer_BttnPrs(col As Integer)
        If col >= DebColYll And col <= FinColYll Then
            If BttnPrs(col) IsNot Nothing Then
                With BttnPrs(col)
                    'un cycle partiel est en cours
                    If KlsYll.CyclePartiel Then
                        If col >= KlsYll.PreColRet And col <= KlsYll.DerColRet Then
                            If col >= PremKoyll And col <= DernKoyll Then
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                            Else
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                            End If
                        Else
                            If col >= PremKoyll And col <= DernKoyll Then
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                            Else
                                If KlsYll.EstGnt_Primaire(col) Then
                                    BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
                                    BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
                                Else
                                    BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                                    BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
                                End If
                            End If
                        End If
                    Else
                        'pas de cycle partiel en cours
                        If col >= PremKoyll And col <= DernKoyll Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                        Else
                            If KlsYll.EstGnt_Primaire(col) Then
                                BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
                                BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
                            Else
                                BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                                BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
                            End If
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    Public Sub ColorAll_BttnPrs(premCol As Integer, dernCol As Integer)
        Dim a As Integer

        CadreColForYll(premCol, dernCol)
        For a = premCol To dernCol
            Colorer_BttnPrs(a)
        Next a
    End Sub

    ''' <summary>
    ''' Grows the shared name-button font from size 2, one point at a time, while the sample "wnwn"
    ''' on the hidden reference button still fits within the cell width and BttnPrs_Hau. The loop
    ''' ends on the first size where it no longer fits. Creer_BttnPrs and the total labels read
    ''' TailleFontYllBttnPrs, so this must run before they are built.
    ''' </summary>
    Public Sub IniTFont_BttnPrs()
        TailleFontYllBttnPrs = 2
        With Me.BttnPrsDeRef
            .Visible = False
            .Font = New Font("Tahoma", CSng(TailleFontYllBttnPrs), FontStyle.Regular)
            .Text = "wnwn"

            Do While .PreferredSize.Width <= BttnYllLLc_Lar And .PreferredSize.Height <= BttnPrs_Hau
                TailleFontYllBttnPrs = TailleFontYllBttnPrs + 1
                .Font = New Font("Tahoma", CSng(TailleFontYllBttnPrs), FontStyle.Regular)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Names longer than 5 characters are cut to 5, then spaces are trimmed from both ends. For
    ''' example, "ABCD EF" becomes "ABCD", and "ABCDE" is shown as it is.
    ''' </summary>
    Public Sub Ecrire_BttnPrs(Col As Integer)
        If Col >= DebColYll And Col <= FinColYll Then
            With BttnPrs(Col)
                If Klsgnt.lstGnt(KlsYll.IdGnt_Col(Col)).NomGnt.Length > 5 Then
                    .Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(Col)).NomGnt.Substring(0, 5).Trim(" "c)
                Else
                    .Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(Col)).NomGnt
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Unlike Ecrire_BttnPrs, this has no visible-range test, so every column in the range needs an
    ''' existing button.
    ''' </summary>
    Public Sub Ecrire_AllBttnPrs(PremCol As Integer, DernCol As Integer)
        Dim a As Integer

        CadreColForYll(PremCol, DernCol)
        For a = PremCol To DernCol
            With BttnPrs(a)
                If Klsgnt.lstGnt(KlsYll.IdGnt_Col(a)).NomGnt.Length > 5 Then
                    .Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(a)).NomGnt.Substring(0, 5).Trim(" "c)
                Else
                    .Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(a)).NomGnt
                End If
            End With
        Next a
    End Sub

    Public Sub Refresh_BttnPrs(Col As Integer)
        Ecrire_BttnPrs(Col)
        Colorer_BttnPrs(Col)
    End Sub

    ''' <summary>
    ''' Rewrites and recolors the name button of every visible column.
    ''' </summary>
    Public Sub Refresh_AllBttnPrs()
        Dim a As Integer

        For a = DebColYll To FinColYll
            Refresh_BttnPrs(a)
        Next a
    End Sub

    ''' <summary>
    ''' Placed 1 px left of the header and 1 px wider than a cell, so its flat border overlaps the
    ''' column edges. Click goes through a lambda because the handler takes MouseEventArgs. TryCast
    ''' gives Nothing for plain EventArgs, and BttnPrs_Click never reads e.
    ''' </summary>
    Private Sub Creer_BttnPrs(col As Integer)
        BttnPrs(col) = New Button

        With BttnPrs(col)
            .Location = New System.Drawing.Point((col - DebColYll) * (BttnYllLLc_Lar + 3) - 1 + Décal_J, Hmrg_Bord_BttnPrs)
            .Size = New System.Drawing.Size(BttnYllLLc_Lar + 1, BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "Prs_" & CStr(col)
            .Font = New Font("Tahoma", CSng(TailleFontYllBttnPrs), FontStyle.Regular)
            If KlsYll.IdGnt_Col(col) = 12 Then
                .Enabled = Klsgnt.MnsDebAM <= Klsgnt.MnsDebPM
            End If
        End With
        Me.Controls.Add(BttnPrs(col))
        AddHandler BttnPrs(col).Click, Sub(s As Object, ev As EventArgs) BttnPrs_Click(s, TryCast(ev, MouseEventArgs))
        AddHandler BttnPrs(col).KeyDown, AddressOf Touche_KeyDowned
    End Sub

    ''' <summary>
    ''' Changes the selected column range, then refreshes every open companion form. The clicked
    ''' column is the focused button within the visible part of PreColRet..DerColRet. Ctrl+click
    ''' passes that column to Form_AIN and leaves the selection as it is. Shift+click extends the
    ''' range, and a plain click selects that column alone. Nothing happens while SaisieActive is
    ''' False, while a KlsYll task runs, or when there are no lines; a running task shows a wait
    ''' message.
    ''' </summary>
    Private Sub BttnPrs_Click(sender As Object, e As MouseEventArgs)
        Dim ColF As Integer = 0
        Dim a As Integer
        Dim PreCol As Integer
        Dim DerCol As Integer
        Dim PreCP As Integer
        Dim DerCP As Integer
        Dim b As Boolean

        ' After a page change, a stale Ctrl flag from the previous page is dropped.
        If PageChange Then
            Ctrl_Ok = False
            PageChange = False
        End If
        If SaisieActive And Not KlsYll.TachEnCours And LiDYllMax > 0 Then
            PreCP = KlsYll.PreColRet
            DerCP = KlsYll.DerColRet

            ' PreCol..DerCol is the overlap of the visible range with PreColRet..DerColRet. For
            ' example, visible 10..60 and retained 0..55 give 10..55.
            If DebColYll > PreCP Then
                PreCol = DebColYll
            Else
                PreCol = PreCP
            End If

            If FinColYll < DerCP Then
                DerCol = FinColYll
            Else
                DerCol = DerCP
            End If

            For a = PreCol To DerCol
                If BttnPrs(a).Focused Then
                    ColF = a
                    Exit For
                End If
            Next a
            ' ColF = 0 is taken to mean that no button had focus. A message is shown, worded for a
            ' partial cycle when the searched range does not cover PreColOtt..DerColOtt, and the
            ' column falls back to PreColRet.
            If ColF = 0 Then
                If KlsYll.CyclePartiel And (PreCol > KlsYll.PreColOtt Or DerCol < KlsYll.DerColOtt) Then
                    MonDial_Ok("", La_select_sur_cyc_partiel_Txt, "", Ico_Finger)
                Else
                    MonDial_Ok("", La_select_sur_Sem_Txt, "", Ico_Finger)
                End If
                ColF = PreCP
            End If
            'Commençons par effacer la zone de sol
            Effacer_ZoneSelect(PremKoyll, DernKoyll)
            ' The old selection was erased just before this, while PremKoyll and DernKoyll still
            ' held it, so its columns are back to their normal colors.
            PreCol = PremKoyll
            DerCol = DernKoyll

            ' Ctrl path: ColCellEC takes the clicked column. Form_AIN.Changer_Prestat is called,
            ' unless MorfPar is open with ParEnCours 21; in that case Pointer_Prestat is called
            ' and focus returns to MorfPar.
            If Ctrl_Ok Then
                ColCellEC = ColF
                If MorfPar Is Nothing Then
                    Form_AIN.Changer_Prestat()
                Else
                    If Not MorfPar.ParEnCours = 21 Then
                        Form_AIN.Changer_Prestat()
                    Else
                        Form_AIN.Pointer_Prestat()
                        MorfPar.Focus()
                    End If
                End If
                Ctrl_Ok = False
            Else
                If Not Shift_Ok Then
                    PremKoyll = ColF
                    DernKoyll = ColF
                Else
                    ' Extending the selection 10..12: a Shift-click on 15 gives 10..15, a click on
                    ' 5 gives 5..12, and a click on 11, inside the range, moves the end to give
                    ' 10..11.
                    If ColF > DernKoyll Then
                        DernKoyll = ColF
                    Else
                        If ColF < PremKoyll Then
                            PremKoyll = ColF
                        Else
                            DernKoyll = ColF
                        End If
                    End If
                    'lock expanding selection'
                    If Math.Round(DernKoyll - PremKoyll) > CrenParCyc Then
                        ' A span over CrenParCyc is refused. For example, with CrenParCyc 56,
                        ' 10..70 is a span of 60, which is more than 56, so a message is shown and
                        ' the selection collapses to the clicked column.
                        MonDial_Ok("", FormYLL_Ne_pas_excéder_Txt, "", Ico_Finger)
                        PremKoyll = ColF
                        DernKoyll = ColF
                    End If
                    'lock expanding selection'
                    Shift_Ok = False
                End If
            End If
            ' The new selection is painted first. The shared and linear counts are then recomputed
            ' for whichever mode is on, followed by the vacancy data that the companion forms read
            ' next.
            Colorer_ZoneSelect()
            If KlsYll.ModShared Then KlsYll.CptVisOtt_EstCptShared()
            If KlsYll.ModLinear Then KlsYll.CptVisOtt_EstCptLinear()
            'compter vacance
            KlsYll.INIT_VacAdispo()
            If MorfLLy IsNot Nothing Then
                MorfLLy.Colorer_BttnVac()
            End If
            If MorfYtt IsNot Nothing Then
                ' A "select all" state in MorfYtt is cancelled, because a column click replaces
                ' it.
                If KlsYll.SelecTout Then
                    KlsYll.SelecTout = False
                    MorfYtt.Afficher_BttnSelecTout()
                End If
                MorfYtt.AllRefresh()
            End If
            If MorfYnt IsNot Nothing Then
                MorfYnt.Colorer_Bttn_Che()
                MorfYnt.AllRefresh()
            End If

            ' FlexInOneHasChanged is read once into b, and the same value is used later for both
            ' MorfDgt and MorfDYS.
            b = KlsYll.FlexInOneHasChanged
            If MorfCop IsNot Nothing Then
                MorfCop.CheckQuotas_Enabled()
            End If
            If MorfDgt IsNot Nothing Then
                MorfDgt.VAptitudes()
                If [My_Settings_OptaVAD] Then MorfDgt.Montrer_AllUpDoV()
                If b Then
                    MorfDgt.BullAide_ParfaitEcart()
                End If
            End If
            If MorfPar IsNot Nothing Then
                MorfPar.Rafraichir_BilanCours(True)
            End If
            If MorfDYS IsNot Nothing Then
                If [My_Settings_OptyVAD] Then
                    If b Then
                        Form_AIN.Ouvrir_MEMDistrib()
                    End If
                End If
                MorfDYS.Rafraichir_GroupeVADVisOtt()
            End If
            If MorfQYS IsNot Nothing Then
                MorfQYS.IniLang_QuotaZon()
                MorfQYS.Actu_ValQuotas()
            End If
            ' The new range is checked last, once every form shows the new selection, and the
            ' defect borders are redrawn.
            ContrôlZon_LLcPln(PremKoyll, DernKoyll)
        Else
            If KlsYll.TachEnCours Then MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)
        End If
    End Sub

#End Region

#Region "Morf_LLy"

    ''' <summary>
    ''' Restores the saved cell as the current cell, but only if it lies inside the visible columns
    ''' and the existing lines.
    ''' </summary>
    Public Sub Focuser_CellEnCours()
        If ColPrefoc >= DebColYll And ColPrefoc <= FinColYll And LinPrefoc >= 0 And LinPrefoc < LiDYllMax Then
            ColCellEC = ColPrefoc
            LinCellEC = LinPrefoc
        End If
    End Sub

    ''' <summary>
    ''' Saves the current cell, builds MorfLLy the first time as an MDI child of FormParent and
    ''' shows it. It then runs a line check, or a line-and-day check, depending on
    ''' FormMES.ChoixTitre; the line-and-day check is used when FormMES is not open.
    ''' ControlByFormLly is set back to True at the end, so a False set by a drop lasts for one call
    ''' only.
    ''' </summary>
    Private Sub Voir_MorfLLy()
        ColPrefoc = ColCellEC
        LinPrefoc = LinCellEC
        If MorfDgt IsNot Nothing Then MorfDgt.Rafraichir_GroupPlanifParCell()
        If MorfLLy Is Nothing Then
            MorfLLy = New Morf_LLy
            MorfLLy.MdiParent = FormParent
            PosiMorf()
        End If
        MorfLLy.Rafraichir()
        MorfLLy.Visible = True : MorfLLy.Activate()
        If FormMES IsNot Nothing Then
            If FormMES.ChoixTitre = 0 Then
                ContrôlLin_LLcPln(LinCellEC, ControlByFormLly)
            Else
                ContrôlLinDay_LLcPln(ColCellEC, LinCellEC, ControlByFormLly)
            End If
        Else
            ContrôlLinDay_LLcPln(ColCellEC, LinCellEC, ControlByFormLly)
        End If
        ControlByFormLly = True
    End Sub

    ''' <summary>
    ''' Compares the screen position of the last-line button in the reference column with the cached
    ''' one, and stores the new position when it differs. The reference column is DebHFocus when it
    ''' is above 0, and KlsYll.PreColOtt otherwise. It returns False when that button does not
    ''' exist.
    ''' </summary>
    Private Function BttnRefAsMoved() As Boolean
        Dim colref As Integer

        If My.Settings.DebHFocus > 0 Then
            colref = My.Settings.DebHFocus
        Else
            colref = KlsYll.PreColOtt
        End If
        If BttnLLC(colref, LiDYllMax - 1) IsNot Nothing Then
            With BttnLLC(colref, LiDYllMax - 1)
                If Not Me.PointToScreen(.Location).X = LocXBttnRef Or Not Me.PointToScreen(.Location).Y = LocYBttnRef Then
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
    ''' Records Shift, Ctrl and Alt for the next click, unless a KlsYll task is running, and marks
    ''' every key as handled.
    ''' </summary>
    Private Sub Touche_KeyDowned(ByVal sender As Object, ByVal e As KeyEventArgs)
        If Not KlsYll.TachEnCours Then
            Shift_Ok = e.Shift
            Ctrl_Ok = e.Control
            Alt_Ok = e.Alt
        End If
        e.Handled = True
    End Sub

#End Region

#Region "BttnLLc"

    ''' <summary>
    ''' Only when axis marking is on and there is more than one line. The hovered cell is found by
    ''' matching the sender's location against every created cell. Its column's header, total and
    ''' name button take the axis colors, and the companion forms are told which line to point at.
    ''' Header and total are left alone while a task runs.
    ''' </summary>
    Private Sub BttnLLc_MouseMove(sender As Object, e As MouseEventArgs)
        If My.Settings.ReperAxes And LiDYllMax > 1 Then
            Old_ColPoint = New_ColPoint
            Old_LinPoint = New_LinPoint
            Dim Loc_X As Integer = sender.Location.X
            Dim Loc_Y As Integer = sender.Location.y
            For a = 0 To ColMaxYll
                For b = 0 To LiDYllMax - 1
                    If BttnLLC(a, b) IsNot Nothing Then
                        With BttnLLC(a, b)
                            If Loc_X = .Location.X And Loc_Y = .Location.Y Then
                                New_ColPoint = a
                                New_LinPoint = b
                                Exit For
                            End If
                        End With
                    End If
                Next b
            Next a

            If MorfYnt IsNot Nothing Then
                MorfYnt.Pointer_Ligne(New_LinPoint)
            End If
            If MorfYtt IsNot Nothing Then
                MorfYtt.Pointer_Ligne(New_LinPoint)
            End If
            If Not KlsYll.TachEnCours Then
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

    Private Sub BttnLLc_MouseLeave(sender As Object, e As EventArgs)
        Dim ColD As Integer = Old_ColPoint - 4
        Dim ColF As Integer = Old_ColPoint + 4
        Dim LinD As Integer = Old_LinPoint - 2
        Dim LinF As Integer = Old_LinPoint + 2
        Dim a As Integer

        If My.Settings.ReperAxes And LiDYllMax > 1 Then
            If ColD < 0 Then ColD = 0
            If ColF > ColMaxYll Then ColF = ColMaxYll
            If LinD < 0 Then LinD = 0
            If LinF > LiDYllMax - 1 Then LinF = LiDYllMax - 1
            If MorfYnt IsNot Nothing Then
                For a = LinD To LinF
                    MorfYnt.Dépointer_Ligne(a)
                Next a
            End If
            If Not KlsYll.TachEnCours Then
                For a = ColD To ColF
                    Colorer_LblJrs(a)
                Next a
            End If
            For a = ColD To ColF
                Colorer_BttnPrs(a)
            Next a
            If MorfYtt IsNot Nothing Then
                For a = LinD To LinF
                    MorfYtt.Colorer_CptAtt(a)
                    MorfYtt.Colorer_CptVis(a)
                Next a
            End If
        End If
    End Sub

    Private Function BttnLLc_Col(ByRef Sender As Object) As Integer
        Dim a As Integer = CInt(Sender.name.Substring(4, Sender.name.Length - 4))

        Return a Mod (ColMaxYll + 1)
    End Function

    Private Function BttnLLc_Lin(ByRef Sender As Object) As Integer
        Dim a As Integer = CInt(Sender.name.Substring(4, Sender.name.Length - 4))

        Return a \ (ColMaxYll + 1)
    End Function

    ''' <summary>
    ''' Each cell button sits 1 px left of its column and is 2 px wider than a cell. Line Lin is
    ''' placed at HMrg_Bord_Pln + Lin * (cell height + SautLblYll), leaving room for its counter
    ''' label below. The Name encodes column and line for BttnLLc_Col and BttnLLc_Lin. The 3D Paint
    ''' handler is attached only when My_Settings_Style3DY is above 0 at creation.
    ''' </summary>
    Private Sub Creer_BttnLLC(Col As Integer, Lin As Integer)
        BttnLLC(Col, Lin) = New Button
        With BttnLLC(Col, Lin)
            .AutoSize = False
            .Location = New Point((Col - DebColYll) * (BttnYllLLc_Lar + 3) - 1 + Décal_J, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Size = New System.Drawing.Size(BttnYllLLc_Lar + 2, BttnYllLLc_Hau)
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = CellYBorder
            .Name = "Bttn" & CStr(Lin * (ColMaxYll + 1) + Col)
            .Font = New System.Drawing.Font("century", CSng(TailleFontYllBttnLLc), FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .AllowDrop = True
            .CausesValidation = False
            .UseMnemonic = False
            .UseVisualStyleBackColor = False
            .Text = Klsvac.LstVak(KlsYll.LLcPln(Col, Lin).IdTask).NomVac
        End With
        AddHandler BttnLLC(Col, Lin).MouseDown, AddressOf BttnLLC_MouseDown
        AddHandler BttnLLC(Col, Lin).DragEnter, AddressOf BttnLLC_DragEnter
        AddHandler BttnLLC(Col, Lin).DragDrop, AddressOf BttnLLC_DragDrop
        AddHandler BttnLLC(Col, Lin).KeyDown, AddressOf Touche_KeyDowned

        AddHandler BttnLLC(Col, Lin).MouseMove, AddressOf BttnLLc_MouseMove
        AddHandler BttnLLC(Col, Lin).MouseLeave, AddressOf BttnLLc_MouseLeave

        If My_Settings_Style3DY > 0 Then AddHandler BttnLLC(Col, Lin).Paint, AddressOf BttnLLc_Paint3D
        Me.Controls.Add(BttnLLC(Col, Lin))
    End Sub

    ''' <summary>
    ''' Only text data is accepted, as a copy. Any other format gets no drop effect.
    ''' </summary>
    Private Sub BttnLLC_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If DragDropPourRien Then
            e.Effect = DragDropEffects.None
            DragDropPourRien = False
        Else
            If e.Data.GetDataPresent(DataFormats.Text) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies a dragged task name to the cell under the drop. The arrival cell is found by
    ''' matching the sender's location against the searched cells. SaisieActive stays False for the
    ''' whole drop so nothing else starts meanwhile, and it is set to True again at the end. The
    ''' departure cell, recorded by BttnLLC_MouseDown, is made current first; the arrival cell
    ''' becomes current once a placement was tried.
    ''' </summary>
    Private Sub BttnLLC_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim PreCol As Integer
        Dim DerCol As Integer
        Dim NoPrest As Integer
        Dim IdVac As Integer
        Dim Loc_X As Integer
        Dim Loc_Y As Integer
        Dim ColBttnArr As Integer = 0
        Dim LinBttnArr As Integer = 0
        Dim ModifOk As Boolean = False
        Dim DepPourRien As Boolean = False

        If SaisieActive Then
            ' The search skips the first two and the last two columns of the whole grid, whatever
            ' the visible range. BttnLLC_MouseDown uses the same limits.
            If DebColYll < 2 Then
                PreCol = 2
            Else
                PreCol = DebColYll
            End If
            If FinColYll > ColMaxYll - 2 Then
                DerCol = ColMaxYll - 2
            Else
                DerCol = FinColYll
            End If
            Loc_X = CInt(sender.location.x)
            Loc_Y = CInt(sender.location.y)
            SaisieActive = False
            For x = PreCol To DerCol
                For y = 0 To LiDYllMax - 1
                    With BttnLLC(x, y)
                        If Loc_X = .Location.X And Loc_Y = .Location.Y Then
                            ColBttnArr = x
                            LinBttnArr = y
                            ' The move counts only if the arrival differs from the departure in
                            ' column or line. DepPourRien just records that the drop hit a
                            ' searched cell.
                            ModifOk = Not (ColBttnArr = ColBttnDep) Or Not (LinBttnArr = LinBttnDep)
                            DepPourRien = True
                            Exit For
                        End If
                    End With
                Next y
            Next x
            ColCellEC = ColBttnDep
            LinCellEC = LinBttnDep
            ' Index_LstVak turns the dropped text into a task index. A negative value means no
            ' task has that name.
            IdVac = Klsvac.Index_LstVak(e.Data.GetData(DataFormats.Text).ToString)
            If ModifOk And IdVac > -1 Then
                If KlsYll.InTheSolEnCours(ColBttnArr) Then
                    OBase.MonDial_BigOk(LBase.Action_Cancelled_Txt, LBase.ZoneDeSolEnCours_Txt, "", OBase.Ico_Affichage)
                Else
                    'ajuster filant
                    NoPrest = Klsvac.LstVak(IdVac).NCren
                    ' A task of NCren slots must fit in what is left of its group. For example,
                    ' with EcarKren 8 and arrival column 13, 13 Mod 8 = 5 leaves 3 slots, so a
                    ' 4-slot task is refused with a message.
                    If NoPrest > EcarKren - ColBttnArr Mod EcarKren Then
                        With KlsYll.Hrs_Pln(ColBttnArr)
                            MonDial_Ok(Opération_Cancelled_Txt, "[ " & Klsvac.LstVak(IdVac).NomVac & " ] " & Avec_Txt & NoPrest.ToString & Ne_peut_pas_être_Placée_Txt & .ToString("dddd dd MMMM") & Lbl_à_Txt & Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColBttnArr)).NomGnt & ".", "", Ico_Finger)
                        End With
                        ModifOk = False
                    Else 'creneaux dispo
                        ' Same column on another line calls INV_LLCLL with both task ids. Same
                        ' cell makes no change. Another column calls MAJ_LLCLL with the new task.
                        If ColBttnDep = ColBttnArr Then
                            If Not LinBttnDep = LinBttnArr Then
                                ModifOk = KlsYll.INV_LLCLL(ColBttnArr, LinBttnDep, IdVac, LinBttnArr, KlsYll.LLcPln(ColBttnArr, LinBttnArr).IdTask)
                            Else
                                ModifOk = False
                            End If
                        Else
                            ModifOk = KlsYll.MAJ_LLCLL(ColBttnArr, LinBttnArr, IdVac)
                        End If
                    End If
                    ' On success, the arrival header and cell are repainted and their line is
                    ' checked. On a move within one column, the departure cell is also repainted
                    ' and checked, without messages. The counters and the open companion forms are
                    ' then updated.
                    If ModifOk Then
                        'Mj des autres modules
                        Colorer_LblJrs(ColBttnArr)
                        'Mj BttnLLC
                        Rafraichir_BttnLLc(ColBttnArr, LinBttnArr)
                        'Mj des autres boutons du cycle
                        ContrôlLinDay_LLcPln(ColBttnArr, LinBttnArr, True)
                        'Mj de l'ancien BttnLLc en cas de MOVE
                        If ColBttnDep = ColBttnArr And Not LinBttnDep = LinBttnArr Then
                            Rafraichir_BttnLLc(ColBttnArr, LinBttnDep)
                            ContrôlLinDay_LLcPln(ColBttnArr, LinBttnDep, False)
                        End If
                        ControlByFormLly = False
                        Afficher_Compteurs()
                        If MorfYtt IsNot Nothing Then MorfYtt.AllRefresh()
                        If MorfYnt IsNot Nothing Then
                            MorfYnt.AllRefresh()
                            MorfYnt.Colorer_Bttn_Che()
                        End If
                        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
                        If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes()
                        If MorfPar IsNot Nothing Then MorfPar.Rafraichir_BilanCours(False)
                    End If
                    ColCellEC = ColBttnArr
                    LinCellEC = LinBttnArr
                End If
            Else
                ' An unknown name offers to clear the departure cell; when confirmed, the cell's
                ' record is reset and redrawn.
                If IdVac < 0 Then
                    If MonDial_OuiNon(Action_Cancelled_Txt, Tâche_Inconnue_Txt & " [ " & e.Data.GetData(DataFormats.Text).ToString & " ].", Init_Cellule_Txt, Ico_Interdiction) Then
                        KlsYll.LLcPln(ColBttnDep, LinBttnDep).ResetAll()
                        Rafraichir_BttnLLc(ColBttnDep, LinBttnDep)
                    End If
                End If
            End If
            ' The "no action possible" message appears when the drop hit none of the searched
            ' cells.
            If Not DepPourRien Then MonDial_Ok("", FormALL_Pas_daction_possible_Txt, "", Ico_Finger)
            SaisieActive = True
        End If
    End Sub

    ''' <summary>
    ''' Handles a press on a cell. It relies on the pressed button already holding focus to find its
    ''' column and line within the same clamped range as the drop. Ctrl+click on the current cell's
    ''' line toggles the free state of a span. A plain left click on a cell that passes the root
    ''' test starts a drag of its text. In every found case the companion form MorfLLy is shown and
    ''' the button is selected.
    ''' </summary>
    Private Sub BttnLLC_MouseDown(sender As Object, e As MouseEventArgs)
        Dim PreCol As Integer
        Dim DerCol As Integer
        Dim ColD As Integer
        Dim LinD As Integer
        Dim ColF As Integer
        Dim a As Integer
        Dim l As Integer
        Dim b As Boolean = False

        ControlNameSelected = "BttnLLc"
        If SaisieActive And Not KlsYll.TachEnCours Then
            If DebColYll < 2 Then
                PreCol = 2
            Else
                PreCol = DebColYll
            End If
            If FinColYll > ColMaxYll - 2 Then
                DerCol = ColMaxYll - 2
            Else
                DerCol = FinColYll
            End If
            For a = PreCol To DerCol
                For l = 0 To LiDYllMax - 1
                    If BttnLLC(a, l).Focused Then
                        ColD = a
                        LinD = l
                        b = True
                        Exit For
                    End If
                Next l
            Next a
            If PageChange Then
                Ctrl_Ok = False
                PageChange = False
            End If
            'Naviguer d un bouton à l'autre dans la plage visible
            If b Then
                ColF = ColD
                ' Unless My_Settings_CrenEnCom is on, the press is moved to the column returned by
                ' KlsYll.RacineDuCren. ColF keeps the pressed column, so ColD = ColF later means
                ' the pressed cell was already its own result.
                If Not My_Settings_CrenEnCom Then ColD = KlsYll.RacineDuCren(ColD, LinD)
                'Shift+CTRL ajouter à la zone de sol
                'ALT retirer de la zone de sol
                If Ctrl_Ok Or Alt_Ok Then
                    If Ctrl_Ok Then
                        ' Ctrl span: ColD and ColCellEC are ordered so the loop runs upward. For
                        ' example, current column 20 and pressed 17 give 17..20. Only columns for
                        ' which RacineDuCren returns the column itself are toggled.
                        If LinCellEC = LinD Then
                            If ColD > ColCellEC Then
                                PreCol = ColCellEC
                            Else
                                PreCol = ColD
                                ColD = ColCellEC
                            End If
                            For a = PreCol To ColD
                                If a = KlsYll.RacineDuCren(a, LinD) Then CheckCLLibérée_CheckedChanged(a, LinD)
                            Next a
                            If MorfLLy IsNot Nothing Then MorfLLy.Rafraichir()
                        End If
                        Ctrl_Ok = False
                    End If
                    If Alt_Ok Then
                        Alt_Ok = False
                    End If
                Else
                    If e.Button = MouseButtons.Left Then
                        ColBttnDep = ColD
                        LinBttnDep = LinD
                        ' The drag starts only on a cell that passes that test; pressing a
                        ' following slot just makes the departure cell current.
                        If ColD = ColF Then
                            ColCellEC = ColD : LinCellEC = LinD ' As the drop on itself does; Mono drops nothing on a click without motion.
                            BttnLLC(ColD, LinD).DoDragDrop(BttnLLC(ColD, LinD).Text, DragDropEffects.Copy)
                        Else
                            'sert à ramener la bonne cellule en focus
                            ColCellEC = ColBttnDep
                            LinCellEC = LinBttnDep
                        End If
                    End If
                End If
                Voir_MorfLLy()
                BttnLLC(ColD, LinD).Select()
            Else
                MonDial_Ok("", FormALL_Pas_daction_possible_Txt, "", Ico_Finger)
            End If
        Else
            If KlsYll.TachEnCours Then MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)
        End If
    End Sub

    ''' <summary>
    ''' Writes the cell's free and respect flags back to KlsByk.TabBlc, using the block, column and
    ''' line stored in RefCll, and saves that block. It returns False when any of those indexes is
    ''' negative or the write throws. With Plantempo on, nothing is written, yet it still returns
    ''' True.
    ''' </summary>
    Private Function SaveBloc(iCol As Integer, iLin As Integer) As Boolean
        Dim Res As Boolean = False

        With KlsYll.LLcPln(iCol, iLin).RefCll
            If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                Try
                    If Not KlsYll.Plantempo Then
                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = KlsYll.LLcPln(iCol, iLin).LLibre
                        KlsByk.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CRespect = KlsYll.LLcPln(iCol, iLin).CRespect
                        KlsByk.Enreg_Bloc(.IdBlc)
                    End If
                    Res = True
                Catch ex As Exception
                    Res = False
                End Try
            End If
        End With
        Return Res
    End Function

    ''' <summary>
    ''' Toggles a cell's free state and forces CRespect to True, then saves the change. If the save
    ''' fails, both values go back to what they were before the call, so data and block stay in
    ''' step. On success the cell becomes current, CoBloq follows the new free state, and the cell
    ''' is repainted. Columns for which KlsYll.InTheSolEnCours is True are not touched.
    ''' </summary>
    Private Sub CheckCLLibérée_CheckedChanged(iCol As Integer, iLin As Integer)
        Dim OldRespect As Boolean

        If Not KlsYll.InTheSolEnCours(iCol) Then
            With KlsYll.LLcPln(iCol, iLin)
                .LLibre = Not .LLibre
                OldRespect = .CRespect
                .CRespect = True
                If SaveBloc(iCol, iLin) Then
                    ColCellEC = iCol
                    LinCellEC = iLin
                    .CoBloq = .LLibre
                    Rafraichir_LLcEnCours()
                Else
                    .CRespect = OldRespect
                    .LLibre = Not .LLibre
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Paints a cell of the working zone. With ColorBttn on, a task cell takes the ColorPoints
    ''' color for its task, and an Id_TouVa cell takes the zone color with its text hidden. During a
    ''' task run, the value shown comes from KlsYll.SolTry; otherwise it comes from LLcPln, where a
    ''' blocked Id_TouVa cell gets the blocked color. A cell for which RacineDuCren does not return
    ''' its own column only hides its text, unless My_Settings_CrenEnCom is on.
    ''' </summary>
    Private Sub Colorer_BttnZoneSol(iCol As Integer, iLin As Integer)
        Dim Racine As Integer = KlsYll.RacineDuCren(iCol, iLin)
        With BttnLLC(iCol, iLin)
            If Racine = iCol Or [My_Settings_CrenEnCom] Then
                If My.Settings.ColorBttn Then
                    If KlsYll.TachEnCours Then
                        If KlsYll.SolTry.KolPln(iCol, iLin) = Klsvac.Id_TouVa Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                            .ForeColor = .BackColor
                        Else
                            .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsYll.SolTry.KolPln(iCol, iLin)))
                            .ForeColor = Color.Black
                        End If
                    Else
                        If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                            If KlsYll.LLcPln(iCol, iLin).LLibre Then
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                            Else
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                            End If
                            .ForeColor = .BackColor
                        Else
                            If KlsYll.LLcPln(iCol, iLin).LLibre Then
                                .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsYll.LLcPln(iCol, iLin).IdTask))
                                .ForeColor = Color.Black
                            End If
                        End If
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSol
                    If KlsYll.TachEnCours Then
                        If KlsYll.SolTry.KolPln(iCol, iLin) = Klsvac.Id_TouVa Then .ForeColor = .BackColor
                    Else
                        If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then .ForeColor = .BackColor
                    End If
                End If
                ' The border follows the back color, or the color of the cell RacineDuCren returns
                ' when My_Settings_CrenEnCom is on. A Transparent back color leaves the border as
                ' it was.
                If Not .BackColor = Color.Transparent Then
                    If [My_Settings_CrenEnCom] Then
                        .FlatAppearance.BorderColor = BttnLLC(Racine, iLin).BackColor
                    Else
                        .FlatAppearance.BorderColor = .BackColor
                    End If
                End If
                If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                    .ForeColor = .BackColor
                Else
                    ' The following NCren - 1 cells of a multi-slot task take the first cell's
                    ' border, and also its back and text color unless My_Settings_CrenEnCom is on,
                    ' so the task reads as one block.
                    For i = 1 To Klsvac.LstVak(KlsYll.LLcPln(iCol, iLin).IdTask).NCren - 1
                        If Not [My_Settings_CrenEnCom] Then
                            BttnLLC(iCol + i, iLin).BackColor = .BackColor
                            BttnLLC(iCol + i, iLin).ForeColor = .BackColor
                        End If
                        BttnLLC(iCol + i, iLin).FlatAppearance.BorderColor = .FlatAppearance.BorderColor
                    Next i
                End If
            Else
                .ForeColor = .BackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' Repaints only the free cells inside the selected range, line by line.
    ''' </summary>
    Public Sub Colorer_BttnZoneSol_Only()
        Dim a As Integer
        Dim b As Integer

        For a = 0 To LiDYllMax - 1
            For b = PremKoyll To DernKoyll
                If KlsYll.LLcPln(b, a).LLibre Then Colorer_BttnZoneSol(b, a)
            Next b
        Next a
    End Sub

    ''' <summary>
    ''' Fits the cell font to the widest active task name. Each active name, starting at index 1, is
    ''' measured at size 10 to find the widest. The font then grows from 2 until that name is wider
    ''' than LarBttnFormYll, and steps back one size so it fits. If no task is active, entry 0 is
    ''' measured. The height of "A" at the final size becomes the cell height, and InitHauForm then
    ''' uses it.
    ''' </summary>
    Public Sub IniTailleFont_BttnLLc()
        Dim Lar As Integer
        Dim Plusgrd_Lar As Integer
        Dim PlusgrdVak As Integer
        Dim a As Integer

        TailleFontYllBttnLLc = 2

        With BttnLLcDeRef
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            Plusgrd_Lar = 0
            PlusgrdVak = 0

            .Font = New Font("century", CSng(10), FontStyle.Regular)
            For a = 1 To Klsvac.LstVak.Count - 1
                If Klsvac.LstVak(a).EstActivée Then
                    .Text = Klsvac.LstVak(a).NomVac
                    Lar = .PreferredSize.Width
                    If Lar > Plusgrd_Lar Then
                        Plusgrd_Lar = Lar
                        PlusgrdVak = a
                    End If
                End If
            Next a


            .Font = New Font("century", CSng(TailleFontYllBttnLLc), FontStyle.Regular)
            .Text = Klsvac.LstVak(PlusgrdVak).NomVac
            Do Until .PreferredSize.Width > My.Settings.LarBttnFormYll
                TailleFontYllBttnLLc = TailleFontYllBttnLLc + 1
                .Font = New Font("century", CSng(TailleFontYllBttnLLc), FontStyle.Regular)
            Loop
            TailleFontYllBttnLLc = TailleFontYllBttnLLc - 1
            .Font = New Font("century", CSng(TailleFontYllBttnLLc), FontStyle.Regular)
            .Text = "A"
            BttnYllLLc_Hau = .PreferredSize.Height
            InitHauForm()
        End With
    End Sub

#End Region

#Region "Bordures 3D"

    ''' <summary>
    ''' Border color for the smooth 3D style. A counter defect wins over a rule defect, which wins
    ''' over an attribution defect, and gray is used when there is none.
    ''' </summary>
    Private Function CoulBordure_3D(Col As Integer, Lin As Integer) As Color
        With KlsYll.LLcPln(Col, Lin)
            If .DéfautCompt Then
                Return QlsClr.ThèmEnCours.BCoulControl_Compt
            Else
                If .DéfautReg Then
                    Return QlsClr.ThèmEnCours.BCoulControl_Regle
                Else
                    If .DéfautAttrib Then
                        Return QlsClr.ThèmEnCours.BCoulControl_Attri
                    Else
                        Return Color.Gray
                    End If
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' Draws the 3D look of a task cell in one of four styles from My_Settings_Style3DY; any defect
    ''' flag switches styles 1 to 3 to the Adjust border. Id_TouVa cells get a flat treatment
    ''' instead. Any exception sets the style to 0 in both the setting and the shared copy, so later
    ''' paints skip this drawing.
    ''' </summary>
    Private Sub BttnLLc_Paint3D(sender As Object, pe As PaintEventArgs)
        Try
            Dim ColVal As Integer = BttnLLc_Col(sender)
            Dim LinVal As Integer = BttnLLc_Lin(sender)
            With KlsYll.LLcPln(ColVal, LinVal)
                If Not .IdTask = Klsvac.Id_TouVa Then
                    Select Case My_Settings_Style3DY
                        Case 1 'rectangle
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                ControlPaint.DrawBorder3D(pe.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(pe.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Sunken)
                            End If
                        Case 2 'roulure
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                ControlPaint.DrawBorder3D(pe.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(pe.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Bump)
                            End If
                        Case 3 'fenetre
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                ControlPaint.DrawBorder3D(pe.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(pe.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
                            End If
                        Case 4 'Lisse
                            Dim CoulBord As Color
                            Dim W As Integer = sender.Width
                            Dim H As Integer = sender.Height
                            Dim Ep As Integer = 1
                            Dim Fact As Integer = 1
                            ' Border thickness grows with height: H 18 gives 1, 25 gives 2 and 45
                            ' gives 3. A defect adds one, so the fourth ring is drawn only for a
                            ' defect cell taller than 40 px.
                            If H > 20 Then Ep = 2
                            If H > 40 Then Ep = 3
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                CoulBord = CoulBordure_3D(ColVal, LinVal)
                                Ep += 1
                            Else
                                If My_Settings_ClairBordY Then
                                    CoulBord = Color.Gray
                                Else
                                    CoulBord = Color.Black
                                End If
                            End If

                            With pe.Graphics
                                ' The top and left edges are filled with a white-to-light-gray
                                ' gradient. The bottom and right are drawn as nested lines, from
                                ' light gray to the border color, one ring per thickness step.
                                Using LGB As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, W, H), Color.White, Color.LightGray, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                                    .FillRectangle(LGB, New Rectangle(0, 0, W - 1, Ep)) 'haut
                                    .FillRectangle(LGB, New Rectangle(0, 0, Ep, H - 1)) 'gauche
                                End Using
                                Using LGB As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, W, H), Color.LightGray, CoulBord, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                                    Using Pn As Pen = New Pen(LGB)
                                        .DrawLine(Pn, 0, H - 1 * Fact, W, H - 1 * Fact) 'bas
                                        .DrawLine(Pn, 1, H - 2 * Fact, W - 1 * Fact, H - 2 * Fact) 'bas
                                        .DrawLine(Pn, W - 1 * Fact, 0, W - 1 * Fact, H - 1 * Fact) 'droite
                                        .DrawLine(Pn, W - 2 * Fact, 1, W - 2 * Fact, H - 2 * Fact) 'droite
                                        If Ep > 1 Then
                                            .DrawLine(Pn, 2, H - 3 * Fact, W - 2 * Fact, H - 3 * Fact) 'bas
                                            .DrawLine(Pn, W - 3 * Fact, 2, W - 3 * Fact, H - 3 * Fact) 'droite
                                        End If
                                        If Ep > 2 Then
                                            .DrawLine(Pn, 3, H - 4 * Fact, W - 3 * Fact, H - 4 * Fact) 'bas
                                            .DrawLine(Pn, W - 4 * Fact, 3, W - 4 * Fact, H - 4 * Fact) 'droite
                                        End If
                                        If Ep > 3 Then
                                            .DrawLine(Pn, 4, H - 5 * Fact, W - 4 * Fact, H - 5 * Fact) 'bas
                                            .DrawLine(Pn, W - 5 * Fact, 4, W - 5 * Fact, H - 5 * Fact) 'droite
                                        End If
                                    End Using
                                End Using
                            End With
                    End Select
                Else
                    ' For an Id_TouVa cell that is not its own result from RacineDuCren, the
                    ' border takes the back color of that cell at width 1 so it merges with it.
                    Dim Racine As Integer = KlsYll.RacineDuCren(ColVal, LinVal)
                    If Not ColVal = Racine Then
                        BttnLLC(ColVal, LinVal).FlatAppearance.BorderColor = BttnLLC(Racine, LinVal).BackColor
                        BttnLLC(ColVal, LinVal).FlatAppearance.BorderSize = 1
                    Else
                        ControlPaint.DrawBorder(pe.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Color.White, ButtonBorderStyle.None)
                    End If
                End If
            End With
        Catch ex As Exception
            My.Settings.Style3DY = 0
            My_Settings_Style3DY = 0
        End Try
    End Sub

#End Region

#Region "Coloration BttnLLc"

    ''' <summary>
    ''' Returns a cell to its unselected look. For the cell RacineDuCren returns as itself: a free
    ''' cell uses the task or default colors, a blocked one the blocked colors, and the defect
    ''' border is set. It then spreads its colors over the following NCren - 1 slots of its task.
    ''' Any other cell only hides its text.
    ''' </summary>
    Private Sub Effacer_BttnLLc(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If KlsYll.RacineDuCren(iCol, iLin) = iCol Then
                If KlsYll.LLcPln(iCol, iLin).LLibre Then
                    If My.Settings.ColorBttn Then
                        Colorer_BttnColoré(iCol, iLin)
                    Else
                        Colorer_BttnParDef(iCol, iLin)
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
                End If
                If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                    .ForeColor = BttnLLC(iCol, iLin).BackColor
                End If
                Bordure_BttnLlc(iCol, iLin)
                If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                    .ForeColor = .BackColor
                Else
                    For a = 1 To Klsvac.LstVak(KlsYll.LLcPln(iCol, iLin).IdTask).NCren - 1
                        BttnLLC(iCol + a, iLin).BackColor = .BackColor
                        BttnLLC(iCol + a, iLin).ForeColor = .BackColor
                        BttnLLC(iCol + a, iLin).FlatAppearance.BorderColor = .FlatAppearance.BorderColor
                    Next a
                End If
            Else
                .ForeColor = .BackColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' The name button returns to its primary or secondary color, and every line of the column is
    ''' erased.
    ''' </summary>
    Private Sub Effacer_Colonne(col As Integer)
        Dim lin As Integer

        If KlsYll.EstGnt_Primaire(col) Then
            BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
            BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
        Else
            BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
            BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
        End If

        For lin = 0 To LiDYllMax - 1
            Effacer_BttnLLc(col, lin)
        Next lin
    End Sub

    ''' <summary>
    ''' Erases the given range, clamped through CadreColForYll. During a partial cycle it also
    ''' erases the rest of the visible part of PreColRet..DerColRet on both sides. For example,
    ''' retained 10..30 and range 15..20 erase 10..14, 21..30 and then 15..20.
    ''' </summary>
    Public Sub Effacer_ZoneSelect(PreCol As Integer, DerCol As Integer)
        Dim PreCP As Integer
        Dim DerCP As Integer
        Dim PreT_m As Integer
        Dim DerT_m As Integer
        Dim col As Integer

        If DebColYll > KlsYll.PreColRet Then
            PreCP = DebColYll
        Else
            PreCP = KlsYll.PreColRet
        End If
        If FinColYll < KlsYll.DerColRet Then
            DerCP = FinColYll
        Else
            DerCP = KlsYll.DerColRet
        End If
        CadreColForYll(PreCol, DerCol)
        If KlsYll.CyclePartiel Then
            PreT_m = PreCP
            DerT_m = PreCol - 1
            For a = PreT_m To DerT_m
                Effacer_Colonne(a)
            Next a
            PreT_m = DerCol + 1
            DerT_m = DerCP
            For a = PreT_m To DerT_m
                Effacer_Colonne(a)
            Next a
        End If
        For col = PreCol To DerCol
            Effacer_Colonne(col)
        Next col
    End Sub

    Private Sub Colorer_Colonne(Col As Integer)
        Dim lin As Integer

        Colorer_BttnPrs(Col)
        For lin = 0 To LiDYllMax - 1
            Colorer_BttnLLc(Col, lin)
        Next lin
    End Sub

    ''' <summary>
    ''' Recolors the name buttons and cells of every column in the visible part of
    ''' PreColRet..DerColRet, selection included.
    ''' </summary>
    Public Sub Colorer_ZoneSelect()
        Dim PreCP As Integer
        Dim DerCP As Integer
        Dim col As Integer

        If DebColYll > KlsYll.PreColRet Then
            PreCP = DebColYll
        Else
            PreCP = KlsYll.PreColRet
        End If
        If FinColYll < KlsYll.DerColRet Then
            DerCP = FinColYll
        Else
            DerCP = KlsYll.DerColRet
        End If
        For col = PreCP To DerCP
            Colorer_Colonne(col)
        Next col
    End Sub

    ''' <summary>
    ''' Chooses which theme entry takes the picked back color, from the state of the current cell:
    ''' blocked, inside the selection (sel or sol depending on ZoneSelect_Only), inside
    ''' PreColOtt..DerColOtt, or elsewhere. The cell record's own Coll and LLin are used to index
    ''' LLcPln again.
    ''' </summary>
    Public Sub BackColor_BttnLLc()
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            If KlsYll.LLcPln(.Coll, .LLin).LLibre Then
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    If KlsYll.ZoneSelect_Only Then
                        MonThème.BCoulFormYllBttnZoneSel.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYllBttnZoneSol.Init(ChoiCoul)
                    End If
                Else
                    If .Coll >= KlsYll.PreColOtt And .Coll <= KlsYll.DerColOtt Then
                        MonThème.BCoulFormYllBttnLLibre.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYll.Init(ChoiCoul)
                    End If
                End If
            Else
                MonThème.BCoulFormYllBttnBloqué.Init(ChoiCoul)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Chooses the fore-color entry by the same cases as BackColor_BttnLLc.
    ''' </summary>
    Public Sub ForeColor_BttnLLc()
        With KlsYll.LLcPln(ColCellEC, LinCellEC)
            If KlsYll.LLcPln(.Coll, .LLin).LLibre Then
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    If KlsYll.ZoneSelect_Only Then
                        MonThème.FCoulFormYllBttnZoneSel.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYllBttnZoneSol.Init(ChoiCoul)
                    End If
                Else
                    If .Coll >= KlsYll.PreColOtt And .Coll <= KlsYll.DerColOtt Then
                        MonThème.FCoulFormYllBttnLLibre.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYll.Init(ChoiCoul)
                    End If
                End If
            Else
                MonThème.FCoulFormYllBttnBloqué.Init(ChoiCoul)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Default colors without task coloring: the free color inside PreColOtt..DerColOtt, the
    ''' partial-cycle color for retained columns during a partial cycle, and the form color outside.
    ''' </summary>
    Private Sub Colorer_BttnParDef(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If iCol >= KlsYll.PreColOtt And iCol <= KlsYll.DerColOtt Then
                If KlsYll.CyclePartiel Then
                    If iCol >= KlsYll.PreColRet And iCol <= KlsYll.DerColRet Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
            End If
        End With
    End Sub

    ''' <summary>
    ''' A task cell takes the ColorPoints color of its task with black text. An Id_TouVa cell takes
    ''' the default zone color, with its text hidden.
    ''' </summary>
    Private Sub Colorer_BttnColoré(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                If iCol >= KlsYll.PreColOtt And iCol <= KlsYll.DerColOtt Then
                    If KlsYll.CyclePartiel Then
                        If iCol >= KlsYll.PreColRet And iCol <= KlsYll.DerColRet Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                        End If
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                End If
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsYll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub

    ''' <summary>
    ''' Selected-cell variant: an Id_TouVa cell takes the selection color with its text hidden.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(Klsvac.RangAptDeTask(KlsYll.LLcPln(iCol, iLin).IdTask))
                .ForeColor = Color.Black
            End If
        End With
    End Sub

    ''' <summary>
    ''' Border priority here is attribution defect, then counter defect, then rule defect. Without a
    ''' defect, the cell RacineDuCren returns as itself follows its own back color, unless that is
    ''' Transparent, and any other cell copies that cell's border at width 1.
    ''' </summary>
    Private Sub Bordure_BttnLlc(iCol As Integer, iLin As Integer)
        Dim ColRacine As Integer

        With BttnLLC(iCol, iLin)

            If KlsYll.LLcPln(iCol, iLin).DéfautAttrib Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
            Else
                If KlsYll.LLcPln(iCol, iLin).DéfautCompt Then
                    .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
                Else
                    If KlsYll.LLcPln(iCol, iLin).DéfautReg Then
                        .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
                    Else
                        ColRacine = KlsYll.RacineDuCren(iCol, iLin)
                        If iCol = ColRacine Then
                            If Not .BackColor = Color.Transparent Then .FlatAppearance.BorderColor = .BackColor
                        Else
                            .FlatAppearance.BorderColor = BttnLLC(ColRacine, iLin).FlatAppearance.BorderColor
                            .FlatAppearance.BorderSize = 1
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Main cell painter. The cell RacineDuCren returns as itself, or any cell when
    ''' My_Settings_CrenEnCom is on, is colored by state: blocked, selected or not, with or without
    ''' task colors. It then gets its border and copies its colors to the following NCren - 1 slots.
    ''' Those slots are painted after the first cell, so they repeat its look; any other cell only
    ''' hides its text.
    ''' </summary>
    Public Sub Colorer_BttnLLc(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If KlsYll.RacineDuCren(iCol, iLin) = iCol Or [My_Settings_CrenEnCom] Then
                If KlsYll.LLcPln(iCol, iLin).LLibre Then
                    If iCol >= PremKoyll And iCol <= DernKoyll Then
                        If My.Settings.ColorBttn Then
                            Colorer_BttnSelectColoré(iCol, iLin)
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                        End If
                    Else
                        If My.Settings.ColorBttn Then
                            Colorer_BttnColoré(iCol, iLin)
                        Else
                            Colorer_BttnParDef(iCol, iLin)
                        End If
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
                End If
                Bordure_BttnLlc(iCol, iLin)

                If KlsYll.LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                    .ForeColor = .BackColor
                Else
                    For i = 1 To Klsvac.LstVak(KlsYll.LLcPln(iCol, iLin).IdTask).NCren - 1
                        BttnLLC(iCol + i, iLin).BackColor = .BackColor
                        BttnLLC(iCol + i, iLin).ForeColor = .BackColor
                        BttnLLC(iCol + i, iLin).FlatAppearance.BorderColor = .FlatAppearance.BorderColor
                    Next i
                End If
            Else
                .ForeColor = .BackColor
            End If
        End With
    End Sub

#End Region

#Region "LblLLC"

    ''' <summary>
    ''' The counter label sits just under its cell button, at the same x without the 1 px shift, 3
    ''' px shorter than LblLLC_Hau. It shares the palette context menu.
    ''' </summary>
    Private Sub Creer_LblLLC(Col As Integer, Lin As Integer)
        LblLLC(Col, Lin) = New Label
        With LblLLC(Col, Lin)
            .Location = New System.Drawing.Point((Col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Name = "Lbx" & CStr(Col) & "Lby" & CStr(Lin)
            .Size = New System.Drawing.Size(BttnYllLLc_Lar, LblLLC_Hau - 3)
            .Font = New Font("Lucida Console", 7, FontStyle.Regular)
            .TextAlign = ContentAlignment.BottomCenter
            .ContextMenuStrip = ContextMS_YLL
        End With
        Me.Controls.Add(LblLLC(Col, Lin))
    End Sub

    ''' <summary>
    ''' When VoJ or VoN is on, the label color depends first on KlsYll.DgtRen for its line, then on
    ''' the column's place within PreColOtt..DerColOtt. When both are off, the text is hidden by
    ''' matching the back color.
    ''' </summary>
    Public Sub Colorer_LblLLc(iCol As Integer, iLin As Integer)
        With LblLLC(iCol, iLin)
            If VoJ Or VoN Then
                If KlsYll.DgtRen(iLin) Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    If iCol >= KlsYll.PreColOtt And iCol <= KlsYll.DerColOtt Then
                        ' Day parity alternates the shade: Sunday (0) and Tuesday (2) take the OTT
                        ' colors, Monday (1) the plain label colors.
                        If CInt(KlsYll.Hrs_Pln(iCol).DayOfWeek) Mod 2 = 0 Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
                        End If
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                    End If
                End If
                Select Case TypeCompt
                    Case 2
                        ' In mode 2, the last column of each group is red. For example, with
                        ' EcarKren 8 that is columns 7, 15, 23 and so on.
                        If (iCol Mod EcarKren) = EcarKren - 1 Then
                            .ForeColor = Color.Red
                        End If
                End Select
            Else
                .ForeColor = .BackColor
            End If

        End With
    End Sub

#End Region

#Region "LblTot"

    ''' <summary>
    ''' The total label sits below the last line, at HMrg_Bord_Pln + LiDYllMax * (cell height +
    ''' SautLblYll). Clicking it acts like clicking the column header.
    ''' </summary>
    Private Sub Creer_LblTot(col As Integer)
        LblTot(col) = New Label
        With LblTot(col)
            .Location = New System.Drawing.Point((col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
            .Name = "Tot" & CStr(col)
            LblTot_Name(col) = .Name
            .Size = New System.Drawing.Size(BttnYllLLc_Lar, LblJrs_Hau)
            .Font = New Font("Lucida Console", 7, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
        End With
        Me.Controls.Add(LblTot(col))
        AddHandler LblTot(col).MouseDown, AddressOf LblTot_MouseDown
    End Sub

    Private Sub LblTot_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblTot(sender)
    End Sub

    ''' <summary>
    ''' Linear search over the visible columns. It returns 0 when no name matches.
    ''' </summary>
    Private Function Index_LblTot(ByRef Sender As Object) As Integer
        Dim a As Integer

        For a = DebColYll To FinColYll
            If LblTot_Name(a) = Sender.name Then Return a
        Next a
        Return 0
    End Function

#End Region

#Region "BttnRéduct"

    ''' <summary>
    ''' Shows image 0 of the button when the form is reduced, and image 1 otherwise.
    ''' </summary>
    Private Sub Motif_BttnRéduct()
        If My.Settings.FormYllReduct Then
            BttnRéduct.ImageIndex = 0
        Else
            BttnRéduct.ImageIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Toggles between reduced and full layout. The scroll bars go back to 0 first so positions are
    ''' computed from the origin; an exception there is ignored. The line gap becomes 2 when
    ''' reduced, or LblLLC_Hau + 8 otherwise (30 with a 22 px label), so the counter labels fit.
    ''' With lines present, this form and both side forms are redrawn, MorfCop is moved 10 px below
    ''' this form, and the others are flagged for recalculation.
    ''' </summary>
    Public Sub Réduct_MORF()
        My.Settings.FormYllReduct = Not My.Settings.FormYllReduct
        Try
            Me.HorizontalScroll.Value = 0
            Me.VerticalScroll.Value = 0
        Catch ex As Exception
        End Try
        If My.Settings.FormYllReduct Then
            SautLblYll = 2
        Else
            SautLblYll = LblLLC_Hau + 8
        End If
        If LiDYllMax > 0 Then
            Dessiner()
            If MorfYnt IsNot Nothing Then MorfYnt.Dessiner()
            If MorfYtt IsNot Nothing Then MorfYtt.dessiner()
            RecalFormLLy = True
            If MorfCop IsNot Nothing Then MorfCop.Location = New Point(0, BBase.MorfYll.Location.Y + BBase.MorfYll.Size.Height + 10)
            RecalFormDgt = True
            RecalFormGnt = True
            RecalFormVac = True
            PosiMorf()
        End If
        Motif_BttnRéduct()
    End Sub

    ''' <summary>
    ''' The main menu's check mark mirrors the new setting.
    ''' </summary>
    Private Sub BttnRéduct_Click(sender As Object, e As EventArgs) Handles BttnRéduct.Click
        Réduct_MORF()
        Form_AIN.TSMI_FormRéduct.Checked = My.Settings.FormYllReduct
    End Sub

    Private Sub Refresh_BttnRéduct()
        With BttnRéduct
            .Location = New Point(0, 2)
            .Size = New Size(30, LblOtt_Hau - 2)
        End With
        Motif_BttnRéduct()
    End Sub

#End Region

#Region "RAFRAICHIR LES BTTNSLLC FIGURANT EN EN FOCUS"

#Region "RAFRAICHIR UN BTTNLLC FIGURANT EN EN FOCUS"

    ''' <summary>
    ''' Repaints the current cell with SaisieActive held False, restoring its previous value right
    ''' after. It then updates that column's header and name button, the cell's counter label, the
    ''' line-and-day check and the counters.
    ''' </summary>
    Public Sub Rafraichir_LLcEnCours()
        If BttnLLC(ColCellEC, LinCellEC) IsNot Nothing Then
            Dim SvgSaisieActive As Boolean = SaisieActive
            SaisieActive = False
            Rafraichir_BttnLLc(ColCellEC, LinCellEC)
            SaisieActive = SvgSaisieActive
            Colorer_LblJrs(ColCellEC)
            Colorer_BttnPrs(ColCellEC)
            Colorer_LblLLc(ColCellEC, LinCellEC)
            ContrôlLinDay_LLcPln(ColCellEC, LinCellEC, True)
            Rafraichir_Compteurs()
        End If
    End Sub

    ''' <summary>
    ''' Recolors the whole group holding the cell. r = col - col Mod EcarKren: for example, with
    ''' EcarKren 8, column 19 gives r = 16, so columns 16..23 are repainted after the text is set.
    ''' </summary>
    Public Sub Rafraichir_BttnLLc(col As Integer, lin As Integer)
        Dim a As Integer
        Dim r As Integer

        r = col - col Mod EcarKren
        If Not BttnLLC(col, lin) Is Nothing Then
            BttnLLC(col, lin).Text = Klsvac.LstVak(KlsYll.LLcPln(col, lin).IdTask).NomVac
            For a = r To r + EcarKren - 1
                Colorer_BttnLLc(a, lin)
            Next a
        End If
    End Sub

#End Region

#Region "RAFRAICHIR LES BTTNSLLC FIGURANT EN EN FOCUS"

    ''' <summary>
    ''' Bulk cell refresh, skipped while SaisieActive is False; the gate stays closed during the
    ''' loops and opens again afterwards. With PourSol, only free cells in the range are rewritten,
    ''' from SolTry during a task run and from LLcPln otherwise. Without it, the range is widened to
    ''' whole groups and every cell is rewritten.
    ''' </summary>
    Public Sub Rafraichir_AllBttnLLc(ColDeb As Integer, ColFin As Integer, PourSol As Boolean)
        Dim a As Integer
        Dim b As Integer
        Dim r As Integer
        Dim f As Integer

        If SaisieActive Then
            CadreColForYll(ColDeb, ColFin)
            r = ColDeb - ColDeb Mod EcarKren
            f = ColFin - ColFin Mod EcarKren + EcarKren - 1
            SaisieActive = False
            With KlsYll
                If PourSol Then
                    If .TachEnCours Then
                        For b = 0 To LiDYllMax - 1
                            For a = ColDeb To ColFin
                                If .LLcPln(a, b).LLibre Then
                                    BttnLLC(a, b).Text = Klsvac.LstVak(.SolTry.KolPln(a, b)).NomVac
                                    Colorer_BttnZoneSol(a, b)
                                End If
                            Next a
                        Next b
                        ' The depth shown is recorded so later code can compare against it.
                        KlsYll.OldNivDeProf = KlsYll.NivDeProf
                    Else
                        For b = 0 To LiDYllMax - 1
                            For a = ColDeb To ColFin
                                If .LLcPln(a, b).LLibre Then
                                    BttnLLC(a, b).Text = Klsvac.LstVak(.LLcPln(a, b).IdTask).NomVac
                                    Colorer_BttnZoneSol(a, b)
                                End If
                            Next a
                        Next b
                    End If
                Else
                    For b = 0 To LiDYllMax - 1
                        For a = r To f
                            BttnLLC(a, b).Text = Klsvac.LstVak(.LLcPln(a, b).IdTask).NomVac
                            Colorer_BttnLLc(a, b)
                        Next a
                    Next b
                End If
            End With
            SaisieActive = True
        End If
    End Sub

    ''' <summary>
    ''' Recolors every counter label in the range, skipped while SaisieActive is False.
    ''' </summary>
    Public Sub Rafraichir_AllLblLLc(ColDeb As Integer, ColFin As Integer)
        Dim a As Integer
        Dim b As Integer

        If SaisieActive Then
            CadreColForYll(ColDeb, ColFin)
            For b = 0 To LiDYllMax - 1
                For a = ColDeb To ColFin
                    Colorer_LblLLc(a, b)
                Next a
            Next b
        End If
    End Sub

    ''' <summary>
    ''' Order matters: PrsPln is recomputed before the counters and colors that read it, then cells,
    ''' headers and name buttons are repainted.
    ''' </summary>
    Public Sub Refresh_ZoneContrôl(premCol As Integer, dernCol As Integer)
        Dim PreCol As Integer
        Dim DerCol As Integer

        ' The range is widened from the group that holds premCol to the group that holds dernCol.
        PreCol = premCol - premCol Mod EcarKren
        DerCol = dernCol - dernCol Mod EcarKren + EcarKren - 1
        CadreColForYll(PreCol, DerCol)
        KlsYll.ACTUALL_PrsPln(PreCol, DerCol)
        Rafraichir_Compteurs()
        Rafraichir_AllBttnLLc(PreCol, DerCol, False)
        ColorAll_LblJrs(PreCol, DerCol)
        ColorAll_BttnPrs(PreCol, DerCol)
    End Sub

    ''' <summary>
    ''' Asks each open companion form to redraw what depends on this grid.
    ''' </summary>
    Public Sub RefreshAll_ModulEnComm()
        If MorfYnt IsNot Nothing Then MorfYnt.AllRefresh()
        If MorfYtt IsNot Nothing Then MorfYtt.Rafraichir_CptAtt()
        If MorfDgt IsNot Nothing Then MorfDgt.VAptitudes()
        If MorfDYS IsNot Nothing Then MorfDYS.Vaptitudes()
    End Sub

    ''' <summary>
    ''' Rewrites the current column, checks its day, then updates its name button, header and
    ''' counters.
    ''' </summary>
    Public Sub RefreshAll_ColEnCours()
        Rafraichir_Col(ColCellEC)
        KlsYll.ContrôlDay(ColCellEC)
        Refresh_BttnPrs(ColCellEC)
        Colorer_LblJrs(ColCellEC)
        Rafraichir_Compteurs()
    End Sub

    ''' <summary>
    ''' During a task run, the try lists and counters are recomputed over every column and headers
    ''' are colored from PrsTry. Otherwise PrsPln is recomputed, the zone is checked, and cells,
    ''' labels and counters are redrawn; name buttons are recolored only in that case.
    ''' </summary>
    Public Sub AllRefresh(premCol As Integer, dernCol As Integer, PourSol As Boolean)
        If KlsYll.TachEnCours Then
            KlsYll.ACTUALL_Prstry(0, ColMaxYll)
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            Rafraichir_ComptTry()
            ColorAll_TryLblJrs(0, ColMaxYll)
        Else
            KlsYll.ACTUALL_PrsPln(premCol, dernCol)
            ContrôlZon_IFnoSel(KlsYll.PreColOtt, KlsYll.DerColOtt)
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            Rafraichir_AllLblLLc(premCol, dernCol)
            Rafraichir_Compteurs()
            ColorAll_LblJrs(premCol, dernCol)
        End If
        If Not KlsYll.TachEnCours Then ColorAll_BttnPrs(premCol, dernCol)
    End Sub

#End Region

#Region "RAFRAICHISSEMENT DES ZONES"

    ''' <summary>
    ''' Widens both ends to whole groups, except when an end is already at 0 or ColMaxYll, then
    ''' refreshes this form and both side forms. For example, with EcarKren 8, 10..19 becomes 8..23.
    ''' </summary>
    Public Sub Rafraichir_ZoneContrôl(premCol As Integer, dernCol As Integer)
        If LiDYllMax > 0 Then
            If premCol > 0 Then premCol = premCol - premCol Mod EcarKren
            If dernCol < ColMaxYll Then dernCol = dernCol - dernCol Mod EcarKren + EcarKren - 1
            Refresh_ZoneContrôl(premCol, dernCol)
            If MorfYnt IsNot Nothing Then MorfYnt.AllRefresh()
            If MorfYtt IsNot Nothing Then MorfYtt.AllRefresh()
        End If
    End Sub

    ''' <summary>
    ''' With PourSol, the selected range is refreshed; otherwise all columns are. Ends are widened
    ''' to whole groups as in Rafraichir_ZoneContrôl, and the side forms use their try views during
    ''' a task run.
    ''' </summary>
    Public Sub Rafraichir_Session(PourSol As Boolean)
        Dim PremCol As Integer
        Dim DernCol As Integer

        If PourSol Then
            PremCol = PremKoyll
            DernCol = DernKoyll
        Else
            PremCol = 0
            DernCol = ColMaxYll
        End If

        If LiDYllMax > 0 Then
            If PremCol > 0 Then
                PremCol = PremCol - PremCol Mod EcarKren
            End If
            If DernCol < ColMaxYll Then
                DernCol = DernCol - DernCol Mod EcarKren + EcarKren - 1
            End If
            AllRefresh(PremCol, DernCol, PourSol)
            'ajust vis
            If KlsYll.TachEnCours Then
                If MorfYnt IsNot Nothing Then MorfYnt.Rafraichir_EcarDeVisOtt_Try()
                If MorfYtt IsNot Nothing Then MorfYtt.Rafraichir_CptTryAtt()
            Else
                If MorfYnt IsNot Nothing Then MorfYnt.AllRefresh()
                If MorfYtt IsNot Nothing Then MorfYtt.AllRefresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws every column and has both side forms show all their lines.
    ''' </summary>
    Public Sub Montrer_Session()
        If LiDYllMax > 0 Then
            AllRefresh(0, ColMaxYll, False)
            If MorfYnt IsNot Nothing Then MorfYnt.AllShow()
            If MorfYtt IsNot Nothing Then MorfYtt.AllShow()
        End If
    End Sub

#End Region

#Region "Repeindre, Ajuster, Rafraichir_Titre"

    ''' <summary>
    ''' Full repaint with input blocked until the end. Each visible cell gets its task text and
    ''' colors. Cells and counter labels are shown only for cells whose record has Planif set;
    ''' counter labels are also hidden while the form is reduced.
    ''' </summary>
    Public Sub RePeindre()
        Dim Lin As Integer
        Dim Col As Integer

        SaisieActive = False
        Activate()
        Rafraichir_Titre()
        Refresh_AllLblOTT()
        For Col = DebColYll To FinColYll
            For Lin = 0 To LiDYllMax - 1
                With KlsYll.LLcPln(Col, Lin)
                    BttnLLC(Col, Lin).Text = Klsvac.LstVak(.IdTask).NomVac
                    Colorer_BttnLLc(Col, Lin)
                    BttnLLC(Col, Lin).Visible = .Planif
                    LblLLC(Col, Lin).Visible = .Planif And Not My.Settings.FormYllReduct
                End With
            Next Lin
            Colorer_LblJrs(Col)
            Refresh_BttnPrs(Col)
        Next Col
        Rafraichir_Thème()
        Me.Refresh()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Locks the form's width to the parent width minus 20 and both companion widths. For example,
    ''' 1600 - 20 - 200 - 150 = 1230. The form is placed right after the left companion.
    ''' </summary>
    Public Sub Ajustage()
        MaximumSize = New Size(FormParent.Size.Width - 20 - LarFormANT - LarFormATT, HauFormYLL)
        MinimumSize = New Size(FormParent.Size.Width - 20 - LarFormANT - LarFormATT, HauFormYLL)
        Size = MaximumSize ' Windows shrinks the wider form to MaximumSize, Mono does not
        Location = New Point(LarFormANT, 0)
    End Sub

    ''' <summary>
    ''' The title shows the week from the first visible column's date to six days later. Notices for
    ''' shared and linear modes, and the temporary-plan notice, are appended.
    ''' </summary>
    Public Sub Rafraichir_Titre()
        Dim d As Date

        d = KlsYll.Hrs_Pln(DebColYll)
        Text = " " + LBase.Form_AIN_MenuModèle_txt + "  :  " & LBase.Lbl_Du_Txt & " " & d.ToShortDateString & " " & LBase.Lbl_au_Txt & " " & d.AddDays(6).ToShortDateString & "."
        If KlsYll.ModShared Then Text = Text & "                          " & LBase.FormATT_ModShared_Actif_Txt
        If KlsYll.ModLinear Then Text = Text & "                          " & LBase.FormATT_ModLinear_Actif_Txt
        If KlsYll.Plantempo Or KlsYll.SolutEnCours Then Text = Text & LBase.FormALL_CompoTempo_Txt
    End Sub

    ''' <summary>
    ''' The two palette menu items get their texts from LBase, then the title, date labels and name
    ''' buttons are rewritten.
    ''' </summary>
    Public Sub IniLang()
        'COM
        Me.ContextMS_YLL.Items(0).Text = LBase.COMForm_Palette1_Txt
        Me.ContextMS_YLL.Items(1).Text = LBase.COMForm_Palette2_Txt
        Rafraichir_Titre()
        Refresh_AllLblOTT()
        Refresh_AllBttnPrs()
    End Sub

    ''' <summary>
    ''' Moves the existing controls after a change of size or line gap. The form is hidden during
    ''' the move to avoid flicker, the width is clamped by Ajustage, and the scroll area is taken
    ''' from the resulting size.
    ''' </summary>
    Public Sub Dessiner()
        Me.Visible = False
        InitHauForm()
        Size = New Size((ColMaxYll + 2) * (BttnYllLLc_Lar + 3), HauFormYLL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        Décal_J = 0
        For Col = DebColYll To FinColYll
            If Col > DebColYll And Col < FinColYll And (Col - 1) Mod EcarKren = (EcarKren - 1) Then Décal_J = Décal_J + Inter_J
            For Lin = 0 To LiDYllMax - 1
                BttnLLC(Col, Lin).Location = New System.Drawing.Point((Col - DebColYll) * (BttnYllLLc_Lar + 3) - 1 + Décal_J, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
                LblLLC(Col, Lin).Location = New System.Drawing.Point((Col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll))
                LblLLC(Col, Lin).Visible = KlsYll.LLcPln(Col, Lin).Planif And Not My.Settings.FormYllReduct
            Next Lin
            LblTot(Col).Location = New Point((Col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
        Next Col
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Builds the grid once. The name-button font is fitted before any name button is made, and the
    ''' first pass builds headers and name buttons. Creer_AllLblOTT builds the date labels, and
    ''' IniLang can then fill texts because all those controls exist. The second pass builds cells,
    ''' counter labels and totals, with Décal_J restarted at 0 so cells line up under their headers.
    ''' Tooltips attach to the name buttons last, and input opens only at the end.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        Size = New System.Drawing.Size((ColMaxYll + 2) * (BttnYllLLc_Lar + 3), HauFormYLL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        AutoScroll = True

        Location = New Point(LarFormANT, 0)
        IniTFont_BttnPrs()
        Décal_J = 0

        For Col = DebColYll To FinColYll
            If Col > DebColYll And Col < FinColYll And (Col - 1) Mod EcarKren = (EcarKren - 1) Then Décal_J = Décal_J + Inter_J
            Creer_LblJrs(Col)
            Creer_BttnPrs(Col)
            Ecrire_BttnPrs(Col)
        Next Col
        Creer_AllLblOTT()
        IniLang()
        Décal_J = 0

        For Col = DebColYll To FinColYll
            If Col > DebColYll And Col < FinColYll And (Col - 1) Mod EcarKren = (EcarKren - 1) Then Décal_J = Décal_J + Inter_J
            For Lin = 0 To LiDYllMax - 1
                Creer_BttnLLC(Col, Lin)
                Creer_LblLLC(Col, Lin)
                BttnLLC(Col, Lin).Visible = KlsYll.LLcPln(Col, Lin).Planif
                LblLLC(Col, Lin).Visible = KlsYll.LLcPln(Col, Lin).Planif And Not My.Settings.FormYllReduct
                ' Counter labels of the first group start blank.
                If Col < EcarKren Then LblLLC(Col, Lin).Text = ""
            Next Lin
            Creer_LblTot(Col)
        Next Col
        If My.Settings.InfoBulles Then BullAide_init()
        Rafraichir_Thème()
        SaisieActive = True
    End Sub

#End Region

#Region "BttnPrs"

    ''' <summary>
    ''' Recolors one line across the visible columns.
    ''' </summary>
    Public Sub ColorLin_BttnLLc(Lin As Integer)
        Dim col As Integer

        For col = DebColYll To FinColYll
            Colorer_BttnLLc(col, Lin)
        Next col
    End Sub

    Public Sub ColorAll_BttnLLc()
        Dim Lin As Integer

        For Lin = 0 To LiDYllMax - 1
            ColorLin_BttnLLc(Lin)
        Next Lin
    End Sub

    Public Sub ColorLin_LblLLc(Lin As Integer)
        Dim col As Integer

        For col = DebColYll To FinColYll
            Colorer_LblLLc(col, Lin)
        Next col
    End Sub

    Public Sub ColorAll_LblLLc()
        Dim Lin As Integer

        For Lin = 0 To LiDYllMax - 1
            ColorLin_LblLLc(Lin)
        Next Lin
    End Sub

    ''' <summary>
    ''' Recolors only the counter labels of lines for which KlsYll.DgtRen is True.
    ''' </summary>
    Public Sub ColorAll_ComptNoPEC()
        Dim Lin As Integer

        For Lin = 0 To LiDYllMax - 1
            If KlsYll.DgtRen(Lin) Then ColorLin_LblLLc(Lin)
        Next Lin
    End Sub

    ''' <summary>
    ''' Total labels are black, except the last column of each group in mode 2, which is red,
    ''' matching the counter labels.
    ''' </summary>
    Public Sub ColorAll_LblTot()
        Dim col As Integer

        For col = DebColYll To FinColYll
            LblTot(col).ForeColor = Color.Black
            Select Case TypeCompt
                Case 2
                    If (col Mod EcarKren) = EcarKren - 1 Then
                        LblTot(col).ForeColor = Color.Red
                    End If
            End Select
        Next col
    End Sub

#Region "Aficher les compteurs"

    ''' <summary>
    ''' Computes each cell's shown counter from ComptT according to TypeCompt. Mode 1 subtracts the
    ''' previous column. Mode 2 subtracts column col - 1 - col Mod EcarKren, so with EcarKren 8,
    ''' column 19 subtracts column 15. Mode 3 subtracts column col - 1 - ((col - EcarKren) Mod
    ''' CrenParCyc), so with CrenParCyc 56, column 19 subtracts column 7. FinDeGroupe is assigned
    ''' only in mode 2, so in the other modes empty task cells always show blank.
    ''' </summary>
    Public Sub Afficher_Compteurs()
        Dim ComptLLc As Integer
        Dim FinDeGroupe As Boolean
        Dim TotalJour As Integer
        Dim col As Integer
        Dim lin As Integer

        For col = DebColYll To FinColYll
            Select Case TypeCompt
                Case 2
                    ' In mode 2, FinDeGroupe marks the last column of each group. Those cells show their
                    ' counter even when they hold Klsvac.Id_TouVa, and Colorer_LblLLc paints them
                    ' red.
                    FinDeGroupe = (col Mod EcarKren = EcarKren - 1)
            End Select
            CptTot(col) = 0
            TotalJour = 0
            For lin = 0 To LiDYllMax - 1
                ComptLLc = 0
                With KlsYll.LLcPln(col, lin)
                    ComptLLc = .ComptT

                    Select Case TypeCompt
                        Case 1 'cumulé Total semaine
                            If col > 0 Then
                                ComptLLc = ComptLLc - KlsYll.LLcPln(col - 1, lin).ComptT
                            End If
                        Case 2 'cumulé Total jour
                            If col > EcarKren - 1 Then
                                ComptLLc = ComptLLc - KlsYll.LLcPln(col - 1 - col Mod EcarKren, lin).ComptT
                            End If
                        Case 3 'cumulé intra cycle
                            If col > EcarKren - 1 Then
                                ComptLLc = ComptLLc - KlsYll.LLcPln(col - 1 - ((col - EcarKren) Mod CrenParCyc), lin).ComptT
                            End If
                        Case 4 'suivatndi
                            ComptLLc = KlsYll.CptConsec_PourFormYll(col, lin)
                    End Select

                End With
                If Not FinDeGroupe And KlsYll.LLcPln(col, lin).IdTask = Klsvac.Id_TouVa Then
                    LblLLC(col, lin).Text = ""
                Else
                    LblLLC(col, lin).Text = MnsEnStringLit(ComptLLc)
                End If
                CptTot(col) = CptTot(col) + Math.Abs(ComptLLc)
            Next lin
        Next col

        ' A total is shown only when it is not zero, and not in mode 4. Text longer than 6
        ' characters switches to the narrow font one point larger. The old font is disposed once
        ' the new one is set.
        If (VoJ Or VoN) And TypeCompt <> 4 Then
            For col = DebColYll To FinColYll
                If Not CptTot(col) = 0 Then
                    LblTot(col).Text = MnsEnStringLit(CptTot(col))
                    Dim OldFont As Font = LblTot(col).Font
                    If LblTot(col).Text.Length > 6 Then
                        LblTot(col).Font = New Font("Arial Narrow", CSng(TailleFontYllBttnPrs + 1), FontStyle.Regular)
                    Else
                        LblTot(col).Font = New Font("Lucida Console", CSng(TailleFontYllBttnPrs), FontStyle.Regular)
                    End If
                    If OldFont IsNot Nothing Then OldFont.Dispose()
                Else
                    LblTot(col).Text = ""
                End If
            Next col
        Else
            For col = DebColYll To FinColYll
                LblTot(col).Text = ""
            Next col
        End If
    End Sub

    ''' <summary>
    ''' Try variant of Afficher_Compteurs: values come from KlsYll.CptTry, emptiness from SolTry,
    ''' and total colors are set here as well.
    ''' </summary>
    Public Sub Afficher_ComptTry()
        Dim ComptTry As Integer
        Dim FinDeGroupe As Boolean
        Dim TotalJour As Integer
        Dim col As Integer
        Dim lin As Integer

        For col = DebColYll To FinColYll
            Select Case TypeCompt
                Case 2
                    FinDeGroupe = (col Mod EcarKren = EcarKren - 1)
            End Select
            CptTot(col) = 0
            TotalJour = 0
            For lin = 0 To LiDYllMax - 1
                ComptTry = 0
                With KlsYll
                    ComptTry = .CptTry(col, lin)

                    Select Case TypeCompt
                        Case 1 'cumulé Total semaine
                            If col > 0 Then
                                ComptTry = ComptTry - .CptTry(col - 1, lin)
                            End If
                        Case 2 'cumulé Total jour
                            If col > EcarKren - 1 Then
                                ComptTry = ComptTry - .CptTry(col - 1 - col Mod EcarKren, lin)
                            End If
                        Case 3 'cumulé intra cycle
                            If col > EcarKren - 1 Then
                                ComptTry = ComptTry - .CptTry(col - 1 - ((col - EcarKren) Mod CrenParCyc), lin)
                            End If
                        Case 4 'suivatndi
                            ComptTry = .CptConsec_PourFormYllTry(col, lin)
                    End Select

                    If .SolTry.KolPln(col, lin) = Klsvac.Id_TouVa And Not FinDeGroupe Then
                        LblLLC(col, lin).Text = ""
                    Else
                        LblLLC(col, lin).Text = MnsEnStringLit(ComptTry)
                    End If
                    CptTot(col) = CptTot(col) + Math.Abs(ComptTry)
                End With
            Next lin
        Next col

        If (VoJ Or VoN) And TypeCompt <> 4 Then
            For col = DebColYll To FinColYll
                LblTot(col).ForeColor = Color.Black
                Select Case TypeCompt
                    Case 2
                        If (col Mod EcarKren) = EcarKren - 1 Then
                            LblTot(col).ForeColor = Color.Red
                        End If
                End Select
                If CptTot(col) = 0 Then
                    LblTot(col).Text = ""
                Else
                    LblTot(col).Text = MnsEnStringLit(CptTot(col))
                    Dim OldFont As Font = LblTot(col).Font
                    If LblTot(col).Text.Length > 6 Then
                        LblTot(col).Font = New Font("Arial Narrow", CSng(TailleFontYllBttnPrs + 1), FontStyle.Regular)
                    Else
                        LblTot(col).Font = New Font("Lucida Console", CSng(TailleFontYllBttnPrs), FontStyle.Regular)
                    End If
                    If OldFont IsNot Nothing Then OldFont.Dispose()
                End If
            Next col
        Else
            For col = DebColYll To FinColYll
                LblTot(col).Text = ""
            Next col
        End If
    End Sub

    ''' <summary>
    ''' Counters are recomputed before they are shown, so callers get fresh values in one call.
    ''' </summary>
    Public Sub Rafraichir_Compteurs()

        KlsYll.MAJALL_Compt()
        Afficher_Compteurs()
    End Sub

    Public Sub Rafraichir_ComptTry()
        KlsYll.MAJALL_ComptTry()
        Afficher_ComptTry()
    End Sub

#End Region

#Region "TRAITEMENT DES DEFAUTS"

    ''' <summary>
    ''' Inside the selection, an Id_TouVa cell with any defect is erased and one without is
    ''' repainted; task cells only get their border. Outside the selection, every visible cell only
    ''' gets its border.
    ''' </summary>
    Public Sub BordurLinOfContrôl(lin As Integer)
        Dim col As Integer

        CadreColForYll(PremKoyll, DernKoyll)
        For col = DebColYll To PremKoyll - 1
            Bordure_BttnLlc(col, lin)
        Next col
        For col = PremKoyll To DernKoyll
            With KlsYll.LLcPln(col, lin)
                If .IdTask = Klsvac.Id_TouVa Then
                    If .DéfautCompt Or .DéfautAttrib Or .DéfautReg Then
                        Effacer_BttnLLc(col, lin)
                    Else
                        Colorer_BttnLLc(col, lin)
                    End If
                Else
                    Bordure_BttnLlc(col, lin)
                End If
            End With
        Next col
        For col = DernKoyll + 1 To FinColYll
            Bordure_BttnLlc(col, lin)
        Next col
    End Sub

    Public Sub BordurOfContrôl()
        Dim a As Integer

        For a = 0 To LiDYllMax - 1
            BordurLinOfContrôl(a)
        Next a
    End Sub

    ''' <summary>
    ''' Checks the range through KlsYll.ContrôlCyc, then redraws the borders of every line.
    ''' </summary>
    Public Sub ContrôlZon_LLcPln(colDeb As Integer, ColFin As Integer)
        CadreColForYll(colDeb, ColFin)
        KlsYll.ContrôlCyc(colDeb, ColFin)
        BordurOfContrôl()
    End Sub

    ''' <summary>
    ''' When FormMES shows choice 4, the selected range is checked instead of the given one. No
    ''' borders are redrawn here.
    ''' </summary>
    Public Sub ContrôlZon_IFnoSel(colDeb As Integer, ColFin As Integer)
        CadreColForYll(colDeb, ColFin)
        If FormMES IsNot Nothing Then
            If FormMES.ChoixTitre = 4 Then
                KlsYll.ContrôlCyc(PremKoyll, DernKoyll)
            Else
                KlsYll.ContrôlCyc(colDeb, ColFin)
            End If
        Else
            KlsYll.ContrôlCyc(colDeb, ColFin)
        End If
    End Sub

    ''' <summary>
    ''' Lines outside 0..LiDYllMax-1 are ignored. A valid line is checked, then the borders of all
    ''' lines are redrawn.
    ''' </summary>
    Public Sub ContrôlLin_LLcPln(Lin As Integer, MessOk As Boolean)
        If Lin > -1 And Lin < LiDYllMax Then
            KlsYll.ContrôlLin(Lin, MessOk)
            BordurOfContrôl()
        End If
    End Sub

    ''' <summary>
    ''' Checks the day of one cell and redraws the borders of its line only.
    ''' </summary>
    Public Sub ContrôlLinDay_LLcPln(Col As Integer, Lin As Integer, MessOk As Boolean)
        Dim RefCol As Integer

        RefCol = Col - Col Mod EcarKren
        KlsYll.ContrôlLinDay(Col, Lin, MessOk)
        BordurLinOfContrôl(Lin)
    End Sub

    ''' <summary>
    ''' With FormMES on choice 4, the line is checked without messages and then the selected range
    ''' is checked. In every other case the line is checked with messages.
    ''' </summary>
    Public Sub ContrôlLin_IFnoSel(Lin As Integer)
        If FormMES IsNot Nothing Then
            If FormMES.ChoixTitre = 4 Then
                ContrôlLin_LLcPln(Lin, False)
                ContrôlZon_LLcPln(PremKoyll, DernKoyll)
            Else
                ContrôlLin_LLcPln(Lin, True)
            End If
        Else
            ContrôlLin_LLcPln(Lin, True)
        End If
    End Sub

    ''' <summary>
    ''' Task texts of the column are written with SaisieActive held False. The column's whole group
    ''' is then recolored on every line, for example columns 16..23 for column 19 with EcarKren 8.
    ''' </summary>
    Public Sub Rafraichir_Col(col As Integer)
        Dim lin As Integer
        Dim SvgSaisieActive As Boolean
        Dim a As Integer
        Dim r As Integer

        r = col - col Mod EcarKren

        SvgSaisieActive = SaisieActive
        SaisieActive = False
        For lin = 0 To LiDYllMax - 1
            If Not BttnLLC(col, lin) Is Nothing Then BttnLLC(col, lin).Text = Klsvac.LstVak(KlsYll.LLcPln(col, lin).IdTask).NomVac
        Next lin
        SaisieActive = SvgSaisieActive

        For lin = 0 To LiDYllMax - 1
            For a = r To r + EcarKren - 1
                Colorer_BttnLLc(a, lin)
            Next a
        Next lin
    End Sub

#End Region

#End Region

#End Region

#Region "THEME"

    Public Sub Colorer_Me()
        BackColor = QlsClr.ThèmEnCours.BCoulFormYll
        ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
    End Sub

    ''' <summary>
    ''' Colors the date label of each day run. With Plantempo on, labels take a 3D border and the
    ''' form colors. Otherwise they alternate shades by day-of-week parity, as the counter labels
    ''' do.
    ''' </summary>
    Public Sub Colorer_AllLblOTT()
        Dim NoLbl As Integer
        Dim a As Integer

        For a = DebColYll To FinColYll
            If KlsYll.Hrs_Pln(a).Hour = DernKren - 1 Then
                NoLbl = CInt(Math.Ceiling((a + 1) / MaxTabByk) - 1)
                With LblOTT(NoLbl)
                    If KlsYll.Plantempo Then
                        .BorderStyle = BorderStyle.Fixed3D
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                    Else
                        .BorderStyle = BorderStyle.FixedSingle
                        If CInt(KlsYll.Hrs_Pln(a).DayOfWeek) Mod 2 = 0 Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
                        End If
                    End If
                End With
            End If
        Next a
    End Sub

    ''' <summary>
    ''' Applies the current theme to the form and every control family, then clears the selected
    ''' target.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_AllLblOTT()
        ColorAll_BttnPrs(DebColYll, FinColYll)
        ColorAll_BttnLLc()
        ColorAll_LblLLc()
        ColorAll_LblTot()
        ColorAll_LblJrs(DebColYll, FinColYll)
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores the edited theme in the list at Id_Thème and saves it. Only the controls tied to the
    ''' selected target are recolored, here and in the companion forms, and the target is cleared
    ''' afterwards.
    ''' </summary>
    Private Sub MAJ_Thème()
        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)

        Select Case ControlNameSelected
            Case "Form_YLL"
                Colorer_Me()
                ColorAll_LblLLc()
                If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Me()
                If MorfYtt IsNot Nothing Then MorfYtt.Colorer_Me()
                If MorfLLy IsNot Nothing Then MorfLLy.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
            Case "LblOTT", "LblLLc"
                Colorer_AllLblOTT()
                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_PanelJour()
                ColorAll_LblLLc()
                If MorfLLy IsNot Nothing Then MorfLLy.Colorer_Paneljour()
            Case "BttnLLc"
                ColorAll_BttnLLc()
                If Not KlsYll.ZoneSelect_Only Then
                    Colorer_BttnZoneSol_Only()
                End If
                If ColCellEC >= KlsYll.PreColOtt And ColCellEC <= KlsYll.DerColOtt Then
                    If ColCellEC >= PremKoyll And ColCellEC <= DernKoyll Then
                        ColorAll_BttnPrs(DebColYll, FinColYll)
                    Else
                        If Not ColCellEC < KlsYll.ColAuj Then
                            If MorfYnt IsNot Nothing Then MorfYnt.ColorAll_VacConsec()
                        End If
                    End If
                End If
                If MorfLLy IsNot Nothing Then
                    MorfLLy.Rafraichir_CheckLibre()
                    MorfLLy.Colorer_BttnVac()
                End If
                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_LblVAttrib_NF()
            Case "LblJrs"
                ColorAll_LblJrs(DebColYll, FinColYll)
                ColorAll_LblTot()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Opens palette 1 and stops if nothing was chosen. CoulForB selects whether the back or fore
    ''' entry of the selected target takes the chosen color. The theme is updated only when a target
    ''' was selected; for cell and header targets the entry is chosen from their current state.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_YLL"
                    MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "LblOTT"
                    MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                Case "BttnLLc"
                    BackColor_BttnLLc()
                Case "LblLLc"
                    MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                Case "LblJrs"
                    BackColor_LblJrs()
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_YLL"
                    MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "LblOTT"
                    MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                Case "BttnLLc"
                    ForeColor_BttnLLc()
                Case "LblLLc"
                    MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                Case "LblJrs"
                    MonThème.FCoulLblJrs.Init(ChoiCoul)
            End Select
        End If
        If Not ControlNameSelected = "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same flow as PAL1_TSMI_Click, using palette 2.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_YLL"
                    MonThème.BCoulFormYll.Init(ChoiCoul)
                Case "LblOTT"
                    MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                Case "BttnLLc"
                    BackColor_BttnLLc()
                Case "LblLLc"
                    MonThème.BCoulFormYllLbl.Init(ChoiCoul)
                Case "LblJrs"
                    BackColor_LblJrs()
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_YLL"
                    MonThème.FCoulFormYll.Init(ChoiCoul)
                Case "LblOTT"
                    MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                Case "BttnLLc"
                    ForeColor_BttnLLc()
                Case "LblLLc"
                    MonThème.FCoulFormYllLbl.Init(ChoiCoul)
                Case "LblJrs"
                    MonThème.FCoulLblJrs.Init(ChoiCoul)
            End Select
        End If
        If Not ControlNameSelected = "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' A click on the bare form makes the form itself the palette target.
    ''' </summary>
    Private Sub Form_YLL_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_YLL"
    End Sub

#End Region

#Region "Enfin terminé !"

    Private Sub Form_YLL_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

#End Region

End Class
