Imports System.Runtime.InteropServices
Imports WindowsApplication.OBase

Partial Public Class Form_YLL

    Dim Rectangle_Bttn As Rectangle
    ''' <summary>
    ''' Balloon tooltip shared by the manager buttons; BullAide_init disposes and rebuilds it, so it
    ''' is Nothing whenever tooltips are switched off in settings.
    ''' </summary>
    Dim BullAide As ToolTip = Nothing
    ''' <summary>
    ''' Week header slots, one per block of seven columns: the header for column Jr lives at index
    ''' Ceiling((Jr + 1) / 7) - 1, so columns 0..6 map to slot 0 and 7..13 to slot 1. Only slots
    ''' whose block holds a visible Sunday receive a label.
    ''' </summary>
    Dim LblOTT((ColMaxYll + 1) / 7) As Label
    ''' <summary>
    ''' Cell buttons indexed (column, line); each shows the task name found at the same indices in
    ''' ClsYll.LLcPln. Controls are created only for the visible columns DebColYll..FinColYll, so
    ''' other slots stay Nothing.
    ''' </summary>
    Dim BttnLLC(ColMaxYll, LiDYllMax - 1) As Button

    ''' <summary>
    ''' Day labels, one per visible column, showing day and short month; their names are kept in
    ''' LblJrs_Name so a click can be mapped back to its column.
    ''' </summary>
    Dim LblJrs(ColMaxYll) As Label
    Dim LblJrs_Name(ColMaxYll) As String
    ''' <summary>
    ''' Per-column manager buttons showing up to four characters of the column's manager name; a
    ''' click selects or extends the column range PremKoyll..DernKoyll.
    ''' </summary>
    Public BttnPrs(ColMaxYll) As Button

    ''' <summary>
    ''' Counter labels drawn right under each cell button; the Afficher_* routines write their text,
    ''' and their visibility follows the cell's Planif flag and the reduced-view setting.
    ''' </summary>
    Public LblLLC(ColMaxYll, LiDYllMax - 1) As Label

    ''' <summary>
    ''' Per-column total labels placed below the last line; they hold the sum of absolute counter
    ''' values of the column and share the day label's back color.
    ''' </summary>
    Public LblTot(ColMaxYll) As Label
    Dim LblTot_Name(ColMaxYll) As String
    ''' <summary>
    ''' Scratch totals filled by the counter routines: each column accumulates Math.Abs of every
    ''' line's counter before the result is written to LblTot.
    ''' </summary>
    Dim CptTot(ColMaxYll) As Integer
    ''' <summary>
    ''' Column and line of the cell where the last drag started; BttnLLC_DragDrop compares the drop
    ''' target with them to choose between a swap inside the column and an assignment to another
    ''' column.
    ''' </summary>
    Dim ColBttnDep As Integer
    Dim LinBttnDep As Integer
    Dim ColBttnArr As Integer
    Dim LinBttnArr As Integer
    ''' <summary>
    ''' Modifier keys seen by the last KeyDown on a cell or manager button; the click handlers read
    ''' them and clear Ctrl_Ok, Shift_Ok and Alt_Ok once the modified action is done.
    ''' </summary>
    Dim Shift_Ok As Boolean
    Dim Ctrl_Ok As Boolean
    Dim Alt_Ok As Boolean
    ''' <summary>
    ''' Per-line flags, both set to True for every line by the constructor and exposed to other
    ''' forms.
    ''' </summary>
    Public Ajust_Vis(LiDYllMax - 1) As Boolean
    Public MyxVaConsec(LiDYllMax - 1) As Boolean
    Public VoirTotN As Boolean        'Gerer l'affichage  des compteurs positifs et négatifs
    ''' <summary>
    ''' Together with VoirTotN it chooses the counter shown: both True uses the T counters, VoirTotJ
    ''' alone the J counters, VoirTotN alone the N counters, and both False hides counter text by
    ''' matching fore and back colors.
    ''' </summary>
    Public VoirTotJ As Boolean
    Public TypeCompt As Integer                     'Alerter la signification des compteurs <1Global,<2Hebdo,<3Mensuel,<4Trimestriel,<5Consecutif
    ''' <summary>
    ''' Remembered current cell, saved by Voir_FormLLy and put back into ColCellEC/LinCellEC by
    ''' Focuser_CellEnCours while it is still inside the visible grid.
    ''' </summary>
    Dim ColPrefoc As Integer
    Dim LinPrefoc As Integer
    ''' <summary>
    ''' Control group last clicked ("Form_YLL", "LblOTT", "BttnLLc", "LblLLc" or "LblJrs"); the
    ''' palette menu handlers read it to choose the theme color to edit, and MAJ_Thème and
    ''' Rafraichir_Thème reset it to an empty string.
    ''' </summary>
    Dim ControlNameSelected As String
    ''' <summary>
    ''' Scratch structure that Refresh_LblOTT fills from a day to read its week, cycle and year
    ''' numbers.
    ''' </summary>
    Dim BlcEnCours As OBase.Stc_Blc
    ''' <summary>
    ''' Last screen position of the reference cell checked by BttnRefAsMoved; both coordinates start
    ''' at 0.
    ''' </summary>
    Dim LocXBttnRef As Integer
    Dim LocYBttnRef As Integer
    ''' <summary>
    ''' Cleared by every bulk redraw and by drop processing, then restored; Rafraichir_AllBttnLLc
    ''' does nothing while it is False, so a redraw requested during another one is skipped.
    ''' </summary>
    Dim SaisieActive As Boolean                    'Empecher la suaisie de cellule en pleine tache de fond
    ''' <summary>
    ''' One-shot flag: when True, the next DragEnter refuses the drop and clears it.
    ''' </summary>
    Dim DragDropPourRien As Boolean
    ''' <summary>
    ''' Column of the last clicked day or total label, resolved by name; BackColor_LblJrs reads it
    ''' to choose which day-label theme color the palette edits.
    ''' </summary>
    Dim ColJrsFoc As Integer
    ''' <summary>
    ''' Running horizontal gap added to every x position, Inter_J pixels more at each column index
    ''' divisible by 7 strictly inside the visible range. Each layout pass recomputes it from 0, so
    ''' it must be reset before looping over the columns.
    ''' </summary>
    Dim Décal_J As Integer
    Dim Inter_J As Integer
    ''' <summary>
    ''' MessOk value for the next control call made by Voir_FormLLy; a successful drop sets it to
    ''' False so the controls that follow the drag run without messages, and Voir_FormLLy puts it
    ''' back to True.
    ''' </summary>
    Dim ControlByFormLly As Boolean = True
    ''' <summary>
    ''' Widths scaled by CoeffTeamAff in the constructor; their sum plus borders and margin gives
    ''' LarFormANT, the width kept free to the left of this form.
    ''' </summary>
    Dim BttnNom_Lar As Integer
    Dim BttnPre_Lar As Integer
    Dim BttnSubRes_Lar As Integer
    Dim MargeFen As Integer
    ''' <summary>
    ''' Cell under the pointer (New_) and the one seen before it (Old_), kept by BttnLLc_MouseMove
    ''' for the axis highlight and read by BttnLLc_MouseLeave to restore colors.
    ''' </summary>
    Dim New_ColPoint As Integer
    Dim New_LinPoint As Integer
    Dim Old_ColPoint As Integer
    Dim Old_LinPoint As Integer
    ''' <summary>
    ''' Device context for the whole window, frame included, so the border can be drawn over the
    ''' non-client edge; every successful call must be matched by ReleaseDC.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Draws a raised 3D border around the full form rectangle straight onto the window DC, then
    ''' releases the DC. Any exception is swallowed, so a failed draw leaves the border as it was.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            ' Récupère le device context de la fenêtre
            Dim hDC As IntPtr = GetWindowDC(Me.Handle)
            If hDC <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDC)
                    ' Redessine juste le contour 3D du formulaire principal
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ' Released after the Graphics is disposed, so the Graphics no longer uses the DC
                ' when it is handed back.
                ReleaseDC(Me.Handle, hDC)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Redraws the frame border on each paint of the form, since PaintEventArgs only covers the
    ''' client area.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Redraw3DBorder()
    End Sub


    ''' <summary>
    ''' Only sizes and settings are fixed here: cell width and border, visible column range, array
    ''' bounds, selection bounds and fonts. Construire creates the controls later from these values.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        New_ColPoint = 0
        New_LinPoint = 0
        Old_ColPoint = 0
        Old_LinPoint = 0
        BttnNom_Lar = BttnNom_LarDef * CoeffTeamAff                 '25 was name columns & sub column of point/prestression in parent
        BttnPre_Lar = BttnPre_LarDef * CoeffTeamAff
        BttnSubRes_Lar = 25 * CoeffTeamAff
        MargeFen = 16 * CoeffTeamAff

        ' Room left of this form: manager name, point and sub-result widths plus two 2-pixel
        ' borders and the window margin.
        LarFormANT = BttnPre_Lar + BttnNom_Lar + BttnSubRes_Lar + 2 + 2 + MargeFen

        Inter_J = 3
        ' Cell width is the base width stretched by EtirCellY percent: a base of 40 with EtirCellY
        ' 10 gives 40 + Round(4) = 44 pixels.
        BttnYllLLc_Lar = My.Settings.LarBttnFormYll + Math.Round(My.Settings.EtirCellY * My.Settings.LarBttnFormYll / 100)
        ' Cells narrower than 36 pixels get a 1-pixel flat border, wider ones 2 pixels;
        ' Creer_BttnLLC applies CellYBorder.
        If BttnYllLLc_Lar < 36 Then
            CellYBorder = 1
        Else
            CellYBorder = 2
        End If
        ' Arrays are sized again with the current ColMaxYll and LiDYllMax, so their bounds follow
        ' the model in force when the form is built.
        ReDim LblOTT((ColMaxYll + 1) / 7)
        ReDim BttnPrs(ColMaxYll)
        ReDim LblJrs(ColMaxYll)
        ReDim BttnLLC(ColMaxYll, LiDYllMax - 1)
        ReDim LblLLC(ColMaxYll, LiDYllMax - 1)
        ReDim LblTot(ColMaxYll)
        ' The visible end column is clamped to ColMaxYll so loops over DebColYll..FinColYll stay
        ' inside the arrays.
        DebColYll = My.Settings.DebYFocus
        If My.Settings.FinYFocus <= ColMaxYll Then
            FinColYll = My.Settings.FinYFocus
        Else
            FinColYll = ColMaxYll
        End If
        If DebColYll > ClsByc.PreColOtt Then
            ColPrefoc = DebColYll
        Else
            ColPrefoc = ClsByc.PreColOtt
        End If
        LinPrefoc = 0

        CadreColForYll(PremKoyll, DernKoyll)

        ' Every line starts with both per-line flags on.
        For i As Integer = 0 To LiDYllMax - 1
            Ajust_Vis(i) = True
            MyxVaConsec(i) = True
        Next
        ' Defaults: counter type 2 with both J and N parts, so the T counters are shown.
        TypeCompt = 2
        VoirTotN = True
        VoirTotJ = True
        ' BttnLLcDeRef is a hidden measuring button; IniTailleFont_BttnLLc sizes the cell font on
        ' it and sets the cell height, so it must run before any cell button is created.
        BttnLLcDeRef.Visible = False
        IniTailleFont_BttnLLc()
        Refresh_BttnRéduct()
    End Sub


    ''' <summary>
    ''' Rebuilds the tooltip from scratch: the old one is disposed and a new one is made only when
    ''' InfoBulles is on. Delays are in milliseconds: shown after 2 s, hidden after 4 s, 0.5 s
    ''' between neighbouring controls. Only visible manager buttons get the text, so it must run
    ''' after Creer_BttnPrs.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles = True Then
            BullAide = New ToolTip

            With BullAide
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                For col As Integer = DebColYll To FinColYll
                    .SetToolTip(BttnPrs(col), ClicDélimitZone_Txt)
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes header NoLbl for the week whose first visible day is column Precol, using the week,
    ''' cycle and year numbers that BlcEnCours derives from that day.
    ''' </summary>
    Private Sub Refresh_LblOTT(NoLbl As Integer, Precol As Integer)
        Dim NumSem As Integer

        With LblOTT(NoLbl)
            BlcEnCours.InitParJour(ClsYll.JrsPln(Precol))
            With BlcEnCours
                ' Week number counted from the first cycle and shifted back by CalendAjust:
                ' CyclOtt 2, WeekOtt 1, SemParCyc 4 and CalendAjust 0 give 4 + 1 = 5. A result of
                ' 0 or less wraps by SemParAn, so week 1 of cycle 1 with CalendAjust 3 gives -2,
                ' shown as SemParAn - 2.
                NumSem = (.CyclOtt - 1) * SemParCyc + .WeekOtt - My.Settings.CalendAjust
                If NumSem <= 0 Then NumSem += SemParAn
                ' Weekly cycles show week.cycle.year after the number; monthly cycles show only
                ' the calendar year of DayBlot.
                If CycleMensuel = False Then
                    LblOTT(NoLbl).Text = Semaine_Txt & NumSem.ToString & " - " & FormALL_OTT_Txt & " [ " & .WeekOtt.ToString & "." & .CyclOtt.ToString & "." & .YearOtt.ToString & " ]"
                Else
                    LblOTT(NoLbl).Text = Semaine_Txt & NumSem.ToString & " -  [ " & .DayBlot.Year.ToString & " ]"
                End If
            End With

        End With
    End Sub

    ''' <summary>
    ''' Walks the visible days and, at each Sunday, rewrites that week's header with Precol set to
    ''' the day after the previous Sunday, or to the first visible day. Days after the last visible
    ''' Sunday have no header and are skipped. CptJOTT only counts days here; Creer_AllLblOTT uses
    ''' it as the header width.
    ''' </summary>
    Public Sub Refresh_AllLblOTT()

        Dim NoLbl As Integer
        Dim CptJOTT As Integer = 1
        Dim Precol As Integer = DebColYll
        For Jr As Integer = DebColYll To FinColYll
            If ClsYll.JrsPln(Jr).DayOfWeek = DayOfWeek.Sunday Then
                ' Slot of the 7-column block holding this Sunday: Jr = 13 gives Ceiling(14 / 7) -
                ' 1 = 1.
                NoLbl = Math.Ceiling((Jr + 1) / 7) - 1
                Refresh_LblOTT(NoLbl, Precol)
                CptJOTT = 1
                Precol = Jr + 1
            Else
                CptJOTT += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one header per visible Sunday spanning the CptJOTT days since the previous header,
    ''' and recomputes Décal_J along the way so each header takes the gap value reached at its
    ''' Sunday. Example: visible range 0..20 with a Sunday at column 6 creates a 7-day header
    ''' starting at column 0.
    ''' </summary>
    Private Sub Creer_AllLblOTT()

        Dim CptJOTT As Integer = 1
        Dim Precol As Integer = DebColYll
        Dim NoLbl As Integer
        Décal_J = 0
        For Jr As Integer = DebColYll To FinColYll
            ' Gap rule shared with Construire and Dessiner: Inter_J more at each column index
            ' divisible by 7, the first and last visible columns excluded.
            If Jr > DebColYll And Jr < FinColYll Then
                If Jr Mod 7 = 0 Then
                    Décal_J += Inter_J
                End If
            End If
            If ClsYll.JrsPln(Jr).DayOfWeek = DayOfWeek.Sunday Then
                NoLbl = Math.Ceiling((Jr + 1) / 7) - 1
                Creer_LblOTT(NoLbl, Precol, CptJOTT, Décal_J)
                ' Restart the day count for the next header, which begins the day after this
                ' Sunday.
                CptJOTT = 1
                Precol = Jr + 1
            Else
                CptJOTT += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Any mouse button on a header makes the week headers the palette target.
    ''' </summary>
    Private Sub LblOTT_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblOTT"
    End Sub

    ''' <summary>
    ''' Header for the days from PreCol, LarCol days wide: each day takes the cell width plus 3
    ''' pixels, minus the last 3-pixel spacing. With 44-pixel cells, 7 days give 7 * 47 - 3 = 326
    ''' pixels.
    ''' </summary>
    Private Sub Creer_LblOTT(NoLbl As Integer, PreCol As Integer, LarCol As Integer, DécalJ As Integer)
        LblOTT(NoLbl) = New Label
        With LblOTT(NoLbl)
            .Location = New Point((PreCol - DebColYll) * (BttnYllLLc_Lar + 3) + DécalJ, 1)
            .Name = "OTT" & NoLbl
            .Font = New Font("Tahoma", 10, FontStyle.Bold)
            .Size = New Size(LarCol * (BttnYllLLc_Lar + 3) - 3, LblOtt_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            ' Shares the form's context menu, which holds the two palette entries.
            .ContextMenuStrip = ContextMS_YLL
        End With
        AddHandler LblOTT(NoLbl).MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf LblOTT_MouseDown)
        Controls.Add(LblOTT(NoLbl))
    End Sub

    ''' <summary>
    ''' Grows the day-label font from 2 points on the hidden BttnJrsDeRef until the sample text no
    ''' longer fits the cell width or the label height. The loop stops at the first size that does
    ''' not fit, and TailleFontYllLblJrs keeps that size.
    ''' </summary>
    Public Sub IniTFont_LblJrs()
        TailleFontYllLblJrs = 2
        With BttnJrsDeRef
            .Visible = False
            .Font = New Font("Tahoma", TailleFontYllLblJrs, FontStyle.Regular)
            .Text = "01 janv"
            Do While .PreferredSize.Width <= BttnYllLLc_Lar And .PreferredSize.Height <= LblJrs_Hau
                TailleFontYllLblJrs += 1
                .Font = New Font("Tahoma", TailleFontYllLblJrs, FontStyle.Regular)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Colors the day label and the total label of a column from the number of entries in
    ''' ClsYll.PrsPln(col). When the column's manager has ModYVoW set, NK applies only when the
    ''' count exceeds FacultatiMax (FacultatiMax 2 with 3 entries gives NK); otherwise any entry
    ''' gives NK and an empty list OK. Columns whose day label was never created are skipped, and
    ''' LblTot is expected to exist whenever LblJrs does.
    ''' </summary>
    Public Sub Colorer_LblJrs(col As Integer)

        With ClsYll
            If LblJrs(col) IsNot Nothing Then
                If ClsGnt.lstGnt(.IdGnt_Col(col)).ModYVoW Then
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
                LblJrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
                LblTot(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            End If
        End With


    End Sub

    Private Sub Ecrire_LblJours(col As Integer)
        With ClsYll
            ' Two-digit day and abbreviated month in the current culture.
            LblJrs(col).Text = .JrsPln(col).ToString("dd") & " " & .JrsPln(col).ToString("MMM")
        End With


    End Sub

    Private Sub Refresh_LblJrs(col As Integer)
        Ecrire_LblJours(col)
        Colorer_LblJrs(col)
    End Sub

    ''' <summary>
    ''' Copies are handed to CadreColForYll, and the loop runs over whatever range it leaves in
    ''' them.
    ''' </summary>
    Public Sub ColorAll_LblJrs(premCol As Integer, dernCol As Integer)
        Dim colDeb As Integer = premCol
        Dim colfin As Integer = dernCol
        CadreColForYll(colDeb, colfin)
        For coloc As Integer = colDeb To colfin
            Colorer_LblJrs(coloc)
        Next
    End Sub

    ''' <summary>
    ''' Same OK/NK rule as Colorer_LblJrs but on PrsTry and without the ModYVoW branch; only the
    ''' total label's fore color is reset. In the cyclic model each column's twins one cycle earlier
    ''' and later are colored from their own PrsTry, within 0..ColMaxYll. The range is not adjusted
    ''' and every label in it must exist.
    ''' </summary>
    Public Sub ColorAll_TryLblJrs(premCol As Integer, dernCol As Integer)
        With ClsYll

            For col As Integer = premCol To dernCol
                If .PrsTry(col).Count = 0 Then
                    LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                    LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                Else
                    LblJrs(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                    LblTot(col).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                End If
                LblTot(col).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            Next
            If ModèleCyclique Then
                For Col As Integer = premCol To dernCol
                    ' Twin columns: with JrsParCyc 28, column 30 also updates 58 and 2 when both
                    ' lie inside the grid.
                    If Col + JrsParCyc <= ColMaxYll Then
                        If .PrsTry(Col + JrsParCyc).Count = 0 Then
                            LblJrs(Col + JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                            LblTot(Col + JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                        Else
                            LblJrs(Col + JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                            LblTot(Col + JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                        End If
                        LblTot(Col + JrsParCyc).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
                    End If
                    If Col - JrsParCyc >= 0 Then
                        If .PrsTry(Col - JrsParCyc).Count = 0 Then
                            LblJrs(Col - JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                            LblTot(Col - JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                        Else
                            LblJrs(Col - JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                            LblTot(Col - JrsParCyc).BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
                        End If
                        LblTot(Col - JrsParCyc).ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
                    End If
                Next
            End If
        End With
    End Sub


    ''' <summary>
    ''' Makes the day labels the palette target and stores the clicked column for BackColor_LblJrs.
    ''' </summary>
    Private Sub LblJrs_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblJrs(sender)
    End Sub

    ''' <summary>
    ''' Finds the column by comparing the control name with the names saved at creation; only
    ''' visible columns are searched, and 0 is returned when no name matches.
    ''' </summary>
    Private Function Index_LblJrs(ByRef Sender As Object) As Integer

        For i As Integer = DebColYll To FinColYll
            If LblJrs_Name(i) = Sender.name Then Return i
        Next
        Return 0
    End Function


    ''' <summary>
    ''' x follows the shared layout (col - DebColYll) * (cell width + 3) + Décal_J, so Décal_J must
    ''' already include the gaps up to col.
    ''' </summary>
    Private Sub Creer_LblJrs(ByVal col As Integer)
        LblJrs(col) = New Label
        With LblJrs(col)
            .Location = New Point((col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_LblJrs)
            .Size = New Size(BttnYllLLc_Lar, LblJrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "Jour" & col
            LblJrs_Name(col) = .Name
            .Font = New Font("Tahoma", TailleFontYllLblJrs, FontStyle.Regular)
            Ecrire_LblJours(col)
            .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        End With
        Me.Controls.Add(LblJrs(col))
        AddHandler LblJrs(col).MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf LblJrs_MouseDown)
    End Sub

    ''' <summary>
    ''' Manager button colors by precedence: selection colors for columns in PremKoyll..DernKoyll;
    ''' otherwise partial-cycle colors for a column inside PreColRet..DerColRet when CyclePartiel is
    ''' set; otherwise primary or secondary manager colors. Columns outside the visible range or
    ''' without a button are ignored.
    ''' </summary>
    Private Sub Colorer_BttnPrs(col As Integer)
        If col >= DebColYll And col <= FinColYll Then
            If BttnPrs(col) IsNot Nothing Then
                With BttnPrs(col)
                    If ClsYll.CyclePartiel And (col >= ClsYll.PreColRet And col <= ClsYll.DerColRet) Then
                        If (col >= PremKoyll And col <= DernKoyll) Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                        End If
                    Else
                        If (col >= PremKoyll And col <= DernKoyll) Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                        Else
                            If ClsYll.EstGnt_Primaire(col) Then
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
        Dim colDeb As Integer = premCol
        Dim colfin As Integer = dernCol
        CadreColForYll(colDeb, colfin)
        For coloc As Integer = colDeb To colfin
            Colorer_BttnPrs(coloc)
        Next
    End Sub

    ''' <summary>
    ''' Same growth as IniTFont_LblJrs, on BttnPrsDeRef against the cell width and BttnPrs_Hau, and
    ''' it also stops at the first size that does not fit.
    ''' </summary>
    Public Sub IniTFont_BttnPrs()
        TailleFontYllBttnPrs = 2
        With BttnPrsDeRef
            .Visible = False
            .Font = New Font("Tahoma", TailleFontYllBttnPrs, FontStyle.Regular)
            .Text = "wnwn"   'Insertion du String le plus long pour en mesurer la longeur
            Do While .PreferredSize.Width <= BttnYllLLc_Lar And .PreferredSize.Height <= BttnPrs_Hau
                TailleFontYllBttnPrs += 1
                .Font = New Font("Tahoma", TailleFontYllBttnPrs, FontStyle.Regular)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Shows at most four characters of the manager name: longer names are cut to four and trailing
    ''' spaces trimmed, so "AB CDE" gives "AB C" and "ABC DE" gives "ABC". Columns outside the
    ''' visible range are skipped.
    ''' </summary>
    Public Sub Ecrire_BttnPrs(Col As Integer)
        If Col >= DebColYll And Col <= FinColYll Then
            With BttnPrs(Col)
                If ClsGnt.lstGnt(ClsYll.IdGnt_Col(Col)).NomGnt.Length > 4 Then
                    .Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(Col)).NomGnt.Substring(0, 4).Trim(" "c)
                Else
                    .Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(Col)).NomGnt
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same four-character rule over a range adjusted by CadreColForYll, without the visible-range
    ''' check, so every column in that range needs a button.
    ''' </summary>
    Public Sub Ecrire_AllBttnPrs(PremCol As Integer, DernCol As Integer)
        Dim colDeb As Integer = PremCol
        Dim colfin As Integer = DernCol
        CadreColForYll(colDeb, colfin)
        For Col As Integer = colDeb To colfin
            With BttnPrs(Col)
                If ClsGnt.lstGnt(ClsYll.IdGnt_Col(Col)).NomGnt.Length > 4 Then
                    .Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(Col)).NomGnt.Substring(0, 4).Trim(" "c)
                Else
                    .Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(Col)).NomGnt
                End If
            End With
        Next
    End Sub

    Private Sub Refresh_BttnPrs(Col As Integer)
        Ecrire_BttnPrs(Col)
        Colorer_BttnPrs(Col)
    End Sub

    ''' <summary>
    ''' Writes then colors every visible manager button.
    ''' </summary>
    Public Sub Refresh_AllBttnPrs()
        For Col As Integer = DebColYll To FinColYll
            Refresh_BttnPrs(Col)
        Next
    End Sub


    ''' <summary>
    ''' Placed one pixel left of the day label and one pixel wider than it, on the same column pitch
    ''' of cell width + 3.
    ''' </summary>
    Private Sub Creer_BttnPrs(ByVal col As Integer)
        BttnPrs(col) = New Button
        With BttnPrs(col)
            .Location = New Point((col - DebColYll) * (BttnYllLLc_Lar + 3) - 1 + Décal_J, Hmrg_Bord_BttnPrs)
            .Size = New Size(BttnYllLLc_Lar + 1, BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .TextAlign = ContentAlignment.MiddleCenter
            .Name = "Prs_" & col
            .Font = New Font("Tahoma", TailleFontYllBttnPrs, FontStyle.Regular)
        End With
        Me.Controls.Add(BttnPrs(col))


        ' Click passes plain EventArgs when triggered from the keyboard, so TryCast yields Nothing
        ' there; BttnPrs_Click never reads its MouseEventArgs.
        AddHandler BttnPrs(col).Click, Sub(s As Object, ev As EventArgs) BttnPrs_Click(s, TryCast(ev, MouseEventArgs))
        ' KeyDown records the modifier keys for the click that follows.
        AddHandler BttnPrs(col).KeyDown, New KeyEventHandler(AddressOf Touche_KeyDowned)

    End Sub

    ''' <summary>
    ''' Gives a cell its look outside the selection: LLibre cells get task colors or default day
    ''' colors depending on ColorBttn, others the blocked colors. The empty task Id_TouVa gets a
    ''' text color equal to its background so the name is invisible, and the border comes last
    ''' because it may copy the new back color.
    ''' </summary>
    Private Sub Effacer_BttnLLc(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If ClsYll.LLcPln(iCol, iLin).LLibre Then
                If My.Settings.ColorBttn Then
                    Colorer_BttnColoré(iCol, iLin, ClsYll.LLcPln(iCol, iLin).IdTask)
                Else
                    Colorer_BttnParDef(iCol, iLin)
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
            End If
            If ClsYll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                .ForeColor = BttnLLC(iCol, iLin).BackColor
            End If

            Bordure_BttnLlc(iCol, iLin)
        End With

    End Sub

    ''' <summary>
    ''' Resets the manager button to primary or secondary colors, ignoring the selection, then every
    ''' cell of the column.
    ''' </summary>
    Private Sub Effacer_Colonne(col As Integer)
        With ClsYll
            If .EstGnt_Primaire(col) Then
                BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
                BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
            Else
                BttnPrs(col).BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                BttnPrs(col).ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
            End If
        End With

        For lin As Integer = 0 To LiDYllMax - 1
            Effacer_BttnLLc(col, lin)
        Next
    End Sub

    ''' <summary>
    ''' Removes the selection look from PreCol..DerCol; with CyclePartiel set it also clears the
    ''' visible part of PreColRet..DerColRet on both sides, since Colorer_ZoneSelect paints that
    ''' whole range. iDeb..iFin is the overlap of the visible range with PreColRet..DerColRet:
    ''' visible 0..40 with 5..33 gives 5..33.
    ''' </summary>
    Public Sub Effacer_ZoneSelect(PreCol As Integer, DerCol As Integer)
        'prendre en compte la zone affichee à l'ecran et cyclise
        Dim iDeb As Integer
        Dim iFin As Integer
        If DebColYll > ClsYll.PreColRet Then
            iDeb = DebColYll
        Else
            iDeb = ClsYll.PreColRet
        End If
        If FinColYll < ClsYll.DerColRet Then
            iFin = FinColYll
        Else
            iFin = ClsYll.DerColRet
        End If
        ' The adjusted PreCol and DerCol bound the loops below.
        CadreColForYll(PreCol, DerCol)
        If ClsYll.CyclePartiel Then
            For i As Integer = iDeb To PreCol - 1
                Effacer_Colonne(i)
            Next
            For i As Integer = DerCol + 1 To iFin
                Effacer_Colonne(i)
            Next
        End If
        For i As Integer = PreCol To DerCol
            Effacer_Colonne(i)
        Next
    End Sub

    ''' <summary>
    ''' Applies the current colors, selection look included, to the manager button and every cell of
    ''' a column.
    ''' </summary>
    Private Sub Colorer_Colonne(Col As Integer)
        Colorer_BttnPrs(Col)
        For lin As Integer = 0 To LiDYllMax - 1
            Colorer_BttnLLc(Col, lin)
        Next
    End Sub

    ''' <summary>
    ''' Repaints every visible column inside PreColRet..DerColRet, not only the selected ones, so
    ''' columns that left the selection lose its colors too; columns outside that range depend on
    ''' Effacer_ZoneSelect having run first.
    ''' </summary>
    Public Sub Colorer_ZoneSelect()
        'prendre en compte la zone affichee à l'ecran et cyclise
        Dim iDeb As Integer
        Dim iFin As Integer
        If DebColYll > ClsYll.PreColRet Then
            iDeb = DebColYll
        Else
            iDeb = ClsYll.PreColRet
        End If
        If FinColYll < ClsYll.DerColRet Then
            iFin = FinColYll
        Else
            iFin = ClsYll.DerColRet
        End If
        For Col As Integer = iDeb To iFin
            Colorer_Colonne(Col)
        Next
    End Sub

    ''' <summary>
    ''' Stores the modifier state of each key pressed on a cell or manager button, except while
    ''' ClsYll.TachEnCours is set, so a Ctrl, Shift or Alt press before a click changes what the
    ''' click does. The flags stay until a click handler clears them or another key press overwrites
    ''' them. Handled is set for every key, so none goes on to the button's default KeyDown
    ''' processing.
    ''' </summary>
    Private Sub Touche_KeyDowned(sender As Object, e As KeyEventArgs)
        If ClsYll.TachEnCours = False Then
            Shift_Ok = e.Shift
            Ctrl_Ok = e.Control
            Alt_Ok = e.Alt
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Highlights the axes of the hovered cell: the line pointers in FormYNT and FormYTT and the
    ''' column's day label, total label and manager button in the axis colors. Runs only when
    ''' ReperAxes is on and there are at least two lines.
    ''' </summary>
    Private Sub BttnLLc_MouseMove(sender As Object, e As MouseEventArgs)
        If My.Settings.ReperAxes = True And LiDYllMax > 1 Then
            Old_ColPoint = New_ColPoint
            Old_LinPoint = New_LinPoint
            ' The cell is found by matching the sender's location against every created button;
            ' Exit For leaves only the line loop, so the scan goes on over the remaining columns.
            Dim LocX As Integer = sender.Location.X
            Dim Locy As Integer = sender.Location.y
            For Col As Integer = 0 To ColMaxYll
                For Lin As Integer = 0 To LiDYllMax - 1
                    If BttnLLC(Col, Lin) IsNot Nothing Then
                        With BttnLLC(Col, Lin)
                            If LocX = .Location.X And Locy = .Location.Y Then
                                New_ColPoint = Col
                                New_LinPoint = Lin
                                Exit For
                            End If
                        End With
                    End If
                Next
            Next
            If FormYNT IsNot Nothing Then
                FormYNT.Pointer_Ligne(New_LinPoint)
            End If
            If FormYTT IsNot Nothing Then
                FormYTT.Pointer_Ligne(New_LinPoint)
            End If
            ' Day and total labels keep their Try colors while ClsYll.TachEnCours is set; the
            ' manager button is highlighted in both cases.
            If ClsYll.TachEnCours = False Then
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

        Dim OldColDeb As Integer = Old_ColPoint - 4
        Dim OldColFin As Integer = Old_ColPoint + 4
        Dim OldLinDeb As Integer = Old_LinPoint - 2
        Dim OldLinFin As Integer = Old_LinPoint + 2
        If My.Settings.ReperAxes = True And LiDYllMax > 1 Then
            If OldColDeb < 0 Then OldColDeb = 0
            If OldColFin > ColMaxYll Then OldColFin = ColMaxYll
            If OldLinDeb < 0 Then OldLinDeb = 0
            If OldLinFin > LiDYllMax - 1 Then OldLinFin = LiDYllMax - 1
            If FormYNT IsNot Nothing Then
                For LigneCYNT As Integer = OldLinDeb To OldLinFin
                    FormYNT.Dépointer_Ligne(LigneCYNT)
                Next
            End If
            ' Day labels are recolored from PrsPln only when ClsYll.TachEnCours is off, as in
            ' BttnLLc_MouseMove.
            If ClsYll.TachEnCours = False Then
                For Col As Integer = OldColDeb To OldColFin
                    Colorer_LblJrs(Col)
                Next
            End If
            For Col As Integer = OldColDeb To OldColFin
                Colorer_BttnPrs(Col)
            Next

            If FormYTT IsNot Nothing Then
                For Ligne As Integer = OldLinDeb To OldLinFin
                    FormYTT.Colorer_CptAtt(Ligne)
                    FormYTT.Colorer_CptVis(Ligne)
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Handles a manager button click: finds the focused button, clears the old selection, then
    ''' hands the column to Form_AIN (Ctrl), moves one selection bound (Shift) or selects that
    ''' single column, and finally repaints the selection, recomputes the shared and linear modes
    ''' and refreshes every open linked form.
    ''' </summary>
    Private Sub BttnPrs_Click(sender As Object, e As MouseEventArgs)
        ' Local variable, distinct from the ColPrefoc field; it receives the clicked column.
        Dim ColPrefoc As Integer = 0
        ' A pending PageChange discards a Ctrl press recorded before it and is consumed here.
        If PageChange Then
            Ctrl_Ok = False
            PageChange = False
        End If
        ' Needs input enabled, ClsYll.TachEnCours off and at least one line; while the task runs
        ' the user is only told to wait.
        If SaisieActive = True And ClsYll.TachEnCours = False And LiDYllMax > 0 Then
            Dim iDeb As Integer
            Dim iFin As Integer
            ' Search range is the overlap of the visible columns and PreColRet..DerColRet; the
            ' clicked button holds the focus, so Focused identifies it.
            If DebColYll > ClsYll.PreColRet Then
                iDeb = DebColYll
            Else
                iDeb = ClsYll.PreColRet
            End If
            If FinColYll < ClsYll.DerColRet Then
                iFin = FinColYll
            Else
                iFin = ClsYll.DerColRet
            End If
            For Col As Integer = iDeb To iFin
                If BttnPrs(Col).Focused Then
                    ColPrefoc = Col
                    Exit For
                End If
            Next
            ' 0 means no focused button was found in that range; a message is shown and the first
            ' searchable column is used instead.
            If ColPrefoc = 0 Then
                If ClsYll.CyclePartiel Then
                    MonDial_Ok("", La_select_sur_cyc_partiel_Txt, "", Ico_Finger)
                Else
                    MonDial_Ok("", FormALL_Pas_daction_possible_Txt, "", Ico_Finger)
                End If
                ColPrefoc = iDeb
            End If
            ' The previous selection is cleared while PremKoyll and DernKoyll still hold its
            ' bounds.
            Effacer_ZoneSelect(PremKoyll, DernKoyll)

            Dim PreCLDeComptDemande As Integer = PremKoyll
            Dim DernCLDeComptDemande As Integer = DernKoyll
            ' Ctrl-click leaves the selection bounds as they are and sends the column to Form_AIN;
            ' Pointer_Prestat and focusing FormPar happen only when FormPar exists with ParEnCours
            ' equal to 21.
            If Ctrl_Ok Then
                ColCellEC = ColPrefoc
                If FormPar Is Nothing Then
                    Form_AIN.Changer_Prestat()
                Else
                    If FormPar.ParEnCours <> 21 Then
                        Form_AIN.Changer_Prestat()
                    Else
                        Form_AIN.Pointer_Prestat()
                        FormPar.Focus()
                    End If
                End If
                Ctrl_Ok = False
            Else
                ' Shift-click moves one bound: past the end it becomes the end, before the start
                ' it becomes the start, inside it becomes the end. From 10..12, a click on 15
                ' gives 10..15, on 8 gives 8..12, on 11 gives 10..11.
                If Shift_Ok = True Then
                    If ColPrefoc > DernKoyll Then
                        DernKoyll = ColPrefoc
                    Else
                        If ColPrefoc < PremKoyll Then
                            PremKoyll = ColPrefoc
                        Else
                            DernKoyll = ColPrefoc
                        End If
                    End If
                    ' A span wider than JrsParCyc is refused and replaced by the clicked column
                    ' alone: with JrsParCyc 28, 10..40 (30 apart) becomes 40..40.
                    If DernKoyll - PremKoyll > JrsParCyc Then
                        MonDial_Ok("", FormYLL_Ne_pas_excéder_Txt, "", Ico_Finger)
                        PremKoyll = ColPrefoc
                        DernKoyll = ColPrefoc
                    End If
                    Shift_Ok = False
                Else
                    PremKoyll = ColPrefoc
                    DernKoyll = ColPrefoc
                End If
            End If
            ' Repaint first, then recompute in shared or linear mode and reset the available tasks
            ' before the linked forms read them.
            Colorer_ZoneSelect()
            If ClsYll.ModShared Then
                ClsYll.CptVisOtt_EstCptShared()
            End If
            If ClsYll.ModLinear Then
                ClsYll.CptVisOtt_EstCptLinear()
            End If
            ClsYll.INIT_VacAdispo()
            If FormLLy IsNot Nothing Then
                FormLLy.Colorer_BttnVac()
            End If
            If FormYTT IsNot Nothing Then
                If ClsYll.SelecTout Then
                    ClsYll.SelecTout = False
                    FormYTT.Afficher_BttnSelecTout()
                End If

                FormYTT.AllRefresh()
            End If
            If FormYNT IsNot Nothing Then
                FormYNT.Colorer_Bttn_Che()
                FormYNT.AllRefresh()
            End If
            ' Read once and reused by both the FormDgt and FormDYS branches.
            Dim QuotaChanged As Boolean = ClsYll.FlexInOneHasChanged
            If FormCop IsNot Nothing Then
                FormCop.CheckQuotas_Enabled()
            End If
            If FormDgt IsNot Nothing Then
                FormDgt.VAptitudes()
                If My_Settings_OptyVAD Then
                    FormDgt.Montrer_AllUpDoV()
                End If
                If QuotaChanged Then
                    FormDgt.BullAide_Report()
                End If
            End If
            If FormPar IsNot Nothing Then
                FormPar.Rafraichir_BilanCours(True)
            End If
            If FormDYS IsNot Nothing Then
                If My_Settings_OptyVAD Then
                    If QuotaChanged Then
                        Form_AIN.Ouvrir_MEMDistrib()
                    End If
                End If
                FormDYS.Rafraichir_GroupeVADVisOtt()
            End If
            ' The new selection is controlled before FormQYS recomputes its quotas.
            ContrôlZon_LLcPln(PremKoyll, DernKoyll)
            If FormQYS IsNot Nothing Then
                FormQYS.IniLang_QuotaZon()
                FormQYS.Actu_ValQuotas()
            End If
        Else
            If ClsYll.TachEnCours Then
                MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Makes the remembered cell current again only when it is still inside the visible columns and
    ''' the line range; otherwise ColCellEC/LinCellEC keep their values.
    ''' </summary>
    Public Sub Focuser_CellEnCours()
        If ColPrefoc >= DebColYll And ColPrefoc <= FinColYll And LinPrefoc >= 0 And LinPrefoc < LiDYllMax Then
            ColCellEC = ColPrefoc
            LinCellEC = LinPrefoc
        End If
    End Sub

    ''' <summary>
    ''' Opens or refreshes FormLLy for the current cell ColCellEC/LinCellEC, creating it on first
    ''' use as an MDI child of FormParent and placing the forms with PosiForm, then runs the cell's
    ''' controls and redraws borders.
    ''' </summary>
    Private Sub Voir_FormLLy()
        ColPrefoc = ColCellEC
        LinPrefoc = LinCellEC
        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_GroupPlanifParCell()
        End If

        If FormLLy Is Nothing Then
            FormLLy = New Form_LLy
            FormLLy.MdiParent = FormParent
            PosiForm()
        End If
        FormLLy.Rafraichir()
        FormLLy.Visible = True : FormLLy.Activate()
        ' With FormMES open on ChoixTitre 0 the whole line is controlled; in every other case only
        ' the line around the cell's week.
        If FormMES IsNot Nothing Then
            If FormMES.ChoixTitre = 0 Then
                ContrôlLin_LLcPln(LinCellEC, ControlByFormLly)
            Else
                ContrôlLinWeek_LLcPln(ColCellEC, LinCellEC, ControlByFormLly)
            End If
        Else
            ContrôlLinWeek_LLcPln(ColCellEC, LinCellEC, ControlByFormLly)
        End If

        ' Reset so only the call that directly follows a drop runs without messages.
        ControlByFormLly = True
    End Sub


    ''' <summary>
    ''' Accepts only text data, as a copy; any other format shows the no-drop cursor.
    ''' </summary>
    Private Sub BttnLLC_DragEnter(sender As Object, e As DragEventArgs)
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
    ''' Tells whether the reference cell, on the last line of column DebYFocus (or PreColOtt when
    ''' that setting is 0 or less), moved on screen since the previous call, and stores its new
    ''' position. Since the stored position starts at 0,0, the first call reports a move unless the
    ''' cell sits at the screen origin. Returns False when that cell was not created.
    ''' </summary>
    Private Function BttnRefAsMoved() As Boolean

        Dim CB As Integer
        If My.Settings.DebYFocus > 0 Then
            CB = My.Settings.DebYFocus
        Else
            CB = ClsByc.PreColOtt
        End If
        If BttnLLC(CB, LiDYllMax - 1) IsNot Nothing Then
            With BttnLLC(CB, LiDYllMax - 1)
                If Me.PointToScreen(.Location).X <> LocXBttnRef Or Me.PointToScreen(.Location).Y <> LocYBttnRef Then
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
    ''' Applies a dropped task name to the cell under the drop. The target is found by location
    ''' among created cells, skipping the first two and last two columns of the grid. Another line
    ''' of the same column goes through INV_LLCLL, another column through MAJ_LLCLL. On success the
    ''' changed cells, their twins one cycle away in the cyclic model, the counters and the linked
    ''' forms are refreshed. Input is disabled for the whole processing.
    ''' </summary>
    Private Sub BttnLLC_DragDrop(sender As Object, e As DragEventArgs)
        Dim OrigPosiOk As Boolean = False
        Dim DestPosiOK As Boolean = False           'destination
        If SaisieActive = True Then
            Dim iDeb As Integer
            Dim iFin As Integer
            ' Search range: the visible columns clamped to 2..ColMaxYll - 2.
            If DebColYll < 2 Then
                iDeb = 2
            Else
                iDeb = DebColYll
            End If
            If FinColYll > ColMaxYll - 2 Then
                iFin = ColMaxYll - 2
            Else
                iFin = FinColYll
            End If

            Dim SenderX As Integer = sender.location.x
            Dim SenderY As Integer = sender.location.y
            Dim ColCourant As Integer
            Dim LinCourant As Integer
            SaisieActive = False 'Empecher la suaisie de cellule en pleine tache de fond
            For col As Integer = iDeb To iFin
                For lin As Integer = 0 To LiDYllMax - 1
                    With BttnLLC(col, lin)
                        If SenderX = .Location.X And SenderY = .Location.Y Then
                            ColCourant = col
                            LinCourant = lin
                            ' A drop on the starting cell is not treated as a change.
                            OrigPosiOk = (ColCourant <> ColBttnDep) Or (LinCourant <> LinBttnDep)
                            DestPosiOK = True
                            Exit For
                        End If
                    End With
                Next
            Next
            ' Targets outside PreColOtt..DerColOtt are refused.
            If (ColCourant < ClsByc.PreColOtt Or ColCourant > ClsByc.DerColOtt) Then
                OrigPosiOk = False
            End If
            ' The current cell points back to the drag source while the drop is handled; it moves
            ' to the target only on success.
            ColCellEC = ColBttnDep
            LinCellEC = LinBttnDep

            ' The dropped text is a task name; Index_LstVac gives -1 when no task matches it.
            Dim IdTV As Integer = ClsVac.Index_LstVac(e.Data.GetData(DataFormats.Text).ToString)

            If OrigPosiOk And IdTV > -1 Then
                ' Columns for which ClsYll.InTheSolEnCours is True cannot be edited.
                If ClsYll.InTheSolEnCours(ColCourant) Then
                    MonDial_BigOk(Action_Cancelled_Txt, ZoneDeSolEnCours_Txt, "", Ico_Affichage)
                Else
                    If ColBttnDep = ColCourant Then     '---------------------------------------------------------------------INVERSION
                        If LinBttnDep <> LinCourant Then
                            ' Same column, other line: INV_LLCLL receives the source line with the
                            ' dropped task and the target line with its current task; its result
                            ' decides whether anything is refreshed.
                            OrigPosiOk = ClsYll.INV_LLCLL(ColCourant, LinBttnDep, IdTV, LinCourant, ClsYll.LLcPln(ColCourant, LinCourant).IdTask)
                        Else
                            OrigPosiOk = False
                        End If
                    Else                                '---------------------------------------------------------------------AJOUT ET SUPPRESSION
                        ' Other column: MAJ_LLCLL receives the target cell and the dropped task; a
                        ' False result leaves the display untouched.
                        OrigPosiOk = ClsYll.MAJ_LLCLL(ColCourant, LinCourant, IdTV)
                    End If
                    If OrigPosiOk Then
                        Colorer_LblJrs(ColCourant)
                        Rafraichir_BttnLLc(ColCourant, LinCourant)
                        ' The target line is controlled with messages; for a swap, the source line
                        ' follows without messages.
                        ContrôlLinWeek_LLcPln(ColCourant, LinCourant, True)
                        If ColBttnDep = ColCourant And LinBttnDep <> LinCourant Then
                            Rafraichir_BttnLLc(ColCourant, LinBttnDep)
                            ContrôlLinWeek_LLcPln(ColCourant, LinBttnDep, False)
                        End If

                        ' Makes the Voir_FormLLy call that follows the drag in BttnLLC_MouseDown
                        ' run its controls without messages.
                        ControlByFormLly = False
                        ' Cyclic model: the same lines one cycle before and after are redrawn too,
                        ' within 0..ColMaxYll.
                        If ModèleCyclique Then
                            If ColCourant - JrsParCyc >= 0 Then
                                Rafraichir_BttnLLc(ColCourant - JrsParCyc, LinCourant)
                                Colorer_LblJrs(ColCourant - JrsParCyc)
                                If ColBttnDep = ColCourant And LinBttnDep <> LinCourant Then
                                    Rafraichir_BttnLLc(ColCourant - JrsParCyc, LinBttnDep)
                                End If
                            End If
                            If ColCourant + JrsParCyc <= ColMaxYll Then
                                Rafraichir_BttnLLc(ColCourant + JrsParCyc, LinCourant)
                                Colorer_LblJrs(ColCourant + JrsParCyc)
                                If ColBttnDep = ColCourant And LinBttnDep <> LinCourant Then
                                    Rafraichir_BttnLLc(ColCourant + JrsParCyc, LinBttnDep)
                                End If
                            End If
                        End If
                        Afficher_Compteurs()
                        If FormYTT IsNot Nothing Then
                            FormYTT.AllRefresh()
                        End If
                        If FormYNT IsNot Nothing Then
                            FormYNT.AllRefresh()
                            FormYNT.Colorer_Bttn_Che()
                        End If
                        If FormDgt IsNot Nothing Then
                            FormDgt.VAptitudes()
                        End If
                        If FormDYS IsNot Nothing Then
                            FormDYS.Vaptitudes()
                        End If
                        If FormPar IsNot Nothing Then
                            FormPar.Rafraichir_BilanCours(False)
                        End If
                        ColCellEC = ColCourant
                        LinCellEC = LinCourant
                    End If

                End If
            Else
                ' Unknown task name: the user may reset the source cell instead.
                If IdTV < 0 Then
                    If MonDial_OuiNon(Action_Cancelled_Txt, Tâche_Inconnue_Txt & " [ " & e.Data.GetData(DataFormats.Text).ToString & " ].", Init_Cellule_Txt, Ico_Interdiction) Then
                        ClsYll.LLcPln(ColBttnDep, LinBttnDep).ResetAll()
                        Rafraichir_BttnLLc(ColBttnDep, LinBttnDep)
                    End If
                End If
            End If
            ' No created cell matched the sender's location.
            If DestPosiOK = False Then
                MonDial_Ok("", FormALL_Pas_daction_possible_Txt, "", Ico_Finger)
            End If
            SaisieActive = True
        End If

    End Sub


    ''' <summary>
    ''' Writes the cell's LLibre and CRespect flags back into the block cell RefCll points to and
    ''' saves that block. A negative IdBlc, IdCol or IdLin returns False without saving; with
    ''' Plantempo set nothing is written yet True is returned; any exception returns False.
    ''' </summary>
    Private Function SaveBloc(iCol As Integer, iLin As Integer) As Boolean
        Dim EnregOK As Boolean = False
        With ClsYll.LLcPln(iCol, iLin).RefCll
            If .IdBlc >= 0 And .IdCol >= 0 And .IdLin >= 0 Then
                Try
                    If ClsYll.Plantempo = False Then
                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).Cllibérée = ClsYll.LLcPln(iCol, iLin).LLibre
                        ClsByc.TabBlc(.IdBlc).TabCll(.IdCol, .IdLin).CRespect = ClsYll.LLcPln(iCol, iLin).CRespect
                        ClsByc.Enreg_Bloc(.IdBlc)
                    End If
                    EnregOK = True
                Catch ex As Exception
                    EnregOK = False
                End Try
            End If
        End With
        Return EnregOK
    End Function

    ''' <summary>
    ''' Toggles LLibre on a cell and saves it through SaveBloc with CRespect forced to True. On
    ''' success the cell becomes current, CoBloq follows LLibre and the cell is redrawn; on failure
    ''' both flags are put back. Columns where ClsYll.InTheSolEnCours is True are left alone.
    ''' </summary>
    Private Sub CheckCLLibérée_CheckedChanged(iCol As Integer, iLin As Integer)
        If ClsYll.InTheSolEnCours(iCol) = False Then
            With ClsYll.LLcPln(iCol, iLin)
                .LLibre = Not .LLibre
                Dim Cr_ As Boolean = .CRespect
                .CRespect = True
                If SaveBloc(iCol, iLin) Then
                    ColCellEC = iCol
                    LinCellEC = iLin
                    .CoBloq = .LLibre
                    Rafraichir_LLcEnCours()
                Else
                    .CRespect = Cr_
                    .LLibre = Not .LLibre
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Handles a press on a cell: finds the focused cell in the visible columns clamped to
    ''' 2..ColMaxYll - 2, then Ctrl toggles LLibre over a span of the current line, Alt is only
    ''' cleared, and a plain left press starts a drag of the cell's task name. FormLLy is then shown
    ''' and the cell selected. Any button can locate the cell, but only the left one starts a drag.
    ''' </summary>
    Private Sub BttnLLC_MouseDown(sender As Object, e As MouseEventArgs)
        Dim iCol As Integer
        Dim iLin As Integer
        Dim iDeb As Integer
        Dim iFin As Integer
        Dim ModOk As Boolean = False
        ControlNameSelected = "BttnLLc"
        If SaisieActive And ClsYll.TachEnCours = False Then
            If DebColYll < 2 Then
                iDeb = 2
            Else
                iDeb = DebColYll
            End If
            If FinColYll > ColMaxYll - 2 Then
                iFin = ColMaxYll - 2
            Else
                iFin = FinColYll
            End If
            For Col As Integer = iDeb To iFin
                For Lin As Integer = 0 To LiDYllMax - 1
                    If BttnLLC(Col, Lin).Focused Then
                        iCol = Col
                        iLin = Lin
                        ModOk = True
                        Exit For
                    End If
                Next
            Next
            ' PageChange discards a stale Ctrl press, as in BttnPrs_Click.
            If PageChange Then
                Ctrl_Ok = False
                PageChange = False
            End If
            If ModOk Then
                If Ctrl_Ok = True Or Alt_Ok = True Then
                    If Ctrl_Ok = True Then
                        ' Ctrl-click on the current line toggles every cell from the current
                        ' column to the clicked one, in either direction: current 5 with a click
                        ' on 8 toggles 5..8, with a click on 3 toggles 3..5. iCol ends as the
                        ' right end of the span, which is the cell selected below. On another line
                        ' nothing is toggled.
                        If LinCellEC = iLin Then
                            Dim PreCol As Integer
                            If iCol > ColCellEC Then
                                PreCol = ColCellEC
                            Else
                                PreCol = iCol
                                iCol = ColCellEC
                            End If
                            For coloc As Integer = PreCol To iCol
                                CheckCLLibérée_CheckedChanged(coloc, iLin)
                            Next
                            If FormLLy IsNot Nothing Then FormLLy.Rafraichir()
                        End If
                        Ctrl_Ok = False
                    End If
                    If Alt_Ok = True Then
                        Alt_Ok = False
                    End If
                Else
                    If e.Button = System.Windows.Forms.MouseButtons.Left Then
                        ColBttnDep = iCol
                        LinBttnDep = iLin
                        ColCellEC = iCol : LinCellEC = iLin ' As the drop on itself does; Mono drops nothing on a click without motion.
                        ' DoDragDrop runs the whole drag before returning, so BttnLLC_DragDrop has
                        ' already run when Voir_FormLLy is reached.
                        BttnLLC(iCol, iLin).DoDragDrop(BttnLLC(iCol, iLin).Text, DragDropEffects.Copy)
                    End If
                End If
                Voir_FormLLy()
                BttnLLC(iCol, iLin).Select()
            Else
                ' No focused cell in the searchable range.
                MonDial_Ok("", FormALL_Pas_daction_possible_Txt, "", Ico_Finger)
            End If
        Else
            If ClsYll.TachEnCours Then
                MonDial_Ok("", FormALL_Veuillez_Attendre_la_fin_Txt, "", Ico_Finger)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Colors a cell with the ZoneSol scheme. In ColorBttn mode a task gets the ColorPoints color
    ''' of its RangAptDeTask with black text, and the empty task the ZoneSol color (or the blocked
    ''' color for a cell without LLibre, outside the task) with hidden text. The task is read from
    ''' SolTry.KolPln while ClsYll.TachEnCours is set, from LLcPln otherwise. In default mode every
    ''' cell gets the ZoneSol colors and only the empty task hides its text. The border always
    ''' matches the back color.
    ''' </summary>
    Private Sub Colorer_BttnZoneSol(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If My.Settings.ColorBttn Then
                If ClsYll.TachEnCours Then
                    If ClsYll.SolTry.KolPln(iCol, iLin) = ClsVac.Id_TouVa Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                        .ForeColor = .BackColor
                    Else
                        .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsYll.SolTry.KolPln(iCol, iLin)))
                        .ForeColor = Color.Black
                    End If
                Else

                    If ClsYll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                        If ClsYll.LLcPln(iCol, iLin).LLibre Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                        End If
                        .ForeColor = .BackColor
                    Else
                        .BackColor = ColorPoints(ClsVac.RangAptDeTask(ClsYll.LLcPln(iCol, iLin).IdTask))
                        .ForeColor = Color.Black
                    End If
                End If
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSol
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSol
                If ClsYll.TachEnCours Then
                    If ClsYll.SolTry.KolPln(iCol, iLin) = ClsVac.Id_TouVa Then
                        .ForeColor = .BackColor
                    End If
                Else
                    If ClsYll.LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                        .ForeColor = .BackColor
                    End If
                End If
            End If
            .FlatAppearance.BorderColor = .BackColor
        End With
    End Sub
    ''' <summary>
    ''' Repaints only the LLibre cells of the selected columns with the ZoneSol colors.
    ''' </summary>
    Public Sub Colorer_BttnZoneSol_Only()
        For lin As Integer = 0 To LiDYllMax - 1
            For col As Integer = PremKoyll To DernKoyll
                If ClsYll.LLcPln(col, lin).LLibre Then
                    Colorer_BttnZoneSol(col, lin)
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Colors a counter label. While any counter is shown, the back color depends on the line's
    ''' DgtRen flag, or on whether the column is on or after ClsByc.ColAuj; the fore color turns red
    ''' on the column where the counter period ends. With VoirTotJ and VoirTotN both off, the text
    ''' is hidden by matching colors.
    ''' </summary>
    Public Sub Colorer_LblLLc(iCol As Integer, iLin As Integer)
        With LblLLC(iCol, iLin)
            If VoirTotJ = True Or VoirTotN = True Then
                If ClsYll.DgtRen(iLin) = False Then
                    If iCol >= ClsByc.ColAuj Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLbl
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLbl
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                End If
                ' Period ends: Sunday for type 2; the last day of a month for type 3, found by the
                ' next day being the 1st, so 31 January qualifies; DerColOtt for type 4; for type
                ' 5 a non-empty cell followed by an empty one or sitting on the last visible
                ' column, other non-empty cells turning black. Type 1 has no mark.
                Select Case TypeCompt
                    Case 2
                        If ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                            .ForeColor = Color.Red
                        End If
                    Case 3
                        If ClsYll.JrsPln(iCol).AddDays(1).Day = 1 Then
                            .ForeColor = Color.Red
                        End If
                    Case 4
                        If iCol = ClsByc.DerColOtt Then
                            .ForeColor = Color.Red
                        End If
                    Case 5
                        With ClsYll.LLcPln(iCol, iLin)
                            If .IdTask <> ClsVac.Id_TouVa Then
                                If iCol < FinColYll Then
                                    If ClsYll.LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa Then
                                        LblLLC(iCol, iLin).ForeColor = Color.Red
                                    Else
                                        LblLLC(iCol, iLin).ForeColor = Color.Black
                                    End If
                                Else
                                    LblLLC(iCol, iLin).ForeColor = Color.Red
                                End If
                            End If
                        End With
                End Select
            Else
                .ForeColor = .BackColor
            End If
        End With

    End Sub
    ''' <summary>
    ''' Picks the cell font: finds the active task whose name is widest at 10 points, grows the font
    ''' from 2 points until that name is wider than LarBttnFormYll, then steps back one point so the
    ''' widest name fits the unstretched base width. The cell height is the preferred height of one
    ''' letter at that size, and InitHauForm runs with it.
    ''' </summary>
    Public Sub IniTailleFont_BttnLLc()
        TailleFontYllBttnLLc = 2
        With BttnLLcDeRef
            .AutoSize = True
            .TextAlign = ContentAlignment.MiddleCenter
            .FlatStyle = FlatStyle.Flat
            .AutoSizeMode = AutoSizeMode.GrowAndShrink
            Dim IndexVac As Integer = 0
            Dim Largeur As Integer = 0
            .Font = New Font("century", 10, FontStyle.Regular)
            ' Starts at index 1; index 0 stays the fallback when no task is active.
            For Vac As Integer = 1 To ClsVac.lstVac.Count - 1
                If ClsVac.lstVac(Vac).EstActivée Then
                    .Text = ClsVac.lstVac(Vac).NomVac
                    If .PreferredSize.Width > Largeur Then
                        Largeur = .PreferredSize.Width
                        IndexVac = Vac
                    End If
                End If
            Next
            .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            .Text = ClsVac.lstVac(IndexVac).NomVac
            Do While .PreferredSize.Width <= My.Settings.LarBttnFormYll
                TailleFontYllBttnLLc += 1
                .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            Loop
            TailleFontYllBttnLLc -= 1
            .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            .Text = "A"
            BttnYllLLc_Hau = .PreferredSize.Height
            InitHauForm()
        End With
    End Sub

    ''' <summary>
    ''' Border color for a cell with a Défaut flag, in the same order as Bordure_BttnLlc:
    ''' DéfautAttrib, then DéfautCompt, then DéfautReg; gray otherwise.
    ''' </summary>
    Private Function CoulBordure_3D(Col As Integer, Lin As Integer) As Color

        With ClsYll.LLcPln(Col, Lin)
            If .DéfautAttrib Then
                Return QlsClr.ThèmEnCours.BCoulControl_Attri
            ElseIf .DéfautCompt Then
                Return QlsClr.ThèmEnCours.BCoulControl_Compt
            ElseIf .DéfautReg Then
                Return QlsClr.ThèmEnCours.BCoulControl_Regle
            Else
                Return Color.Gray
            End If
        End With
    End Function
    ''' <summary>
    ''' Paints a 3D edge over a cell after the button draws itself, in style My_Settings_Style3DY;
    ''' the cell is found from the control name. Styles 1 to 3 use framework border styles, with
    ''' Adjust for a cell with any Défaut flag; style 4 draws gradient bands whose depth grows with
    ''' the cell height. The empty task gets no edge. Any exception sets the style to 0 in settings
    ''' and in memory, after which no case matches and nothing more is drawn.
    ''' </summary>
    Private Sub BttnLLc_Paint3D(sender As Object, e As PaintEventArgs)
        Try
            Dim Col As Integer = BttnLLc_Col(sender)
            Dim Lin As Integer = BttnLLc_Lin(sender)
            With ClsYll.LLcPln(Col, Lin)
                If .IdTask <> ClsVac.Id_TouVa Then
                    Select Case My_Settings_Style3DY
                        Case 1
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Sunken)
                            End If
                        Case 2
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Bump)
                            End If
                        Case 3
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Adjust)
                            Else
                                ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
                            End If
                        Case 4
                            Dim Couleur3D As Color
                            Dim w As Integer = sender.Width
                            Dim h As Integer = sender.Height
                            ' Edge depth is 1 line, 2 above 20 pixels of height, 3 above 40, plus
                            ' one for a cell with a Défaut flag, so a 30-pixel flagged cell gets
                            ' 3; the drawing handles up to 4.
                            Dim Epaisseur As Integer = 1
                            If h > 20 Then
                                Epaisseur = 2
                            End If
                            If h > 40 Then
                                Epaisseur = 3
                            End If
                            If .DéfautCompt Or .DéfautReg Or .DéfautAttrib Then
                                ' Flagged cells fade toward their Défaut color, others toward gray
                                ' or black depending on ClairBordY.
                                Couleur3D = CoulBordure_3D(Col, Lin)
                                Epaisseur += 1
                            Else
                                If My_Settings_ClairBordY Then
                                    Couleur3D = Color.Gray
                                Else
                                    Couleur3D = Color.Black
                                End If
                            End If
                            With e.Graphics
                                ' The light gradient paints the top and left bands. The dark lines
                                ' below paint the bottom and right edges, Epaisseur lines deep.
                                Using clairHaut As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, w, h), Color.White, Color.LightGray, Drawing2D.LinearGradientMode.Vertical)
                                    .FillRectangle(clairHaut, New Rectangle(0, 0, w - 1, Epaisseur))
                                    .FillRectangle(clairHaut, New Rectangle(0, 0, Epaisseur, h - 1))
                                End Using
                                Using FoncBas As New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, w, h), Color.LightGray, Couleur3D, Drawing2D.LinearGradientMode.Vertical)
                                    Using crayon As New Pen(FoncBas)
                                        .DrawLine(crayon, 0, h - 1, w, h - 1)
                                        .DrawLine(crayon, 1, h - 2, w - 1, h - 2)
                                        .DrawLine(crayon, w - 1, 0, w - 1, h - 1)
                                        .DrawLine(crayon, w - 2, 1, w - 2, h - 2)
                                        ' Each extra depth adds one bottom line and one right line
                                        ' one pixel further in.
                                        If Epaisseur > 1 Then
                                            .DrawLine(crayon, 2, h - 3, w - 2, h - 3)
                                            .DrawLine(crayon, w - 3, 2, w - 3, h - 3)
                                        End If
                                        If Epaisseur > 2 Then
                                            .DrawLine(crayon, 3, h - 4, w - 3, h - 4)
                                            .DrawLine(crayon, w - 4, 3, w - 4, h - 4)
                                        End If
                                        If Epaisseur > 3 Then
                                            .DrawLine(crayon, 4, h - 5, w - 4, h - 5)
                                            .DrawLine(crayon, w - 5, 4, w - 5, h - 5)
                                        End If
                                    End Using
                                End Using
                            End With
                    End Select
                Else
                    ControlPaint.DrawBorder(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Color.White, ButtonBorderStyle.None)
                End If
            End With
        Catch ex As Exception
            My.Settings.Style3DY = 0
            My_Settings_Style3DY = 0
        End Try

    End Sub

    ''' <summary>
    ''' Recovers the column from the name Creer_BttnLLC writes, "Bttn" followed by Lin * (ColMaxYll
    ''' + 1) + Col. With ColMaxYll 99, "Bttn205" gives 205 Mod 100 = 5. ColMaxYll must be the value
    ''' used when the name was built.
    ''' </summary>
    Private Function BttnLLc_Col(ByRef Sender As Object) As Integer
        Dim IdColLin As Integer = Sender.name.Substring(4, Sender.name.Length - 4)
        Return IdColLin Mod (ColMaxYll + 1)
    End Function

    ''' <summary>
    ''' Line from the same number: 205 \ 100 = 2.
    ''' </summary>
    Private Function BttnLLc_Lin(ByRef Sender As Object) As Integer
        Dim IdColLin As Integer = Sender.name.Substring(4, Sender.name.Length - 4)
        Return IdColLin \ (ColMaxYll + 1)
    End Function

    ''' <summary>
    ''' Cell at x = (Col - DebColYll) * (width + 3) - 1 + Décal_J and y = HMrg_Bord_Pln + Lin *
    ''' (height + SautLblYll); it starts one pixel left of the counter label under it and is two
    ''' pixels wider. The line pitch of height plus SautLblYll leaves room for that label.
    ''' </summary>
    Private Sub Creer_BttnLLC(Col As Integer, Lin As Integer)

        BttnLLC(Col, Lin) = New System.Windows.Forms.Button
        With BttnLLC(Col, Lin)
            .AutoSize = False 'Pour imposer les tailles ci-dessous
            .Location = New System.Drawing.Point((Col - DebColYll) * (BttnYllLLc_Lar + 3) - 1 + Décal_J, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Size = New System.Drawing.Size(BttnYllLLc_Lar + 2, BttnYllLLc_Hau)

            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = CellYBorder  'largeur du trait delimitant les cases

            ' The number-based name lets BttnLLc_Col and BttnLLc_Lin find the cell without
            ' searching.
            .Name = "Bttn" & Lin * (ColMaxYll + 1) + Col
            .Font = New Font("century", TailleFontYllBttnLLc, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .AllowDrop = True
            .CausesValidation = False
            ' UseMnemonic off shows an ampersand in a task name as text instead of an access key.
            .UseMnemonic = False
            .UseVisualStyleBackColor = False
            ' The initial text is the task name at the same cell of ClsYll.LLcPln.
            .Text = ClsVac.lstVac(ClsYll.LLcPln(Col, Lin).IdTask).NomVac
        End With

        AddHandler BttnLLC(Col, Lin).MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf BttnLLC_MouseDown)
        AddHandler BttnLLC(Col, Lin).DragEnter, New System.Windows.Forms.DragEventHandler(AddressOf BttnLLC_DragEnter)
        AddHandler BttnLLC(Col, Lin).DragDrop, New System.Windows.Forms.DragEventHandler(AddressOf BttnLLC_DragDrop)
        AddHandler BttnLLC(Col, Lin).KeyDown, New KeyEventHandler(AddressOf Touche_KeyDowned)
        AddHandler BttnLLC(Col, Lin).MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf BttnLLc_MouseMove)
        AddHandler BttnLLC(Col, Lin).MouseLeave, AddressOf BttnLLc_MouseLeave
        ' The Paint handler is attached only if a 3D style is set when the cell is created;
        ' switching the style on later does not attach it to existing cells.
        If My_Settings_Style3DY > 0 Then
            AddHandler BttnLLC(Col, Lin).Paint, AddressOf BttnLLc_Paint3D
        End If

        Me.Controls.Add(BttnLLC(Col, Lin))
    End Sub

    ''' <summary>
    ''' Makes the counter labels the palette target.
    ''' </summary>
    Private Sub LblLLc_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblLLc"
    End Sub
    ''' <summary>
    ''' The counter label sits right under its cell (y plus the cell height), three pixels less tall
    ''' than LblLLC_Hau, with the shared context menu.
    ''' </summary>
    Private Sub Creer_LblLLC(Col As Integer, Lin As Integer)
        LblLLC(Col, Lin) = New Label
        With LblLLC(Col, Lin)
            .Location = New Point((Col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll))
            .Name = "Lbx" & Col & "Lby" & Lin
            .Size = New Size(BttnYllLLc_Lar, LblLLC_Hau - 3)
            .Font = New Font("Lucida Console", 7, FontStyle.Regular)
            .TextAlign = ContentAlignment.BottomCenter
            .ContextMenuStrip = ContextMS_YLL
        End With
        AddHandler LblLLC(Col, Lin).MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf LblLLc_MouseDown)
        Controls.Add(LblLLC(Col, Lin))
    End Sub

    ''' <summary>
    ''' A total label selects the same "LblJrs" palette target as a day label, so the palette edits
    ''' day-label colors; the column is found through LblTot_Name.
    ''' </summary>
    Private Sub LblTot_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblJrs"
        ColJrsFoc = Index_LblTot(sender)
    End Sub

    Private Function Index_LblTot(ByRef Sender As Object) As Integer

        For i As Integer = DebColYll To FinColYll
            If LblTot_Name(i) = Sender.name Then Return i
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Placed below the last line: y = HMrg_Bord_Pln + LiDYllMax * (cell height + SautLblYll).
    ''' </summary>
    Private Sub Creer_LblTot(ByVal col As Integer)
        LblTot(col) = New Label
        With LblTot(col)
            .Location = New Point((col - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
            .Name = "Tot" & col
            LblTot_Name(col) = .Name
            .Size = New Size(BttnYllLLc_Lar, LblJrs_Hau)
            .Font = New Font("Lucida Console", 7, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
        End With

        Me.Controls.Add(LblTot(col))
        AddHandler LblTot(col).MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf LblTot_MouseDown)
    End Sub
    ''' <summary>
    ''' Sets from ChoiCoul the theme back color that column ColJrsFoc currently shows, chosen by the
    ''' same OK/NK rule as Colorer_LblJrs; MAJ_Thème then applies it to the screen.
    ''' </summary>
    Public Sub BackColor_LblJrs()

        With ClsYll
            If ClsGnt.lstGnt(.IdGnt_Col(ColJrsFoc)).ModYVoW Then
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
    ''' Sets from ChoiCoul the theme back color the current cell is drawn with: blocked, selected
    ''' (ZoneSel or ZoneSol depending on ZoneSelect_Only), weekend, on or after ColAuj, before
    ''' ColAuj, or outside PreColOtt..DerColOtt. The cell is read again through its own Coll/LLin.
    ''' </summary>
    Public Sub BackColor_BttnLLc()
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            If ClsYll.LLcPln(.Coll, .LLin).LLibre Then
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    If ClsYll.ZoneSelect_Only Then
                        MonThème.BCoulFormYllBttnZoneSel.Init(ChoiCoul)
                    Else
                        MonThème.BCoulFormYllBttnZoneSol.Init(ChoiCoul)
                    End If
                Else
                    If ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Sunday Then
                        MonThème.BCoulFormYllLblOTT.Init(ChoiCoul)
                    Else
                        If .Coll >= ClsByc.PreColOtt And .Coll <= ClsByc.DerColOtt Then
                            If .Coll >= ClsByc.ColAuj Then
                                MonThème.BCoulFormYllBttnLLibre.Init(ChoiCoul)
                            Else
                                MonThème.BCoulFormYllBttnPass.Init(ChoiCoul)
                            End If
                        Else
                            MonThème.BCoulFormYll.Init(ChoiCoul)
                        End If
                    End If
                End If
            Else
                MonThème.BCoulFormYllBttnBloqué.Init(ChoiCoul)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fore-color counterpart of BackColor_BttnLLc, with the same choice of theme element.
    ''' </summary>
    Public Sub ForeColor_BttnLLc()
        With ClsYll.LLcPln(ColCellEC, LinCellEC)
            If ClsYll.LLcPln(.Coll, .LLin).LLibre Then
                If .Coll >= PremKoyll And .Coll <= DernKoyll Then
                    If ClsYll.ZoneSelect_Only Then
                        MonThème.FCoulFormYllBttnZoneSel.Init(ChoiCoul)
                    Else
                        MonThème.FCoulFormYllBttnZoneSol.Init(ChoiCoul)
                    End If
                Else
                    If ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(.Coll).DayOfWeek = DayOfWeek.Sunday Then
                        MonThème.FCoulFormYllLblOTT.Init(ChoiCoul)
                    Else
                        If .Coll >= ClsByc.PreColOtt And .Coll <= ClsByc.DerColOtt Then
                            If .Coll >= ClsByc.ColAuj Then
                                MonThème.FCoulFormYllBttnLLibre.Init(ChoiCoul)
                            Else
                                MonThème.FCoulFormYllBttnPass.Init(ChoiCoul)
                            End If
                        Else
                            MonThème.FCoulFormYll.Init(ChoiCoul)
                        End If
                    End If
                End If
            Else
                MonThème.FCoulFormYllBttnBloqué.Init(ChoiCoul)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Default cell colors without task colors: weekends first; then, inside PreColOtt..DerColOtt,
    ''' the partial-cycle colors for PreColRet..DerColRet when CyclePartiel is set, otherwise
    ''' on-or-after versus before ColAuj; columns outside that range get the form colors.
    ''' </summary>
    Private Sub Colorer_BttnParDef(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
            Else
                If iCol >= ClsByc.PreColOtt And iCol <= ClsByc.DerColOtt Then
                    If ClsYll.CyclePartiel And (iCol >= ClsYll.PreColRet And iCol <= ClsYll.DerColRet) Then
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCyclePartiel
                    Else
                        If iCol >= ClsByc.ColAuj Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre

                        Else
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnPass
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnPass
                        End If
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' A task gets the ColorPoints color of its RangAptDeTask with black text; the empty task gets
    ''' the day back color chosen as in Colorer_BttnParDef with its text hidden.
    ''' </summary>
    Private Sub Colorer_BttnColoré(iCol As Integer, iLin As Integer, Id_Task As Integer)
        With BttnLLC(iCol, iLin)
            If Id_Task = ClsVac.Id_TouVa Then
                If ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or ClsYll.JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                Else
                    If iCol >= ClsByc.PreColOtt And iCol <= ClsByc.DerColOtt Then
                        If ClsYll.CyclePartiel And (iCol >= ClsYll.PreColRet And iCol <= ClsYll.DerColRet) Then
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCyclePartiel
                        Else
                            If iCol >= ClsByc.ColAuj Then
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                            Else
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnPass
                            End If
                        End If
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                    End If
                End If
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(Id_Task))
                .ForeColor = Color.Black
            End If
        End With

    End Sub

    ''' <summary>
    ''' Inside the selection the empty task shows the selection color with hidden text; other tasks
    ''' keep their ColorPoints color.
    ''' </summary>
    Private Sub Colorer_BttnSelectColoré(iCol As Integer, iLin As Integer, Id_Task As Integer)
        With BttnLLC(iCol, iLin)
            If Id_Task = ClsVac.Id_TouVa Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                .ForeColor = .BackColor
            Else
                .BackColor = ColorPoints(ClsVac.RangAptDeTask(Id_Task))
                .ForeColor = Color.Black
            End If
        End With
    End Sub

    ''' <summary>
    ''' The border shows the first flag found in the order DéfautAttrib, DéfautCompt, DéfautReg;
    ''' without a flag it copies the back color, and a transparent back color leaves it as it was.
    ''' It must run after the back color is set.
    ''' </summary>
    Private Sub Bordure_BttnLlc(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If ClsYll.LLcPln(iCol, iLin).DéfautAttrib Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
            ElseIf ClsYll.LLcPln(iCol, iLin).DéfautCompt Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
            ElseIf ClsYll.LLcPln(iCol, iLin).DéfautReg Then
                .FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
            Else
                If .BackColor <> Color.Transparent Then
                    .FlatAppearance.BorderColor = .BackColor
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Main cell coloring from LLcPln: LLibre cells get selection colors inside
    ''' PremKoyll..DernKoyll and day or task colors outside (task colors when ColorBttn is on);
    ''' others get the blocked colors. The text is hidden when the button text equals the empty
    ''' task's name, so callers set Text first.
    ''' </summary>
    Public Sub Colorer_BttnLLc(iCol As Integer, iLin As Integer)
        With BttnLLC(iCol, iLin)
            If ClsYll.LLcPln(iCol, iLin).LLibre Then
                If iCol >= PremKoyll And iCol <= DernKoyll Then
                    If My.Settings.ColorBttn Then
                        Colorer_BttnSelectColoré(iCol, iLin, ClsYll.LLcPln(iCol, iLin).IdTask)
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                    End If
                Else
                    If My.Settings.ColorBttn Then
                        Colorer_BttnColoré(iCol, iLin, ClsYll.LLcPln(iCol, iLin).IdTask)
                    Else
                        Colorer_BttnParDef(iCol, iLin)
                    End If
                End If
            Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
            End If
            If BttnLLC(iCol, iLin).Text = ClsVac.lstVac(ClsVac.Id_TouVa).NomVac Then
                .ForeColor = BttnLLC(iCol, iLin).BackColor
            End If
            Bordure_BttnLlc(iCol, iLin)
        End With
    End Sub
    ''' <summary>
    ''' Same as Colorer_BttnLLc for a given task id, used with SolTry values; LLibre still comes
    ''' from LLcPln, and the empty-task test uses Id_Task instead of the button text.
    ''' </summary>
    Public Sub Colorer_BttnLLc_WhitId(iCol As Integer, iLin As Integer, Id_Task As Integer)
        With BttnLLC(iCol, iLin)
            If ClsYll.LLcPln(iCol, iLin).LLibre Then
                If iCol >= PremKoyll And iCol <= DernKoyll Then
                    If My.Settings.ColorBttn Then
                        Colorer_BttnSelectColoré(iCol, iLin, Id_Task)
                    Else
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnZoneSel
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnZoneSel
                    End If
                Else
                    If My.Settings.ColorBttn Then
                        Colorer_BttnColoré(iCol, iLin, Id_Task)
                    Else
                        Colorer_BttnParDef(iCol, iLin)
                    End If
                End If
            Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
            End If
            If Id_Task = ClsVac.Id_TouVa Then
                .ForeColor = BttnLLC(iCol, iLin).BackColor
            End If
            Bordure_BttnLlc(iCol, iLin)
        End With
    End Sub
    ''' <summary>
    ''' Redraws the current cell, its day label and its line controls (with messages), plus the
    ''' twins one cycle away in the cyclic model, then recomputes counters. Input is disabled
    ''' meanwhile and put back to its previous value, not forced on. Nothing happens while the cell
    ''' has no button.
    ''' </summary>
    Public Sub Rafraichir_LLcEnCours()
        If BttnLLC(ColCellEC, LinCellEC) IsNot Nothing Then
            Dim PeutRafraichir As Boolean = SaisieActive
            SaisieActive = False
            Rafraichir_BttnLLc(ColCellEC, LinCellEC)
            Colorer_LblJrs(ColCellEC)
            ContrôlLin_LLcPln(LinCellEC, True)

            If ModèleCyclique Then
                With ClsYll.LLcPln(ColCellEC, LinCellEC)
                    If ColCellEC + JrsParCyc <= ColMaxYll Then
                        Rafraichir_BttnLLc(ColCellEC + JrsParCyc, LinCellEC)
                        Colorer_LblJrs(ColCellEC + JrsParCyc)
                    End If
                    If ColCellEC - JrsParCyc >= 0 Then
                        Rafraichir_BttnLLc(ColCellEC - JrsParCyc, LinCellEC)
                        Colorer_LblJrs(ColCellEC - JrsParCyc)
                    End If
                End With
            End If
            SaisieActive = PeutRafraichir
            Rafraichir_Compteurs()
        End If
    End Sub

    ''' <summary>
    ''' Text is set before colors because Colorer_BttnLLc tests the text; uncreated cells are
    ''' skipped.
    ''' </summary>
    Public Sub Rafraichir_BttnLLc(col As Integer, lin As Integer)
        If BttnLLC(col, lin) IsNot Nothing Then
            BttnLLC(col, lin).Text = ClsVac.lstVac(ClsYll.LLcPln(col, lin).IdTask).NomVac
            Colorer_BttnLLc(col, lin)
        End If
    End Sub

    ''' <summary>
    ''' Redraws a column range in one of three ways: the SolTry values while ClsYll.TachEnCours is
    ''' set (PourSol), only the LLibre cells in ZoneSol colors for PourSol without the task, or
    ''' every cell from LLcPln otherwise. In the cyclic model each source column is also written
    ''' into the columns one cycle earlier and later. Nothing happens unless input is enabled, and
    ''' input stays disabled while it runs.
    ''' </summary>
    Public Sub Rafraichir_AllBttnLLc(ColDeb As Integer, ColFin As Integer, PourSol As Boolean)
        If SaisieActive = True Then
            CadreColForYll(ColDeb, ColFin)
            SaisieActive = False
            With ClsYll
                If PourSol Then
                    If .TachEnCours Then
                        For ligne As Integer = 0 To LiDYllMax - 1
                            ' Unlike the cyclic copies below, these loops expect a button on every
                            ' cell of the range.
                            For col As Integer = ColDeb To ColFin
                                BttnLLC(col, ligne).Text = ClsVac.lstVac(.SolTry.KolPln(col, ligne)).NomVac
                                Colorer_BttnLLc_WhitId(col, ligne, .SolTry.KolPln(col, ligne))
                            Next
                        Next
                        ClsYll.OldNivDeProf = ClsYll.NivDeProf
                        If ModèleCyclique Then
                            For Lin As Integer = 0 To LiDYllMax - 1
                                For Col As Integer = ColDeb To ColFin
                                    ' Copies use the source column's content: with JrsParCyc 28,
                                    ' column 30 is copied to 58 and 2; uncreated targets are
                                    ' skipped.
                                    If Col + JrsParCyc <= ColMaxYll Then
                                        If BttnLLC(Col + JrsParCyc, Lin) IsNot Nothing Then
                                            BttnLLC(Col + JrsParCyc, Lin).Text = ClsVac.lstVac(.SolTry.KolPln(Col, Lin)).NomVac
                                            Colorer_BttnLLc_WhitId(Col + JrsParCyc, Lin, .SolTry.KolPln(Col, Lin))
                                        End If
                                    End If

                                    If Col - JrsParCyc >= 0 Then
                                        If BttnLLC(Col - JrsParCyc, Lin) IsNot Nothing Then
                                            BttnLLC(Col - JrsParCyc, Lin).Text = ClsVac.lstVac(.SolTry.KolPln(Col, Lin)).NomVac
                                            Colorer_BttnLLc_WhitId(Col - JrsParCyc, Lin, .SolTry.KolPln(Col, Lin))
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    Else
                        For ligne As Integer = 0 To LiDYllMax - 1
                            For col As Integer = ColDeb To ColFin
                                If .LLcPln(col, ligne).LLibre Then
                                    BttnLLC(col, ligne).Text = ClsVac.lstVac(.LLcPln(col, ligne).IdTask).NomVac
                                    Colorer_BttnZoneSol(col, ligne)
                                End If
                            Next
                        Next
                        If ModèleCyclique Then
                            For Lin As Integer = 0 To LiDYllMax - 1
                                For Col As Integer = ColDeb To ColFin
                                    If .LLcPln(Col, Lin).LLibre Then
                                        If Col + JrsParCyc <= ColMaxYll Then
                                            If BttnLLC(Col + JrsParCyc, Lin) IsNot Nothing Then
                                                BttnLLC(Col + JrsParCyc, Lin).Text = ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).NomVac
                                                Colorer_BttnZoneSol(Col + JrsParCyc, Lin)
                                            End If
                                        End If
                                        If Col - JrsParCyc >= 0 Then
                                            If BttnLLC(Col - JrsParCyc, Lin) IsNot Nothing Then
                                                BttnLLC(Col - JrsParCyc, Lin).Text = ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).NomVac
                                                Colorer_BttnZoneSol(Col - JrsParCyc, Lin)
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                    End If
                Else
                    For ligne As Integer = 0 To LiDYllMax - 1
                        For col As Integer = ColDeb To ColFin
                            BttnLLC(col, ligne).Text = ClsVac.lstVac(.LLcPln(col, ligne).IdTask).NomVac
                            Colorer_BttnLLc(col, ligne)
                        Next
                    Next
                    If ModèleCyclique Then
                        For Lin As Integer = 0 To LiDYllMax - 1
                            For Col As Integer = ColDeb To ColFin
                                If Col + JrsParCyc <= ColMaxYll Then
                                    If BttnLLC(Col + JrsParCyc, Lin) IsNot Nothing Then
                                        BttnLLC(Col + JrsParCyc, Lin).Text = ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).NomVac
                                        Colorer_BttnLLc(Col + JrsParCyc, Lin)
                                    End If
                                End If
                                If Col - JrsParCyc >= 0 Then
                                    If BttnLLC(Col - JrsParCyc, Lin) IsNot Nothing Then
                                        BttnLLC(Col - JrsParCyc, Lin).Text = ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).NomVac
                                        Colorer_BttnLLc(Col - JrsParCyc, Lin)
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            End With
            SaisieActive = True
        End If
    End Sub

    Public Sub Rafraichir_AllLblLLc(ColDeb As Integer, ColFin As Integer)
        CadreColForYll(ColDeb, ColFin)

        For ligne As Integer = 0 To LiDYllMax - 1
            For col As Integer = ColDeb To ColFin
                Colorer_LblLLc(col, ligne)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Refreshes a range widened by 6 columns on each side: 10..12 becomes 4..18 before
    ''' CadreColForYll. ACTUALL_PrsPln runs first because the day-label colors read PrsPln.
    ''' </summary>
    Public Sub Refresh_ZoneContrôl(premCol As Integer, dernCol As Integer)

        Dim colDeb As Integer = premCol - 6
        Dim colfin As Integer = dernCol + 6
        CadreColForYll(colDeb, colfin)
        ClsYll.ACTUALL_PrsPln(colDeb, colfin)
        Rafraichir_Compteurs()
        Rafraichir_AllBttnLLc(colDeb, colfin, False)     'PourSol = FALSE
        ColorAll_LblJrs(colDeb, colfin)
        ColorAll_BttnPrs(colDeb, colfin)
    End Sub
    ''' <summary>
    ''' With ClsYll.TachEnCours set, the Try data are recomputed and drawn; otherwise PrsPln, the
    ''' zone controls, counters, cells, counter labels and day labels. Manager buttons are recolored
    ''' only outside the task.
    ''' </summary>
    Public Sub AllRefresh(premCol As Integer, dernCol As Integer, PourSol As Boolean)
        If ClsYll.TachEnCours Then
            ClsYll.ACTUALL_Prstry(premCol, dernCol)
            Rafraichir_ComptTry()
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            ColorAll_TryLblJrs(premCol, dernCol)
        Else
            ClsYll.ACTUALL_PrsPln(premCol, dernCol)
            ' Runs before the cell redraw, whose borders read each cell's Défaut flags.
            ContrôlZon_IFnoSel(premCol, dernCol)
            Rafraichir_Compteurs()
            Rafraichir_AllBttnLLc(premCol, dernCol, PourSol)
            Rafraichir_AllLblLLc(premCol, dernCol)
            ColorAll_LblJrs(premCol, dernCol)
        End If
        If ClsYll.TachEnCours = False Then   'C'est fait par tacheFond
            ColorAll_BttnPrs(premCol, dernCol)
        End If
    End Sub

    Public Sub Rafraichir_ZoneContrôl(premCol As Integer, dernCol As Integer)
        If LiDYllMax > 0 Then
            Refresh_ZoneContrôl(premCol, dernCol)
            If FormYNT IsNot Nothing Then FormYNT.AllRefresh()
            If FormYTT IsNot Nothing Then FormYTT.AllRefresh()
        End If
    End Sub

    ''' <summary>
    ''' PourSol restricts the refresh to the selection, otherwise all columns; linked forms get
    ''' their Try refreshes during the task and full refreshes otherwise.
    ''' </summary>
    Public Sub Rafraichir_Session(PourSol As Boolean)
        Dim Deb, Fin As Integer
        If PourSol Then
            Deb = PremKoyll
            Fin = DernKoyll
        Else
            Deb = 0
            Fin = ColMaxYll
        End If
        If LiDYllMax > 0 Then
            AllRefresh(Deb, Fin, PourSol)
            If ClsYll.TachEnCours Then
                If FormYNT IsNot Nothing Then
                    FormYNT.Rafraichir_EcarDeVisOtt_Try()
                End If
                If FormYTT IsNot Nothing Then
                    FormYTT.Rafraichir_CptTryAtt()
                End If
            Else
                If FormYNT IsNot Nothing Then FormYNT.AllRefresh()
                If FormYTT IsNot Nothing Then FormYTT.AllRefresh()
            End If
        End If
    End Sub

    Public Sub Montrer_Session()
        If LiDYllMax > 0 Then
            AllRefresh(0, ColMaxYll, False)
            If FormYNT IsNot Nothing Then FormYNT.AllShow()
            If FormYTT IsNot Nothing Then FormYTT.AllShow()
        End If
    End Sub

    ''' <summary>
    ''' Rewrites and recolors the cells, headers, day labels and manager buttons of the visible
    ''' range in the cyclic model, or of PreColOtt..DerColOtt otherwise. Visibility follows Planif,
    ''' and counter labels stay hidden in reduced view. Input is disabled until the theme has been
    ''' reapplied.
    ''' </summary>
    Public Sub RePeindre()
        Dim Deb, Fin As Integer
        If ModèleCyclique Then
            Deb = DebColYll
            Fin = FinColYll
        Else
            Deb = ClsByc.PreColOtt
            Fin = ClsByc.DerColOtt
        End If
        SaisieActive = False
        Activate()

        Rafraichir_Titre()
        Refresh_AllLblOTT()
        CadreColForYll(Deb, Fin)
        For Col As Integer = Deb To Fin
            For Lin As Integer = 0 To LiDYllMax - 1
                BttnLLC(Col, Lin).Text = ClsVac.lstVac(ClsYll.LLcPln(Col, Lin).IdTask).NomVac
                Colorer_BttnLLc(Col, Lin)
                BttnLLC(Col, Lin).Visible = ClsYll.LLcPln(Col, Lin).Planif
                LblLLC(Col, Lin).Visible = ClsYll.LLcPln(Col, Lin).Planif And Not My.Settings.FormYllReduct
            Next
            Refresh_LblJrs(Col)
            Refresh_BttnPrs(Col)
        Next

        Rafraichir_Thème()
        Me.Refresh()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Locks the form size: width is the parent width minus 20 pixels and the side forms LarFormANT
    ''' and LarFormATT, height HauFormYLL; equal minimum and maximum make it non-resizable. It sits
    ''' right of the left form at x = LarFormANT.
    ''' </summary>
    Public Sub Ajustage()
        Me.MaximumSize = New Size(FormParent.Size.Width - 20 - LarFormANT - LarFormATT, HauFormYLL)
        Me.MinimumSize = New Size(FormParent.Size.Width - 20 - LarFormANT - LarFormATT, HauFormYLL)
        Me.Size = Me.MaximumSize ' Windows shrinks the wider form to MaximumSize, Mono does not
        Me.Location = New Point(LarFormANT, 0)
    End Sub

    Public Sub Rafraichir_Titre()
        Me.Text = " " & Form_AIN_MenuModèle_txt & "  :  " & ClsByc.CombOtText(ClsByc.IdCombOttEnCours) & "."
        If ClsYll.ModShared Then
            Me.Text = Me.Text & "                          " & FormATT_ModShared_Actif_Txt
        End If
        If ClsYll.ModLinear Then
            Me.Text = Me.Text & "                          " & FormATT_ModLinear_Actif_Txt
        End If
        If ClsYll.Plantempo Or ClsYll.SolutEnCours Then
            Me.Text &= FormALL_CompoTempo_Txt
        End If
    End Sub
    ''' <summary>
    ''' The context menu must hold at least two items; headers and manager buttons are rewritten, so
    ''' they must already exist.
    ''' </summary>
    Public Sub IniLang()
        With ContextMS_YLL.Items
            .Item(0).Text = COMForm_Palette1_Txt 'Palette de couleurs 1
            .Item(1).Text = COMForm_Palette2_Txt 'Palette de couleurs 2
        End With
        Rafraichir_Titre()
        Refresh_AllLblOTT()
        Refresh_AllBttnPrs()
    End Sub
    ''' <summary>
    ''' Moves existing cells, counter labels and total labels after a change of cell height or line
    ''' gap, with the same x and y formulas as the creation methods. The form is hidden during the
    ''' move. Day labels, manager buttons and headers keep their positions.
    ''' </summary>
    Public Sub Dessiner()  'Pour ajuster le dessin au changement de modèle
        Me.Visible = False
        InitHauForm()
        Size = New Size((ColMaxYll + 2) * (BttnYllLLc_Lar + 3), HauFormYLL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        Décal_J = 0
        ' Gap example with visible columns 0..20: columns 7..13 shift by 3 pixels and 14..20 by 6.
        For Jr As Integer = DebColYll To FinColYll
            If Jr > DebColYll And Jr < FinColYll Then
                If Jr Mod 7 = 0 Then
                    Décal_J += Inter_J
                End If
            End If
            For Lin As Integer = 0 To LiDYllMax - 1
                With BttnLLC(Jr, Lin)
                    .Location = New Point((Jr - DebColYll) * (BttnYllLLc_Lar + 3) - 1 + Décal_J, HMrg_Bord_Pln + Lin * (BttnYllLLc_Hau + SautLblYll))
                End With
                LblLLC(Jr, Lin).Location = New Point((Jr - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + BttnYllLLc_Hau + Lin * (BttnYllLLc_Hau + SautLblYll))
                LblLLC(Jr, Lin).Visible = ClsYll.LLcPln(Jr, Lin).Planif And Not My.Settings.FormYllReduct
            Next
            LblTot(Jr).Location = New Point((Jr - DebColYll) * (BttnYllLLc_Lar + 3) + Décal_J, HMrg_Bord_Pln + LiDYllMax * (BttnYllLLc_Hau + SautLblYll))
        Next
        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Creates every control once for the visible columns. Fonts are measured first because the
    ''' creation methods read them; day labels and manager buttons come next, then the headers, then
    ''' IniLang, which rewrites headers and buttons and so needs them. The grid pass recomputes
    ''' Décal_J from 0 for the same gaps. Input is enabled only at the end.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        Size = New Size((ColMaxYll + 2) * (BttnYllLLc_Lar + 3), HauFormYLL)
        Ajustage()
        Me.AutoScrollMinSize = New Size(Me.Width - 20, Me.Height - 67)
        AutoScroll = True
        Location = New Point(LarFormANT, 0)
        IniTFont_BttnPrs()
        IniTFont_LblJrs()
        Décal_J = 0
        Dim Jr As Integer
        For Jr = DebColYll To FinColYll

            If Jr > DebColYll And Jr < FinColYll Then
                If Jr Mod 7 = 0 Then
                    Décal_J += Inter_J
                End If
            End If
            Creer_LblJrs(Jr)
            Creer_BttnPrs(Jr)
            Ecrire_BttnPrs(Jr)
        Next
        Creer_AllLblOTT()
        IniLang()
        Décal_J = 0

        For Jr = DebColYll To FinColYll
            If Jr > DebColYll And Jr < FinColYll Then
                If Jr Mod 7 = 0 Then
                    Décal_J += Inter_J
                End If
            End If
            For Lin As Integer = 0 To LiDYllMax - 1
                Creer_BttnLLC(Jr, Lin)
                Creer_LblLLC(Jr, Lin)
                BttnLLC(Jr, Lin).Visible = ClsYll.LLcPln(Jr, Lin).Planif
                LblLLC(Jr, Lin).Visible = ClsYll.LLcPln(Jr, Lin).Planif And Not My.Settings.FormYllReduct
                ' Columns before MargeCyc start with an empty counter label.
                If Jr < MargeCyc Then
                    LblLLC(Jr, Lin).Text = ""
                End If
            Next
            Creer_LblTot(Jr)
        Next

        If My.Settings.InfoBulles Then
            BullAide_init()
        End If

        Rafraichir_Thème()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Empties every visible counter and total label, so a counter pass that writes only where
    ''' there is something to show leaves no stale text.
    ''' </summary>
    Public Sub InitAllLbl()
        For Jr As Integer = DebColYll To FinColYll
            For Lin As Integer = 0 To LiDYllMax - 1
                LblLLC(Jr, Lin).Text = ""
            Next
            LblTot(Jr).Text = ""
        Next
    End Sub

#Region "Type de Compteurs"
    'Calculs pour affichage des compteurs
    Public Function FormulEnCom(Col0 As Integer, Col As Integer, Lin As Integer, SubCpt As Integer) As Integer
        ' Counter over a period ending at Col: SubCpt, the cumulative value at Col, minus the
        ' cumulative value at Col - Col0, plus the HTReport-type value of the task at Col - Col0,
        ' minus that of the task at Col. T, J or N fields follow VoirTotJ/VoirTotN; both off, or
        ' Col < Col0, returns 0. Example: 500 at Col and 300 at Col - Col0, values 20 and 40: 500
        ' - 300 + 20 - 40 = 180.
        Dim ValReturn As Integer = 0
        With ClsYll
            If Col >= Col0 Then
                If VoirTotJ And VoirTotN Then
                    ValReturn = SubCpt - .LLcPln(Col - Col0, Lin).ComptT + ClsVac.lstVac(.LLcPln(Col - Col0, Lin).IdTask).HTReport - ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).HTReport
                Else
                    If VoirTotJ Then
                        ValReturn = SubCpt - .LLcPln(Col - Col0, Lin).ComptJ + ClsVac.lstVac(.LLcPln(Col - Col0, Lin).IdTask).HJReport - ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).HJReport
                    End If
                    If VoirTotN Then
                        ValReturn = SubCpt - .LLcPln(Col - Col0, Lin).ComptN + ClsVac.lstVac(.LLcPln(Col - Col0, Lin).IdTask).HNReport - ClsVac.lstVac(.LLcPln(Col, Lin).IdTask).HNReport
                    End If
                End If
            End If
        End With
        Return ValReturn
    End Function

    ''' <summary>
    ''' Writes period counters from LLcPln into the counter labels and totals, using the
    ''' HTReport-type values through FormulEnCom. Columns run over the visible range in the cyclic
    ''' model or PreColOtt..DerColOtt otherwise, plus one column past the end when the grid allows,
    ''' but totals stop at the original end colOTT. TypeCompt picks Col0, the distance back to the
    ''' base column.
    ''' </summary>
    Public Sub Afficher_Compteurs_AR()
        Dim Col0 As Integer
        Dim SubCpt As Integer
        Dim InitCpT As Boolean
        Dim premCol As Integer
        Dim dernCol As Integer
        If ModèleCyclique Then
            premCol = DebColYll
            dernCol = FinColYll
        Else
            premCol = ClsByc.PreColOtt
            dernCol = ClsByc.DerColOtt
        End If
        CadreColForYll(premCol, dernCol)
        InitAllLbl()
        Dim colOTT As Integer = dernCol
        If dernCol < FinColYll Then
            dernCol += 1
        End If
        For Col As Integer = premCol To dernCol
            ' InitCpT marks the column where the period ends (Sunday, last day of a month,
            ' DerColOtt), which forces its counter to show even on the empty task.
            Select Case TypeCompt
                Case 2
                    InitCpT = ClsYll.JrsPln(Col).DayOfWeek = DayOfWeek.Sunday
                Case 3
                    InitCpT = ClsYll.JrsPln(Col).AddDays(1).Day = 1
                Case 4
                    InitCpT = (Col = ClsByc.DerColOtt)
            End Select
            CptTot(Col) = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                SubCpt = 0
                With ClsYll.LLcPln(Col, Lin)
                    If TypeCompt = 5 Then
                        ' Type 5: the period ends on a non-empty cell followed by an empty one on
                        ' the same line.
                        If Col < FinColYll Then
                            InitCpT = (.IdTask <> ClsVac.Id_TouVa) And ClsYll.LLcPln(Col + 1, Lin).IdTask = ClsVac.Id_TouVa
                        End If
                    End If
                    If VoirTotJ = True And VoirTotN = True Then
                        SubCpt = .ComptT
                    Else
                        If VoirTotJ = True Then
                            SubCpt = .ComptJ
                        End If
                        If VoirTotN = True Then
                            SubCpt = .ComptN
                        End If
                    End If
                    Select Case TypeCompt
                        Case 1
                            ' Type 1: Col0 1 compares with the previous column.
                            Col0 = 1
                            SubCpt = FormulEnCom(Col0, Col, Lin, SubCpt)
                        Case 2
                            ' Type 2: Sunday counts as 7, so a Wednesday (3) looks back to the
                            ' previous Sunday and a Sunday to the Sunday before.
                            Col0 = ClsYll.JrsPln(Col).DayOfWeek
                            If Col0 = 0 Then Col0 = 7
                            SubCpt = FormulEnCom(Col0, Col, Lin, SubCpt)
                        Case 3
                            ' Type 3: the 5th of a month looks back 5 columns, to the last day of
                            ' the previous month.
                            Col0 = ClsYll.JrsPln(Col).Day
                            SubCpt = FormulEnCom(Col0, Col, Lin, SubCpt)
                        Case 4
                            ' Monthly cycles: after DerColOtt the base is DerColOtt; inside
                            ' PreColOtt..DerColOtt it is PreColOtt - 1, through FormulEnCom in the
                            ' cyclic model or subtracted directly otherwise; before PreColOtt the
                            ' counter is 0. Other cycles look back JourDuCycle(Col) columns.
                            If CycleMensuel Then
                                If Col > ClsByc.DerColOtt Then
                                    Col0 = Col - ClsByc.DerColOtt
                                    SubCpt = FormulEnCom(Col0, Col, Lin, SubCpt)
                                Else
                                    If Col >= ClsByc.PreColOtt Then
                                        If ModèleCyclique Then
                                            Col0 = Col - (ClsByc.PreColOtt - 1)
                                            SubCpt = FormulEnCom(Col0, Col, Lin, SubCpt)
                                        Else
                                            If VoirTotJ = True And VoirTotN = True Then
                                                ' Direct subtraction removes both the base column's
                                                ' cumulative value and the current task's value,
                                                ' since they are added together before being
                                                ' subtracted.
                                                SubCpt -= ClsYll.LLcPln(ClsByc.PreColOtt - 1, Lin).ComptT + ClsVac.lstVac(.IdTask).HTReport
                                            Else
                                                If VoirTotJ = True Then
                                                    SubCpt -= ClsYll.LLcPln(ClsByc.PreColOtt - 1, Lin).ComptJ + ClsVac.lstVac(.IdTask).HJReport
                                                End If
                                                If VoirTotN = True Then
                                                    SubCpt -= ClsYll.LLcPln(ClsByc.PreColOtt - 1, Lin).ComptN + ClsVac.lstVac(.IdTask).HNReport
                                                End If
                                            End If
                                        End If
                                    Else
                                        SubCpt = 0
                                    End If
                                End If
                            Else
                                Col0 = ClsYll.JourDuCycle(Col)
                                SubCpt = FormulEnCom(Col0, Col, Lin, SubCpt)
                            End If
                        Case 5
                            If VoirTotJ = True And VoirTotN = True Then
                                SubCpt = ClsYll.CptConsec_PourFormYll(Col, Lin, 2)
                            Else
                                If VoirTotJ = True Then
                                    SubCpt = ClsYll.CptConsec_PourFormYll(Col, Lin, 1)
                                End If
                                If VoirTotN = True Then
                                    SubCpt = ClsYll.CptConsec_PourFormYll(Col, Lin, 0)
                                End If
                            End If
                    End Select
                    ' Shown on non-empty cells and period ends; on an empty cell only when the
                    ' previous cell holds a task with a positive HTReport, so the value appears on
                    ' the day after such a task.
                    If .IdTask <> ClsVac.Id_TouVa Or InitCpT Then
                        LblLLC(Col, Lin).Text = MnsEnStringLit(SubCpt)
                    Else
                        If Col > DebColYll Then
                            If ClsYll.LLcPln(Col - 1, Lin).IdTask <> ClsVac.Id_TouVa Or InitCpT Then
                                If ClsVac.lstVac(ClsYll.LLcPln(Col - 1, Lin).IdTask).HTReport > 0 Or InitCpT Then
                                    LblLLC(Col, Lin).Text = MnsEnStringLit(SubCpt)
                                End If
                            End If
                        End If
                    End If
                    ' Totals add absolute values, so +60 and -60 give 120, not 0.
                    CptTot(Col) = CptTot(Col) + Math.Abs(SubCpt)
                End With

            Next
        Next
        ' No totals for type 5.
        If (VoirTotJ = True Or VoirTotN = True) And (TypeCompt <> 5) Then
            For Col As Integer = premCol To colOTT
                If CptTot(Col) = 0 Then
                    LblTot(Col).Text = ""
                Else
                    LblTot(Col).Text = MnsEnStringLit(CptTot(Col))
                    Dim OldFont As Font = LblTot(Col).Font
                    ' More than six characters switches to a narrow font; the replaced font is
                    ' disposed only after the new one is set.
                    If LblTot(Col).Text.Length > 6 Then
                        LblTot(Col).Font = New Font("Arial Narrow", TailleFontYllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(Col).Font = New Font("Lucida Console", TailleFontYllLblJrs + 1, FontStyle.Regular)
                    End If
                    If OldFont IsNot Nothing Then OldFont.Dispose()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' FormulEnCom on the Try data: cumulative values come from CptTry(col, line, k) with k 2 for
    ''' T, 1 for J and 0 for N, and tasks from SolTry.KolPln. In the cyclic model the task columns
    ''' CO and Ccll are folded into PreColOtt..DerColOtt by one cycle, the CptTry columns are not.
    ''' With PreColOtt 7, DerColOtt 34 and JrsParCyc 28, column 3 reads the task of 31 and column 36
    ''' that of 8.
    ''' </summary>
    Public Function FormulEnCom_Try(Col0 As Integer, Col As Integer, Lin As Integer, SubCpt As Integer) As Integer
        Dim ValReturn As Integer = 0
        Dim CO As Integer
        Dim Ccll As Integer
        With ClsYll
            If Col >= Col0 Then
                CO = Col
                Ccll = Col - Col0
                If ModèleCyclique Then
                    If CO < ClsByc.PreColOtt Then
                        CO += JrsParCyc
                    Else
                        If CO > ClsByc.DerColOtt Then
                            CO -= JrsParCyc
                        End If
                    End If
                    If Ccll < ClsByc.PreColOtt Then
                        Ccll += JrsParCyc
                    Else
                        If Ccll > ClsByc.DerColOtt Then
                            Ccll -= JrsParCyc
                        End If
                    End If
                End If
                If VoirTotJ And VoirTotN Then
                    ValReturn = SubCpt - .CptTry(Col - Col0, Lin, 2) + ClsVac.lstVac(.SolTry.KolPln(Ccll, Lin)).HTReport - ClsVac.lstVac(.SolTry.KolPln(CO, Lin)).HTReport
                Else
                    If VoirTotJ Then
                        ValReturn = SubCpt - .CptTry(Col - Col0, Lin, 1) + ClsVac.lstVac(.SolTry.KolPln(Ccll, Lin)).HJReport - ClsVac.lstVac(.SolTry.KolPln(CO, Lin)).HJReport
                    End If
                    If VoirTotN Then
                        ValReturn = SubCpt - .CptTry(Col - Col0, Lin, 0) + ClsVac.lstVac(.SolTry.KolPln(Ccll, Lin)).HNReport - ClsVac.lstVac(.SolTry.KolPln(CO, Lin)).HNReport
                    End If
                End If
            End If
        End With
        Return ValReturn
    End Function
    ''' <summary>
    ''' Try counterpart of Afficher_Compteurs_AR, using FormulEnCom_Try and SolTry.KolPln at columns
    ''' folded into PreColOtt..DerColOtt in the cyclic model. It also sets the type 5 red marks, and
    ''' writes totals for every type, 5 included.
    ''' </summary>
    Public Sub Afficher_ComptTry_AR()
        Dim Col0 As Integer
        Dim SubCpt As Integer
        Dim Ccll As Integer
        Dim InitCpT As Boolean
        Dim premCol As Integer
        Dim dernCol As Integer
        If ModèleCyclique Then
            premCol = DebColYll
            dernCol = FinColYll
        Else
            premCol = ClsByc.PreColOtt
            dernCol = ClsByc.DerColOtt
        End If
        CadreColForYll(premCol, dernCol)
        InitAllLbl()
        Dim colOTT As Integer = dernCol
        If dernCol < FinColYll Then
            dernCol += 1
        End If

        For Col As Integer = premCol To dernCol
            Select Case TypeCompt
                Case 2
                    InitCpT = ClsYll.JrsPln(Col).DayOfWeek = DayOfWeek.Sunday
                Case 3
                    InitCpT = ClsYll.JrsPln(Col).AddDays(1).Day = 1
                Case 4
                    InitCpT = (Col = ClsByc.DerColOtt)
            End Select
            CptTot(Col) = 0
            For Ligne As Integer = 0 To LiDYllMax - 1
                SubCpt = 0
                With ClsYll
                    If VoirTotJ = True And VoirTotN = True Then
                        SubCpt = .CptTry(Col, Ligne, 2)
                    Else
                        If VoirTotJ = True Then
                            SubCpt = .CptTry(Col, Ligne, 1)
                        End If
                        If VoirTotN = True Then
                            SubCpt = .CptTry(Col, Ligne, 0)
                        End If
                    End If
                    Select Case TypeCompt
                        Case 1
                            Col0 = 1
                            SubCpt = FormulEnCom_Try(Col0, Col, Ligne, SubCpt)
                        Case 2
                            Col0 = .JrsPln(Col).DayOfWeek
                            If Col0 = 0 Then Col0 = 7
                            SubCpt = FormulEnCom_Try(Col0, Col, Ligne, SubCpt)
                        Case 3
                            Col0 = .JrsPln(Col).Day
                            SubCpt = FormulEnCom_Try(Col0, Col, Ligne, SubCpt)
                        Case 4
                            If CycleMensuel Then
                                ' Monthly cycles in the cyclic model: base DerColOtt past the end,
                                ' PreColOtt - 1 inside, 0 before; without it the base is always
                                ' PreColOtt - 1.
                                If ModèleCyclique Then                              'Version cyclique
                                    If Col > ClsByc.DerColOtt Then
                                        Col0 = Col - ClsByc.DerColOtt
                                        SubCpt = FormulEnCom_Try(Col0, Col, Ligne, SubCpt)
                                    Else
                                        If Col >= ClsByc.PreColOtt Then
                                            Col0 = Col - (ClsByc.PreColOtt - 1)
                                            SubCpt = FormulEnCom_Try(Col0, Col, Ligne, SubCpt)
                                        Else
                                            SubCpt = 0
                                        End If
                                    End If
                                Else                                             'Version non-cylcique = utilisation du predenier mois
                                    If VoirTotJ = True And VoirTotN = True Then
                                        SubCpt -= .CptTry(ClsByc.PreColOtt - 1, Ligne, 2) + ClsVac.lstVac(.SolTry.KolPln(Col, Ligne)).HTReport
                                    Else
                                        If VoirTotJ = True Then
                                            SubCpt -= .CptTry(ClsByc.PreColOtt - 1, Ligne, 1) + ClsVac.lstVac(.SolTry.KolPln(Col, Ligne)).HJReport
                                        End If
                                        If VoirTotN = True Then
                                            SubCpt -= .CptTry(ClsByc.PreColOtt - 1, Ligne, 0) + ClsVac.lstVac(.SolTry.KolPln(Col, Ligne)).HNReport
                                        End If
                                    End If
                                End If
                            Else
                                Col0 = .JourDuCycle(Col)
                                SubCpt = FormulEnCom_Try(Col0, Col, Ligne, SubCpt)
                            End If
                        Case 5
                            If VoirTotJ = True And VoirTotN = True Then
                                SubCpt = .CptConsec_PourFormYllTry(Col, Ligne, 2)
                            Else
                                If VoirTotJ = True Then
                                    SubCpt = .CptConsec_PourFormYllTry(Col, Ligne, 1)
                                End If
                                If VoirTotN = True Then
                                    SubCpt = .CptConsec_PourFormYllTry(Col, Ligne, 0)
                                End If
                            End If
                    End Select
                    If TypeCompt = 5 Then
                        If .SolTry.KolPln(Col, Ligne) <> ClsVac.Id_TouVa Then
                            If Col < FinColYll Then
                                If .SolTry.KolPln(Col + 1, Ligne) = ClsVac.Id_TouVa Then
                                    LblLLC(Col, Ligne).ForeColor = Color.Red
                                Else
                                    LblLLC(Col, Ligne).ForeColor = Color.Black
                                End If
                            Else
                                LblLLC(Col, Ligne).ForeColor = Color.Red
                            End If
                        End If
                    End If
                    ' Ccll is the folded column whose SolTry task decides whether the counter is
                    ' shown.
                    Ccll = Col
                    If ModèleCyclique Then
                        If Col < ClsByc.PreColOtt Then
                            Ccll = Col + JrsParCyc
                        Else
                            If Col > ClsByc.DerColOtt Then
                                Ccll = Col - JrsParCyc
                            End If
                        End If
                    End If

                    If .SolTry.KolPln(Ccll, Ligne) <> ClsVac.Id_TouVa Or InitCpT Then
                        LblLLC(Col, Ligne).Text = MnsEnStringLit(SubCpt)
                    Else
                        If Col > DebColYll Then
                            Ccll = Col - 1
                            If ModèleCyclique Then
                                If Ccll < ClsByc.PreColOtt Then
                                    Ccll = Ccll + JrsParCyc
                                Else
                                    If Ccll > ClsByc.DerColOtt Then
                                        Ccll = Ccll - JrsParCyc
                                    End If
                                End If
                            End If
                            If .SolTry.KolPln(Ccll, Ligne) <> ClsVac.Id_TouVa Or InitCpT Then
                                If ClsVac.lstVac(.SolTry.KolPln(Ccll, Ligne)).HTReport > 0 Or InitCpT Then
                                    LblLLC(Col, Ligne).Text = MnsEnStringLit(SubCpt)
                                End If
                            End If
                        End If
                    End If
                    CptTot(Col) = CptTot(Col) + Math.Abs(SubCpt)
                End With
            Next
        Next
        ' Total labels are colored here: black, red on period ends, and for type 4 outside monthly
        ' cycles red on column MargeCyc + JrsParCyc - 1.
        If VoirTotJ = True Or VoirTotN = True Then
            For Col As Integer = premCol To colOTT
                LblTot(Col).ForeColor = Color.Black
                Select Case TypeCompt
                    Case 2
                        If ClsYll.JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                            LblTot(Col).ForeColor = Color.Red
                        End If
                    Case 3
                        If ClsYll.JrsPln(Col).AddDays(1).Day = 1 Then
                            LblTot(Col).ForeColor = Color.Red
                        End If
                    Case 4
                        If CycleMensuel Then
                            If Col = ClsByc.DerColOtt Then
                                LblTot(Col).ForeColor = Color.Red
                            End If
                        Else
                            If Col = MargeCyc + JrsParCyc - 1 Then
                                LblTot(Col).ForeColor = Color.Red
                            End If
                        End If
                End Select

                If CptTot(Col) = 0 Then
                    LblTot(Col).Text = ""
                Else
                    LblTot(Col).Text = MnsEnStringLit(CptTot(Col))
                    Dim OldFont As Font = LblTot(Col).Font
                    If LblTot(Col).Text.Length > 6 Then
                        LblTot(Col).Font = New Font("Arial Narrow", TailleFontYllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(Col).Font = New Font("Lucida Console", TailleFontYllLblJrs + 1, FontStyle.Regular)
                    End If
                    If OldFont IsNot Nothing Then OldFont.Dispose()
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Counter display from LLcPln without HTReport-type adjustments: each type subtracts the
    ''' cumulative value at a base column. Type 1 uses the previous column (column 0 keeps its
    ''' cumulative value), type 2 the CptHebdo_* results, type 3 the last day of the previous month,
    ''' type 4 DerColOtt, PreColOtt - 1 or JourDuCycle, type 5 CptConsec_PourFormYll. Labels show
    ''' only on non-empty cells and period ends, and totals cover the same columns, without the
    ''' extra column of the AR variant.
    ''' </summary>
    Public Sub Afficher_Compteurs_SR()
        Dim Col0 As Integer
        Dim SubCpt As Integer
        Dim InitCpT As Boolean
        Dim premCol As Integer
        Dim dernCol As Integer

        If ModèleCyclique Then
            premCol = DebColYll
            dernCol = FinColYll
        Else
            premCol = ClsByc.PreColOtt
            dernCol = ClsByc.DerColOtt
        End If
        CadreColForYll(premCol, dernCol)
        InitAllLbl()
        For Col As Integer = premCol To dernCol
            Select Case TypeCompt
                Case 2
                    InitCpT = ClsYll.JrsPln(Col).DayOfWeek = DayOfWeek.Sunday
                Case 3
                    InitCpT = ClsYll.JrsPln(Col).AddDays(1).Day = 1
                Case 4
                    InitCpT = (Col = ClsByc.DerColOtt)
            End Select
            CptTot(Col) = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                SubCpt = 0
                With ClsYll.LLcPln(Col, Lin)
                    If TypeCompt = 5 Then
                        If Col < FinColYll Then
                            InitCpT = (.IdTask <> ClsVac.Id_TouVa) And ClsYll.LLcPln(Col + 1, Lin).IdTask = ClsVac.Id_TouVa
                        End If
                    End If
                    If VoirTotJ = True And VoirTotN = True Then
                        SubCpt = .ComptT
                        Select Case TypeCompt
                            Case 1
                                If Col - 1 >= 0 Then
                                    SubCpt = SubCpt - ClsYll.LLcPln(Col - 1, Lin).ComptT
                                End If
                            Case 2
                                SubCpt = ClsYll.CptHebdo_T(Col, Lin)
                            Case 3
                                Col0 = ClsYll.JrsPln(Col).Day
                                If Col >= Col0 Then
                                    SubCpt = SubCpt - ClsYll.LLcPln(Col - Col0, Lin).ComptT
                                Else
                                    SubCpt = 0
                                End If
                            ' Type 4 with T: 0 before PreColOtt in monthly cycles and before
                            ' JourDuCycle in others.
                            Case 4
                                If CycleMensuel Then
                                    If Col > ClsByc.DerColOtt Then
                                        SubCpt = SubCpt - ClsYll.LLcPln(ClsByc.DerColOtt, Lin).ComptT
                                    Else
                                        If Col >= ClsByc.PreColOtt Then
                                            SubCpt = SubCpt - ClsYll.LLcPln(ClsByc.PreColOtt - 1, Lin).ComptT
                                        Else
                                            SubCpt = 0
                                        End If

                                    End If
                                Else
                                    Col0 = ClsYll.JourDuCycle(Col)
                                    If Col >= Col0 Then
                                        SubCpt = SubCpt - ClsYll.LLcPln(Col - Col0, Lin).ComptT
                                    Else
                                        SubCpt = 0
                                    End If
                                End If

                            Case 5
                                SubCpt = ClsYll.CptConsec_PourFormYll(Col, Lin, 2)
                        End Select
                    Else
                        If VoirTotJ = True Then
                            SubCpt = .ComptJ
                            Select Case TypeCompt
                                Case 1
                                    If Col - 1 >= 0 Then
                                        SubCpt = SubCpt - ClsYll.LLcPln(Col - 1, Lin).ComptJ
                                    End If
                                Case 2
                                    SubCpt = ClsYll.CptHebdo_J(Col, Lin)
                                Case 3
                                    Col0 = ClsYll.JrsPln(Col).Day
                                    If Col >= Col0 Then
                                        SubCpt = SubCpt - ClsYll.LLcPln(Col - Col0, Lin).ComptJ
                                    Else
                                        SubCpt = 0
                                    End If
                                Case 4
                                    If CycleMensuel Then
                                        If Col - ClsByc.DerColOtt > 0 Then
                                            SubCpt = SubCpt - ClsYll.LLcPln(ClsByc.DerColOtt, Lin).ComptJ
                                        Else
                                            If Col - ClsByc.PreColOtt >= 0 Then
                                                SubCpt = SubCpt - ClsYll.LLcPln(ClsByc.PreColOtt - 1, Lin).ComptJ
                                            Else
                                                SubCpt = 0
                                            End If

                                        End If
                                    Else
                                        ' For J and N, a column before JourDuCycle keeps its
                                        ' cumulative value, unlike the T branch.
                                        Col0 = ClsYll.JourDuCycle(Col)
                                        If Col >= Col0 Then
                                            SubCpt = SubCpt - ClsYll.LLcPln(Col - Col0, Lin).ComptJ
                                        End If
                                    End If
                                Case 5
                                    SubCpt = ClsYll.CptConsec_PourFormYll(Col, Lin, 1)
                            End Select
                        End If
                        If VoirTotN = True Then
                            SubCpt = .ComptN
                            Select Case TypeCompt
                                Case 1
                                    If Col - 1 >= 0 Then
                                        SubCpt = SubCpt - ClsYll.LLcPln(Col - 1, Lin).ComptN
                                    End If
                                Case 2
                                    SubCpt = ClsYll.CptHebdo_N(Col, Lin)
                                Case 3
                                    Col0 = ClsYll.JrsPln(Col).Day
                                    If Col >= Col0 Then
                                        SubCpt = SubCpt - ClsYll.LLcPln(Col - Col0, Lin).ComptN
                                    Else
                                        SubCpt = 0
                                    End If
                                Case 4
                                    If CycleMensuel Then
                                        If Col - ClsByc.DerColOtt > 0 Then
                                            SubCpt = SubCpt - ClsYll.LLcPln(ClsByc.DerColOtt, Lin).ComptN
                                        Else
                                            If Col - ClsByc.PreColOtt >= 0 Then
                                                SubCpt = SubCpt - ClsYll.LLcPln(ClsByc.PreColOtt - 1, Lin).ComptN
                                            Else
                                                SubCpt = 0
                                            End If

                                        End If
                                    Else
                                        Col0 = ClsYll.JourDuCycle(Col)
                                        If Col >= Col0 Then
                                            SubCpt = SubCpt - ClsYll.LLcPln(Col - Col0, Lin).ComptN
                                        End If
                                    End If
                                Case 5
                                    SubCpt = ClsYll.CptConsec_PourFormYll(Col, Lin, 0)
                            End Select
                        End If
                    End If
                    If (.IdTask <> ClsVac.Id_TouVa) Or InitCpT Then
                        LblLLC(Col, Lin).Text = MnsEnStringLit(SubCpt)
                    End If
                    CptTot(Col) = CptTot(Col) + Math.Abs(SubCpt)
                End With
            Next
        Next
        If (VoirTotJ = True Or VoirTotN = True) And (TypeCompt <> 5) Then
            For Col As Integer = premCol To dernCol
                If CptTot(Col) = 0 Then
                    LblTot(Col).Text = ""
                Else
                    LblTot(Col).Text = MnsEnStringLit(CptTot(Col))
                    Dim OldFont As Font = LblTot(Col).Font
                    If LblTot(Col).Text.Length > 6 Then
                        LblTot(Col).Font = New Font("Arial Narrow", TailleFontYllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(Col).Font = New Font("Lucida Console", TailleFontYllLblJrs + 1, FontStyle.Regular)
                    End If
                    If OldFont IsNot Nothing Then OldFont.Dispose()
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Try counterpart of Afficher_Compteurs_SR on CptTry, with task lookups through SolTry.KolPln
    ''' at folded columns: Cellule is Col and Ccll is Col - Col00, each folded into
    ''' PreColOtt..DerColOtt by one cycle in the cyclic model. Totals are written for every type.
    ''' </summary>
    Public Sub Afficher_ComptTry_SR()
        Dim Col0 As Integer
        Dim SubCpt As Integer
        Dim Col00 As Integer
        Dim Ccll As Integer
        Dim Cellule As Integer
        Dim InitCpT As Boolean
        Dim premCol As Integer
        Dim dernCol As Integer

        If ModèleCyclique Then
            premCol = DebColYll
            dernCol = FinColYll
        Else
            premCol = ClsByc.PreColOtt
            dernCol = ClsByc.DerColOtt
        End If
        CadreColForYll(premCol, dernCol)
        InitAllLbl()
        For Col As Integer = premCol To dernCol
            Select Case TypeCompt
                Case 2
                    InitCpT = ClsYll.JrsPln(Col).DayOfWeek = DayOfWeek.Sunday
                Case 3
                    InitCpT = ClsYll.JrsPln(Col).AddDays(1).Day = 1
                Case 4
                    If CycleMensuel = False Then
                        InitCpT = (Col = ClsByc.DerColOtt)
                    End If
            End Select
            CptTot(Col) = 0
            Col0 = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                SubCpt = 0
                With ClsYll
                    ' Col00 (Sunday counted 7) is set here only for type 2, the only type that
                    ' reads this Ccll before it is reassigned.
                    If TypeCompt = 2 Then
                        Col00 = .JrsPln(Col).DayOfWeek
                        If Col00 = 0 Then Col00 = 7
                    End If
                    Cellule = Col
                    Ccll = Col - Col00
                    If ModèleCyclique Then
                        If Cellule < ClsByc.PreColOtt Then
                            Cellule += JrsParCyc
                        Else
                            If Cellule > ClsByc.DerColOtt Then
                                Cellule -= JrsParCyc
                            End If
                        End If
                        If Ccll < ClsByc.PreColOtt Then
                            Ccll += JrsParCyc
                        Else
                            If Ccll > ClsByc.DerColOtt Then
                                Ccll -= JrsParCyc
                            End If
                        End If
                    End If
                    If VoirTotJ = True And VoirTotN = True Then
                        SubCpt = .CptTry(Col, Lin, 2)
                        Select Case TypeCompt
                            Case 1
                                If Col - 1 >= 0 Then
                                    SubCpt = SubCpt - .CptTry(Col - 1, Lin, 2)
                                End If
                            ' Type 2: subtract the cumulative value one week back and add the
                            ' HTReport of the task there; on Sunday also subtract the current
                            ' task's HTReport. Example: a Wednesday at column 10 gives Col00 3 and
                            ' base column 7.
                            Case 2
                                Col00 = .JrsPln(Col).DayOfWeek
                                If Col00 = 0 Then Col00 = 7
                                If Col >= Col00 Then
                                    SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 2) + ClsVac.lstVac(.SolTry.KolPln(Ccll, Lin)).HTReport
                                    If Col00 = 7 Then
                                        SubCpt = SubCpt - ClsVac.lstVac(.SolTry.KolPln(Cellule, Lin)).HTReport
                                    End If
                                Else
                                    ' Before the first full week only column 6 takes off its own
                                    ' task's HTReport.
                                    If Col = 6 Then
                                        SubCpt = SubCpt - ClsVac.lstVac(.SolTry.KolPln(Cellule, Lin)).HTReport
                                    End If
                                End If
                            Case 3
                                Col00 = .JrsPln(Col).Day
                                If Col >= Col00 Then
                                    SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 2)
                                Else
                                    SubCpt = 0
                                End If
                            Case 4
                                ' Monthly cycles: the cyclic model uses DerColOtt past the end,
                                ' PreColOtt - 1 inside and 0 before; otherwise PreColOtt - 1
                                ' always.
                                If CycleMensuel Then                                            'Version Cylcique et non cyclique
                                    If ModèleCyclique Then
                                        If Col > ClsByc.DerColOtt Then
                                            SubCpt -= .CptTry(ClsByc.DerColOtt, Lin, 2)
                                        Else
                                            If Col >= ClsByc.PreColOtt Then
                                                SubCpt -= .CptTry(ClsByc.PreColOtt - 1, Lin, 2)
                                            Else
                                                SubCpt = 0
                                            End If
                                        End If
                                    Else
                                        SubCpt -= .CptTry(ClsByc.PreColOtt - 1, Lin, 2)
                                    End If
                                Else
                                    Col00 = .JourDuCycle(Col)
                                    If Col >= Col00 Then
                                        SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 2)
                                    End If
                                End If
                            Case 5
                                SubCpt = .CptConsec_PourFormYllTry(Col, Lin, 2)
                        End Select
                    Else
                        If VoirTotJ = True Then
                            SubCpt = .CptTry(Col, Lin, 1)
                            Select Case TypeCompt
                                Case 1
                                    If Col - 1 >= 0 Then
                                        SubCpt = SubCpt - .CptTry(Col - 1, Lin, 1)
                                    End If
                                Case 2
                                    Col00 = .JrsPln(Col).DayOfWeek
                                    If Col00 = 0 Then Col00 = 7
                                    If Col >= Col00 Then
                                        SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 1) + ClsVac.lstVac(.SolTry.KolPln(Ccll, Lin)).HJReport
                                        If Col00 = 7 Then
                                            SubCpt = SubCpt - ClsVac.lstVac(.SolTry.KolPln(Cellule, Lin)).HJReport
                                        End If
                                    Else
                                        If Col = 6 Then
                                            SubCpt = SubCpt - ClsVac.lstVac(.SolTry.KolPln(Cellule, Lin)).HJReport
                                        End If
                                    End If
                                Case 3
                                    Col00 = .JrsPln(Col).Day
                                    If Col >= Col00 Then
                                        SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 1)
                                    Else
                                        SubCpt = 0
                                    End If
                                Case 4
                                    If CycleMensuel Then
                                        If ModèleCyclique Then
                                            If Col > ClsByc.DerColOtt Then
                                                SubCpt -= .CptTry(ClsByc.DerColOtt, Lin, 1)
                                            Else
                                                If Col >= ClsByc.PreColOtt Then
                                                    SubCpt -= .CptTry(ClsByc.PreColOtt - 1, Lin, 1)
                                                Else
                                                    SubCpt = 0
                                                End If
                                            End If
                                        Else
                                            SubCpt -= .CptTry(ClsByc.PreColOtt - 1, Lin, 1)
                                        End If
                                    Else
                                        Col00 = .JourDuCycle(Col)
                                        If Col >= Col00 Then
                                            SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 1)
                                        End If
                                    End If
                                Case 5
                                    SubCpt = .CptConsec_PourFormYllTry(Col, Lin, 1)
                            End Select
                        End If
                        If VoirTotN = True Then
                            SubCpt = .CptTry(Col, Lin, 0)
                            Select Case TypeCompt
                                Case 1
                                    If Col - 1 >= 0 Then
                                        SubCpt = SubCpt - .CptTry(Col - 1, Lin, 0)
                                    End If
                                Case 2
                                    Col00 = .JrsPln(Col).DayOfWeek
                                    If Col00 = 0 Then Col00 = 7
                                    If Col >= Col00 Then
                                        SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 0) + ClsVac.lstVac(.SolTry.KolPln(Ccll, Lin)).HNReport
                                        If Col00 = 7 Then
                                            SubCpt = SubCpt - ClsVac.lstVac(.SolTry.KolPln(Cellule, Lin)).HNReport
                                        End If
                                    Else
                                        If Col = 6 Then
                                            SubCpt = SubCpt - ClsVac.lstVac(.SolTry.KolPln(Cellule, Lin)).HNReport
                                        End If
                                    End If
                                Case 3
                                    Col00 = .JrsPln(Col).Day
                                    If Col >= Col00 Then
                                        SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 0)
                                    Else
                                        SubCpt = 0
                                    End If
                                Case 4
                                    If CycleMensuel Then
                                        If ModèleCyclique Then
                                            If Col > ClsByc.DerColOtt Then
                                                SubCpt = SubCpt - .CptTry(ClsByc.DerColOtt, Lin, 0)
                                            Else
                                                If Col >= ClsByc.PreColOtt Then
                                                    SubCpt = SubCpt - .CptTry(ClsByc.PreColOtt - 1, Lin, 0)
                                                Else
                                                    SubCpt = 0
                                                End If
                                            End If
                                        Else
                                            SubCpt = SubCpt - .CptTry(ClsByc.PreColOtt - 1, Lin, 0)
                                        End If
                                    Else
                                        Col00 = .JourDuCycle(Col)
                                        If Col >= Col00 Then
                                            SubCpt = SubCpt - .CptTry(Col - Col00, Lin, 0)
                                        End If
                                    End If
                                Case 5
                                    SubCpt = .CptConsec_PourFormYllTry(Col, Lin, 0)
                            End Select
                        End If
                    End If

                    ' Type 5 red mark: a non-empty SolTry cell followed, at the folded next
                    ' column, by an empty one; the last visible column is always marked.
                    If TypeCompt = 5 Then
                        If .SolTry.KolPln(Cellule, Lin) <> ClsVac.Id_TouVa Then
                            If Col < FinColYll Then
                                Ccll = Col + 1
                                If ModèleCyclique Then
                                    If Ccll < ClsByc.PreColOtt Then
                                        Ccll += JrsParCyc
                                    Else
                                        If Ccll > ClsByc.DerColOtt Then
                                            Ccll -= JrsParCyc
                                        End If
                                    End If
                                End If
                                If .SolTry.KolPln(Ccll, Lin) = ClsVac.Id_TouVa Then
                                    LblLLC(Col, Lin).ForeColor = Color.Red
                                Else
                                    LblLLC(Col, Lin).ForeColor = Color.Black
                                End If
                            Else
                                LblLLC(Col, Lin).ForeColor = Color.Red
                            End If
                        End If
                    End If

                    If (.SolTry.KolPln(Cellule, Lin) <> ClsVac.Id_TouVa) Or InitCpT Then
                        LblLLC(Col, Lin).Text = MnsEnStringLit(SubCpt)
                    End If
                    CptTot(Col) += Math.Abs(SubCpt)

                End With
            Next
        Next
        If (VoirTotJ = True Or VoirTotN = True) Then
            For Col As Integer = premCol To dernCol
                LblTot(Col).ForeColor = Color.Black
                Select Case TypeCompt
                    Case 2
                        If ClsYll.JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                            LblTot(Col).ForeColor = Color.Red
                        End If
                    Case 3
                        If ClsYll.JrsPln(Col).AddDays(1).Day = 1 Then
                            LblTot(Col).ForeColor = Color.Red
                        End If
                    Case 4
                        ' Type 4 red mark on column MargeCyc + JrsParCyc - 1, whatever the cycle
                        ' kind.
                        If Col = MargeCyc + JrsParCyc - 1 Then
                            LblTot(Col).ForeColor = Color.Red
                        End If
                End Select
                If CptTot(Col) = 0 Then
                    LblTot(Col).Text = ""
                Else
                    LblTot(Col).Text = MnsEnStringLit(CptTot(Col))
                    Dim OldFont As Font = LblTot(Col).Font
                    If LblTot(Col).Text.Length > 6 Then
                        LblTot(Col).Font = New Font("Arial Narrow", TailleFontYllLblJrs + 2, FontStyle.Regular)
                    Else
                        LblTot(Col).Font = New Font("Lucida Console", TailleFontYllLblJrs + 1, FontStyle.Regular)
                    End If
                    If OldFont IsNot Nothing Then OldFont.Dispose()
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' AfficherReport selects the AR variant with HTReport-type adjustments; both only display, and
    ''' Rafraichir_Compteurs recomputes first.
    ''' </summary>
    Public Sub Afficher_Compteurs()
        If My_Settings_AfficherReport Then
            Afficher_Compteurs_AR()
        Else
            Afficher_Compteurs_SR()
        End If
    End Sub

    ''' <summary>
    ''' Recompute every LLcPln counter in ClsYll, then display.
    ''' </summary>
    Public Sub Rafraichir_Compteurs()
        ClsYll.MAJALL_Compt()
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
    ''' Recompute the Try counters, then display.
    ''' </summary>
    Public Sub Rafraichir_ComptTry()
        ClsYll.MAJALL_ComptTry()
        Afficher_ComptTry()
    End Sub

#End Region

    ''' <summary>
    ''' Redraws one line's Défaut borders after a control run. Outside the selection only borders
    ''' change; inside it, an empty cell with a Défaut flag gets its out-of-selection colors through
    ''' Effacer_BttnLLc, an empty cell without flag the selection colors, and a task cell only its
    ''' border.
    ''' </summary>
    Public Sub BordurLinOfContrôl(Lin As Integer)
        'Remettre les bordures
        CadreColForYll(PremKoyll, DernKoyll)
        For j As Integer = DebColYll To PremKoyll - 1
            Bordure_BttnLlc(j, Lin)
        Next
        For j As Integer = PremKoyll To DernKoyll
            With ClsYll.LLcPln(j, Lin)
                If .IdTask = ClsVac.Id_TouVa Then                'Tache '00-VIDE','SANS AFF', 'Sans Affectation'(sans Ssss acccent )
                    If .DéfautCompt Or .DéfautAttrib Or .DéfautReg Then
                        Effacer_BttnLLc(j, Lin)
                    Else
                        Colorer_BttnLLc(j, Lin)
                    End If
                Else
                    Bordure_BttnLlc(j, Lin)
                End If
            End With
        Next
        For j As Integer = DernKoyll + 1 To FinColYll
            Bordure_BttnLlc(j, Lin)
        Next
    End Sub

    Public Sub BordurOfContrôl()
        For i As Integer = 0 To LiDYllMax - 1
            BordurLinOfContrôl(i)
        Next
    End Sub

    ''' <summary>
    ''' Controls the week of one line around Col, passing MessOk through, then redraws that line's
    ''' borders.
    ''' </summary>
    Public Sub ContrôlLinWeek_LLcPln(Col As Integer, Lin As Integer, MessOk As Boolean)
        ClsYll.ContrôlLinWeek(Col, Lin, MessOk)
        BordurLinOfContrôl(Lin)
    End Sub

    ''' <summary>
    ''' Controls the week around col for every line, with messages, and redraws all borders.
    ''' </summary>
    Public Sub ContrôlWeek_LLcPln(col As Integer)
        ClsYll.ContrôlWeek(col, True)
        BordurOfContrôl()
    End Sub

    ''' <summary>
    ''' Outside the cyclic model, a request for the whole grid 0..ColMaxYll is narrowed to
    ''' PreColOtt..DerColOtt; borders are redrawn for every line afterwards.
    ''' </summary>
    Public Sub ContrôlZon_LLcPln(colDeb As Integer, ColFin As Integer)
        If ModèleCyclique = False Then
            If colDeb = 0 And ColFin = ColMaxYll Then
                colDeb = ClsByc.PreColOtt
                ColFin = ClsByc.DerColOtt
            End If
        End If
        CadreColForYll(colDeb, ColFin)
        ClsYll.ContrôlZon(colDeb, ColFin)
        BordurOfContrôl()
    End Sub

    ''' <summary>
    ''' Same narrowing, but with FormMES on ChoixTitre 4 the selection PremKoyll..DernKoyll is
    ''' controlled instead of the range. Borders are not redrawn here; AllRefresh redraws the cells
    ''' right after.
    ''' </summary>
    Public Sub ContrôlZon_IFnoSel(colDeb As Integer, ColFin As Integer)
        If ModèleCyclique = False Then
            If colDeb = 0 And ColFin = ColMaxYll Then
                colDeb = ClsByc.PreColOtt
                ColFin = ClsByc.DerColOtt
            End If
        End If
        CadreColForYll(colDeb, ColFin)
        If FormMES IsNot Nothing Then
            If FormMES.ChoixTitre = 4 Then
                ClsYll.ContrôlZon(PremKoyll, DernKoyll)
            Else
                ClsYll.ContrôlZon(colDeb, ColFin)
            End If
        Else
            ClsYll.ContrôlZon(colDeb, ColFin)
        End If


    End Sub

    ''' <summary>
    ''' Lines outside 0..LiDYllMax - 1 are ignored.
    ''' </summary>
    Public Sub ContrôlLin_LLcPln(Lin As Integer, MessOk As Boolean)
        If Lin > -1 And Lin < LiDYllMax Then
            ClsYll.ContrôlLin(Lin, MessOk)
            BordurOfContrôl()
        End If
    End Sub

    ''' <summary>
    ''' With FormMES on ChoixTitre 4 the line is controlled silently and then the selection zone; in
    ''' every other case the line alone, with messages.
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
    ''' Redraws one visible column with input disabled and restored to its previous state. The week
    ''' control that follows runs on ColCellEC, the current cell's column, not on col.
    ''' </summary>
    Public Sub Rafraichir_Colonne(col As Integer)
        If col >= DebColYll And col <= FinColYll Then
            Dim PeutRafraichir As Boolean = SaisieActive
            SaisieActive = False
            For j As Integer = 0 To LiDYllMax - 1
                Rafraichir_BttnLLc(col, j)
                Colorer_LblLLc(col, j)
            Next
            SaisieActive = PeutRafraichir
            ContrôlWeek_LLcPln(ColCellEC)
            Colorer_BttnPrs(col)
            Colorer_LblJrs(col)
        End If
    End Sub

    Public Sub RefreshAll_ModulEnComm()
        If FormYNT IsNot Nothing Then
            FormYNT.AllRefresh()
        End If
        If FormYTT IsNot Nothing Then
            FormYTT.Rafraichir_CptAtt()
        End If

        If FormDgt IsNot Nothing Then
            FormDgt.VAptitudes()
        End If

        If FormDYS IsNot Nothing Then
            FormDYS.Vaptitudes()
        End If

    End Sub
    ''' <summary>
    ''' Rewrites the current column and, in the cyclic model, its twins one cycle away, then
    ''' recomputes counters once for all of them.
    ''' </summary>
    Public Sub RefreshAll_ColEnCours()
        Ecrire_BttnPrs(ColCellEC)
        Rafraichir_Colonne(ColCellEC)

        If ModèleCyclique Then
            If Not ColCellEC + JrsParCyc > ColMaxYll Then
                Ecrire_BttnPrs(ColCellEC + JrsParCyc)
                Rafraichir_Colonne(ColCellEC + JrsParCyc)
            End If

            If ColCellEC - JrsParCyc >= 0 Then
                Ecrire_BttnPrs(ColCellEC - JrsParCyc)
                Rafraichir_Colonne(ColCellEC - JrsParCyc)
            End If
        End If
        Rafraichir_Compteurs()
    End Sub
    ''' <summary>
    ''' Marks the other forms for recalculation and closes the linked forms, clearing each global
    ''' reference so later Nothing checks treat them as closed.
    ''' </summary>
    Public Sub FermForm()
        RecalFormDgt = True
        RecalFormVac = True
        RecalFormGnt = True
        If FormYNT IsNot Nothing Then
            FormYNT.Close()
        End If
        FormYNT = Nothing
        If FormYTT IsNot Nothing Then
            FormYTT.Close()
        End If
        FormYTT = Nothing
        If FormLLy IsNot Nothing Then
            FormLLy.Close()
        End If
        FormLLy = Nothing
        If FormCop IsNot Nothing Then
            FormCop.Close()
        End If
        FormCop = Nothing
        If FormMES IsNot Nothing Then
            FormMES.Close()
        End If
        FormMES = Nothing
    End Sub
    ''' <summary>
    ''' Stops the background task through ClsYll and clears the global FormYll reference.
    ''' </summary>
    Private Sub Form_Yll_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ClsYll.TacheDeFond_Close()
        FormYll = Nothing
    End Sub
    ''' <summary>
    ''' Keeps FormYNT docked on the left, LarFormANT wide, and FormYTT on the right edge whenever
    ''' this form moves.
    ''' </summary>
    Private Sub Form_Yll_LocationChanged(sender As Object, e As EventArgs) Handles MyBase.LocationChanged
        If FormYNT IsNot Nothing Then
            FormYNT.Location = New Point(Me.Location.X - LarFormANT, Me.Location.Y)
            FormYNT.Activate()
        End If
        If FormYTT IsNot Nothing Then
            FormYTT.Location = New Point(Me.Location.X + Me.Size.Width, Me.Location.Y)
            FormYTT.Activate()
        End If
    End Sub
    Public Sub Colorer_Me()
        Me.BackColor = QlsClr.ThèmEnCours.BCoulFormYll
        Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
    End Sub
    ''' <summary>
    ''' Headers are found with the same Sunday walk and slot rule as at creation; with Plantempo set
    ''' they take a 3D border and the form colors instead of the header colors.
    ''' </summary>
    Public Sub Colorer_AllLblOTT()
        Dim NoLbl As Integer
        For Jr As Integer = DebColYll To FinColYll
            If ClsYll.JrsPln(Jr).DayOfWeek = DayOfWeek.Sunday Then
                NoLbl = Math.Ceiling((Jr + 1) / 7) - 1
                With LblOTT(NoLbl)
                    If ClsYll.Plantempo Then
                        .BorderStyle = BorderStyle.Fixed3D
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYll
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYll
                    Else
                        .BorderStyle = BorderStyle.FixedSingle
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
                    End If
                End With
            End If
        Next
    End Sub

    Private Sub Form_YLL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Image 0 in reduced view, 1 otherwise.
    ''' </summary>
    Private Sub Motif_BttnRéduct()
        If My.Settings.FormYllReduct Then
            BttnRéduct.ImageIndex = 0
        Else
            BttnRéduct.ImageIndex = 1
        End If
    End Sub
    ''' <summary>
    ''' Toggles reduced view: the line gap SautLblYll shrinks to 2 pixels or grows back to
    ''' LblLLC_Hau + 8, and every grid form is redrawn and repositioned. Scrolling goes back to the
    ''' origin first, any failure ignored, so the new locations are not offset by a scroll position.
    ''' </summary>
    Public Sub Réduct_FORM()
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
            If FormYNT IsNot Nothing Then FormYNT.Dessiner()
            If FormYTT IsNot Nothing Then FormYTT.dessiner()
            RecalFormLLy = True
            ' FormCop is placed 10 pixels below this form.
            If FormCop IsNot Nothing Then FormCop.Location = New Point(0, FormYll.Location.Y + FormYll.Size.Height + 10)
            RecalFormDgt = True
            RecalFormGnt = True
            RecalFormVac = True
            PosiForm()
        End If
        Motif_BttnRéduct()
    End Sub
    ''' <summary>
    ''' The menu check mark follows the new reduced-view setting.
    ''' </summary>
    Private Sub BttnRéduct_Click(sender As Object, e As EventArgs) Handles BttnRéduct.Click
        Réduct_FORM()
        Form_AIN.TSMI_FormRéduct.Checked = My.Settings.FormYllReduct
    End Sub

    Private Sub Refresh_BttnRéduct()
        With Me.BttnRéduct
            .Location = New Point(0, 2)
            .Size = New Size(30, LblOtt_Hau - 2)
        End With
        Motif_BttnRéduct()
    End Sub

    Public Sub ColorLin_BttnLLc(Lin As Integer)
        Dim premCol As Integer
        Dim dernCol As Integer
        If ModèleCyclique Then
            premCol = DebColYll
            dernCol = FinColYll
        Else
            premCol = ClsByc.PreColOtt
            dernCol = ClsByc.DerColOtt
        End If
        CadreColForYll(premCol, dernCol)
        For Col As Integer = premCol To dernCol
            Colorer_BttnLLc(Col, Lin)
        Next
    End Sub

    Public Sub ColorAll_BttnLLc()
        For Lin As Integer = 0 To LiDYllMax - 1
            ColorLin_BttnLLc(Lin)
        Next
    End Sub
    Public Sub ColorLin_LblLLc(Lin As Integer)
        Dim premCol As Integer
        Dim dernCol As Integer
        If ModèleCyclique Then
            premCol = DebColYll
            dernCol = FinColYll
        Else
            premCol = ClsByc.PreColOtt
            dernCol = ClsByc.DerColOtt
        End If
        CadreColForYll(premCol, dernCol)
        For Col As Integer = premCol To dernCol
            Colorer_LblLLc(Col, Lin)
        Next
    End Sub

    ''' <summary>
    ''' Recolors counter labels only for lines whose DgtRen flag is set.
    ''' </summary>
    Public Sub ColorAll_ComptNoPEC()

        For i As Integer = 0 To LiDYllMax - 1
            If ClsYll.DgtRen(i) Then
                ColorLin_LblLLc(i)
            End If
        Next
    End Sub

    Public Sub ColorAll_LblLLc()
        For Lin As Integer = 0 To LiDYllMax - 1
            ColorLin_LblLLc(Lin)
        Next
    End Sub
    ''' <summary>
    ''' Total label fore colors: black, red on period ends as in Colorer_LblLLc; type 5 gets no mark
    ''' here.
    ''' </summary>
    Public Sub ColorAll_LblTot(PreCol As Integer, DerCol As Integer)
        For Col As Integer = PreCol To DerCol
            LblTot(Col).ForeColor = Color.Black
            Select Case TypeCompt
                Case 2
                    If ClsYll.JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                        LblTot(Col).ForeColor = Color.Red
                    End If
                Case 3
                    If ClsYll.JrsPln(Col).AddDays(1).Day = 1 Then
                        LblTot(Col).ForeColor = Color.Red
                    End If
                Case 4
                    If Col = ClsByc.DerColOtt Then
                        LblTot(Col).ForeColor = Color.Red
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Reapplies the current theme to the form and every visible control, and clears the palette
    ''' target.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_AllLblOTT()                                                                       'Entéte des semaines OTTx.xx
        ColorAll_BttnPrs(DebColYll, FinColYll)                                                                 'Initiale des gestionnaires                     
        For ligne As Integer = 0 To LiDYllMax - 1
            For col As Integer = DebColYll To FinColYll

                Colorer_BttnLLc(col, ligne)
                Colorer_LblLLc(col, ligne)
            Next
        Next
        ColorAll_LblTot(DebColYll, FinColYll)


        ColorAll_LblJrs(DebColYll, FinColYll)
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stores the edited theme in the list under the current theme id and saves it, then repaints
    ''' only what the edited color affects, chosen by ControlNameSelected, open linked forms
    ''' included.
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
                If FormYNT IsNot Nothing Then FormYNT.Colorer_Me()
                If FormYTT IsNot Nothing Then FormYTT.Colorer_Me()
                If FormLLy IsNot Nothing Then FormLLy.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()
            Case "LblOTT"
                Colorer_AllLblOTT()
                ColorAll_BttnLLc()
                If FormDgt IsNot Nothing Then FormDgt.Colorer_PanelHebdo()
                If FormLLy IsNot Nothing Then FormLLy.Colorer_PanelHebdo()
            Case "BttnLLc"
                ColorAll_BttnLLc()
                If Not ClsYll.ZoneSelect_Only Then
                    Colorer_BttnZoneSol_Only()
                End If

                Colorer_AllLblOTT()
                ' A current cell inside PreColOtt..DerColOtt repaints the manager buttons when it
                ' is selected, or FormYNT's consecutive tasks when it is on or after ColAuj.
                If (ColCellEC >= ClsByc.PreColOtt And ColCellEC <= ClsByc.DerColOtt) Then  'Zone Prestation
                    If ColCellEC >= PremKoyll And ColCellEC <= DernKoyll Then  'Zone Prestation
                        ColorAll_BttnPrs(DebColYll, FinColYll)
                    Else
                        If ColCellEC >= ClsByc.ColAuj Then
                            If FormYNT IsNot Nothing Then FormYNT.ColorAll_VacConsec()           'Vacation consecutives dans Form_YNT
                        End If
                    End If
                End If
                If FormLLy IsNot Nothing Then
                    FormLLy.Rafraichir_CheckLibre()
                    FormLLy.Colorer_BttnVac()
                    FormLLy.Colorer_PanelHebdo()
                End If
                If FormDgt IsNot Nothing Then
                    FormDgt.Colorer_LblVAttrib_NF()
                    FormDgt.Colorer_PanelHebdo()
                End If

            Case "LblLLc"
                ColorAll_LblLLc()
                If FormLLy IsNot Nothing Then FormLLy.Colorer_PanelJour()
            Case "LblJrs"
                ColorAll_LblJrs(DebColYll, FinColYll)
                ColorAll_LblTot(DebColYll, FinColYll)
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Opens palette 1 and, if confirmed, sets the back or fore color (per CoulForB) of the theme
    ''' element for the last clicked control group to ChoiCoul; cells and day labels use the element
    ''' their current coloring comes from. Nothing is applied when no group is selected.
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
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same as PAL1_TSMI_Click with palette 2.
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
        If ControlNameSelected <> "" Then MAJ_Thème()

    End Sub

    ''' <summary>
    ''' A click on the form background makes the form colors the palette target.
    ''' </summary>
    Private Sub Form_YLL_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ControlNameSelected = "Form_YLL"
    End Sub
End Class
