' Edits one Gnt record taken from OBase.ClsGnt.lstGnt. For each vacation in OBase.ClsVac it sets
' how many are required, either through count boxes beside name labels or, when
' My.Settings.FGntPrime is off, through compacted combo rows; each change is saved through
' OBase.ClsGnt and the other open forms are then refreshed. Beside the rows it draws a stacked bar
' chart of each required vacation's time ranges, shows competence counts per row, and can open a
' summary grid of day, week and period totals. After every change to the requirement,
' Rafraichir_BttnMissOk runs a quick count test and, if that passes, starts a BackgroundWorker
' whose recursive search tries to place the required vacations on lines holding the matching
' aptitude; the outcome is shown as BttnMissOk's image. The SaisieActive flag is shared by every
' handler: code that fills controls itself turns it off first so its own changes are not saved
' back as edits.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel

Public Class Form_GNT
    ''' <summary>
    ''' Balloon tooltips, created only by BullAide_init when My.Settings.InfoBulles is set;
    ''' BullAide_Flexib checks for Nothing before using it.
    ''' </summary>
    Private BullAide As System.Windows.Forms.ToolTip = Nothing
    Private Const MaxCll As Integer = 23
    ''' <summary>
    ''' The Gnt being shown, taken from OBase.ClsGnt.lstGnt at OBase.ClsGnt.Id_Gnt by Montrer_Fiche,
    ''' the navigation buttons, ComboGnt and the add and delete buttons; the VoW handlers assign it
    ''' back into that list slot before saving.
    ''' </summary>
    Private GntId As OBase.Stc_Gnt
    ''' <summary>
    ''' Worker of the latest competence search; Rafraichir_BttnMissOk replaces it on each new check,
    ''' and the completion handler ignores every other worker.
    ''' </summary>
    Private TestDeFond As BackgroundWorker
    ''' <summary>
    ''' Worker running the search on the current thread, so each search reads its own cancel
    ''' request.
    ''' </summary>
    <ThreadStatic()>
    Private Shared TravailFond As BackgroundWorker
    ''' <summary>
    ''' True from the start of a search until its completion handler runs; clearing it makes the
    ''' running recursion unwind. It is also cleared when a new check abandons the old worker and
    ''' when the form closes.
    ''' </summary>
    Public TestEnCours As Boolean
    ''' <summary>
    ''' Search state, also used as an offset into BttnMissOk's images: 2 while a search runs, 1 once
    ''' a placement is found or nothing is required, 0 when the count test fails or the search finds
    ''' nothing. The recursion also reads 1 as the signal for every level to stop.
    ''' </summary>
    Private SubIndex As Integer
    ''' <summary>
    ''' Input gate read by every value-changed handler; while the form fills its own combos and
    ''' count boxes it is False, so those changes are not taken as user edits and saved back.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' True once Afficher_GroupBil has laid out the summary grid; ComboReqVis_Redim clears it so
    ''' the next refresh lays the grid out again for the current rows.
    ''' </summary>
    Private GroupBilPrêt As Boolean
    ''' <summary>
    ''' Last state applied by Verrouillage; while True, Rafraichir_GroupVoW leaves CheckVoW as
    ''' Verrouillage set it.
    ''' </summary>
    Private Verrouilled As Boolean
    ''' <summary>
    ''' Horizontal extension: when False, Dimmensionner_1 and Dimmensionner_2 give the form only the
    ''' width of the left panel or of the row title.
    ''' </summary>
    Private ExtensHOk As Boolean
    ''' <summary>
    ''' Vertical extension: when False, the form stops just below CheckVoW and the rows are cut off.
    ''' </summary>
    Private ExtensVOk As Boolean
    ''' <summary>
    ''' Shows the seven day columns of the summary grid.
    ''' </summary>
    Private ExtensBil1Ok As Boolean
    ''' <summary>
    ''' Shows the week and period total columns; with either grid flag set, the form widens to the
    ''' grid.
    ''' </summary>
    Private ExtensBil2Ok As Boolean
    '-----------------
    Public UpDoV() As NumericUpDown = New NumericUpDown(19) {}
    ''' <summary>
    ''' Row arrays hold one control per row, indices 0 to 19. LblReq is filled only in the FGntPrime
    ''' layout and ComboReq only in the other, and the code reaching them branches on that setting
    ''' first.
    ''' </summary>
    Private LblReq() As Label = New Label(19) {}
    ''' <summary>
    ''' Per row, the count of available holders of the vacation's competence, pink when below the
    ''' required count and green otherwise.
    ''' </summary>
    Private LblCompét() As Label = New Label(19) {}
    ''' <summary>
    ''' Summary grid, indexed by vacation rather than by combo row: LblReqBil holds the names,
    ''' ValTotSem and ValCptSem the week count and weighted total, ValTotMois and ValCptMois the
    ''' same over the period columns.
    ''' </summary>
    Private LblReqBil() As Label = New Label(19) {}
    Private ValTotSem() As Label = New Label(19) {}
    Private ValCptSem() As Label = New Label(19) {}
    Private ValTotMois() As Label = New Label(19) {}
    Private ValCptMois() As Label = New Label(19) {}
    ''' <summary>
    ''' 21 slots: index 20 is used when all 20 rows hold a required vacation, since Nbr_ComboReqVis
    ''' then points past them, and Verrouillage walks up to RangDerAct + 1.
    ''' </summary>
    Private ComboReq() As ComboBox = New ComboBox(20) {}
    ''' <summary>
    ''' Names given to the row controls at creation; Index_UpDoV and Index_ComboReq compare a
    ''' sender's Name with these to find its row.
    ''' </summary>
    Private UpDoV_Name() As String = New String(19) {}
    Private ComboReq_Name() As String = New String(20) {}
    ''' <summary>
    ''' Text of each combo as left by the last Rafraichir_AllComboReq. It tells which vacation a row
    ''' held before the user's pick, and it is written back when that pick is refused.
    ''' </summary>
    Private ComboTextBack() As String = New String(20) {}
    ''' <summary>
    ''' Indexed by vacation; -1 marks a vacation with no requirement. CompétInsuff reads these
    ''' values, so the competence labels must be refreshed before it runs.
    ''' </summary>
    Private CompétAll() As Integer = New Integer(19) {} ' stocke nombre total en compétence pour une tâche
    ''' <summary>
    ''' Titles of the seven day columns, taken from the names of the first seven entries of lstGnt.
    ''' </summary>
    Private TitreJour() As Label = New Label(6) {}
    ''' <summary>
    ''' Required count per day (first index, 0 to 6) and per vacation (second index); each cell
    ''' carries its vacation's chart colour.
    ''' </summary>
    Private ValReq(6, 19) As Label
    ''' <summary>
    ''' Weighted totals: indices 0 to 6 for each day, 7 for the seven days together, 8 for the
    ''' period columns.
    ''' </summary>
    Private ValCptJour() As Label = New Label(8) {}
    Private TitrTotSem, TitrTotMois, TitrComptSem, TitrComptMois, TitrTotJour As Label

    ''' <summary>
    ''' Inset of each day cell inside its column; a cell is TitreJour_Lar minus twice this value
    ''' wide, so it sits centred under its title.
    ''' </summary>
    Private Décot As Integer
    ''' <summary>
    ''' Left edge of the summary grid, to the right of the panel and the chart; set once in the
    ''' constructor.
    ''' </summary>
    Private LblReqBil_PosX As Integer
    ''' <summary>
    ''' Vertical step between rows; row i sits at VMarge + (i + 1) × VEcart.
    ''' </summary>
    Private VEcart As Integer
    Private VMarge As Integer = 0 'décallage vers le bas des articles sous le bouton
    Private ComboReq_Lar As Integer
    Private TitreJour_Lar As Integer
    Private ComboReq_Hau As Integer
    Private UpDoReq_Lar As Integer
    Private LblComp_Lar As Integer
    Private LblComp_Hau As Integer
    Private PanelJour_Lar As Integer
    Private PanelJour_Hau As Integer
    Private Ecart_LblDensit1 As Integer
    Private Ecart_BttnGNTSuiv As Integer
    Private Ecart_BttnExtensV As Integer
    Private BttnExtensH_Lar As Integer
    Private BttnExtensH_Hau As Integer
    Private BttnExtensB_Lar As Integer
    Private BttnExtensB_Hau As Integer
    Private ComboGnt_LocX As Integer
    Private ComboGnt_LocY As Integer
    Private BttnAjoutGNT_Hau As Integer
    Private ChartHrs_Lar As Integer
    Private ChartHrs_Hau As Integer
    Private Inter1 As Integer
    Private Inter2 As Integer
    Private Inter3 As Integer
    ''' <summary>
    ''' Target of the palette menu items, set by the MouseDown handlers of the form, PanelJour and
    ''' CheckVoW; MAJ_Thème and the palette handlers choose their branch from it.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' In the combo layout, the index of the blank row that follows the required ones; the chart
    ''' height, the grid height and the form height are all measured down to it.
    ''' </summary>
    Private Nbr_ComboReqVis As Integer = 1
    Private MargeCombo As Integer = 16
    ''' <summary>
    ''' Extra width (FramMargeH) and height (FramMargeV) added around the content when the form is
    ''' sized.
    ''' </summary>
    Private FramMargeH As Integer = 26
    Private FramMargeV As Integer = 34
    Private Marge_ReqBil As Integer
    Private Ecart_BilTot As Integer
    ''' <summary>
    ''' Nbr_ComboReqVis as it stood when Rafraichir began; ComboReqVis_Redim compares the two to
    ''' detect a change in the number of rows.
    ''' </summary>
    Private Old_ComboReqVis As Integer
    Private TailleFont7, TailleFont8, TailleFont9, TailleFont10 As Integer
    Private TailleFont11, TailleFont12, TailleFont13 As Integer
    ''' <summary>
    ''' Display scale copied from OBase.CoeffMissAff. Most dimensions and font sizes are multiplied
    ''' by it, and Colorer_BttnMissOk uses it to choose an image size.
    ''' </summary>
    Private CoeffAff As Single

    ''' <summary>
    ''' Win32 imports used by Redraw3DBorder to draw over the whole window, frame included, and not
    ''' only the client area.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Paint handler that the constructor attaches to the buttons; after each paint it draws a
    ''' raised 3D edge over the button's own bounds.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As System.Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    Private Sub Panel_PaintRaised(ByVal sender As System.Object, ByVal e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.RaisedInner)
    End Sub

    ''' <summary>
    ''' Called on every Paint of the form. GetWindowDC returns a context for the whole window, so
    ''' the raised edge drawn from (0,0) with the form's full Width and Height follows the outer
    ''' frame. The context is handed back with ReleaseDC after the Graphics is disposed.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    ' Redraw border inside window
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Form_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub

    ''' <summary>
    ''' Reopens both extensions without resizing; callers follow it with Dimmensionner so the new
    ''' size takes effect.
    ''' </summary>
    Public Sub FullScreen()
        ExtensHOk = True
        ExtensVOk = True
    End Sub

    ''' <summary>
    ''' Sets the tooltip of all 20 competence labels. The maximum-activity text is appended when VoW
    ''' is on for the current mode (ModAVoW in the ModAll mode, ModYVoW otherwise);
    ''' Rafraichir_GroupVoW calls this after each change of that flag.
    ''' </summary>
    Public Sub BullAide_Flexib()
        If BullAide Is Nothing Then
            Exit Sub
        End If
        With BullAide
            If OBase.ModAll Then
                If GntId.ModAVoW Then
                    Dim i As Integer
                    For i = 0 To 19 Step 1
                        .SetToolTip(LblCompét(i), LBase.FormGNT_NbreCompét_Txt & "  { " & LBase.FormGNT_Activité_Max_Txt & " }")
                    Next i
                Else
                    Dim i As Integer
                    For i = 0 To 19 Step 1
                        .SetToolTip(LblCompét(i), LBase.FormGNT_NbreCompét_Txt)
                    Next i
                End If
            Else
                If GntId.ModYVoW Then
                    Dim i As Integer
                    For i = 0 To 19 Step 1
                        .SetToolTip(LblCompét(i), LBase.FormGNT_NbreCompét_Txt & "  { " & LBase.FormGNT_Activité_Max_Txt & " }")
                    Next i
                Else
                    Dim i As Integer
                    For i = 0 To 19 Step 1
                        .SetToolTip(LblCompét(i), LBase.FormGNT_NbreCompét_Txt)
                    Next i
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Disposes any earlier tooltip before making a new one, so calling it again leaves only one
    ''' tooltip attached. With InfoBulles off, BullAide stays Nothing.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New System.Windows.Forms.ToolTip
            With BullAide
                ' Set up the delays for the ToolTip.
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True ' Force the ToolTip text to be displayed whether Or Not the form Is active.
                .SetToolTip(BttnMissOk, LBase.FormGNT_BttnMissOkAid_Txt)
                .SetToolTip(CheckVoW, LBase.FormGNT_Aid_Flexib_Txt)
                .SetToolTip(LblDom, LBase.FormGNT_Aid_Interval_Txt)
                .SetToolTip(LblVirg, LBase.FormGNT_Aid_Interval_Txt)
                .SetToolTip(LblCroc, LBase.FormGNT_Aid_Interval_Txt)
                .SetToolTip(UpDoMaxReq, LBase.FormGNT_Aid_Interval_Txt)
                .SetToolTip(UpDoMinReq, LBase.FormGNT_Aid_Interval_Txt)
            End With
            ' The competence label tips depend on the VoW flag, so BullAide_Flexib sets them
            ' apart.
            BullAide_Flexib()
        End If
    End Sub

    ''' <summary>
    ''' Scales any image to a fixed 14 by 12 pixel bitmap.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal InputImage As Image) As Image
        Return New Bitmap(InputImage, New Size(14, 12)) 'variable en points
    End Function

    ''' <summary>
    ''' Builds the form in a fixed order: metrics scaled by CoeffAff first, then the summary titles
    ''' (which IniLang labels), then the panel layout, then VMarge from Titr_VacReq's position, and
    ''' only then the 20 rows, whose Y positions use VMarge. My.Settings.FGntPrime chooses here
    ''' whether name labels or combos are created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        OBase.Set_BttnSys(BttnAjoutGNT, Color.Gainsboro)
        OBase.Set_BttnSys(BttnSupprGNT, Color.Gainsboro)
        'Associe la procedure Bttn_Paint3D  à l'evènement Paint des bouttons
        AddHandler BttnAjoutGNT.Paint, AddressOf Me.Bttn_Paint3D
        AddHandler BttnSupprGNT.Paint, AddressOf Me.Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Me.Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Me.Bttn_Paint3D
        AddHandler BttnRedim.Paint, AddressOf Me.Bttn_Paint3D
        AddHandler BttnExtensBil1.Paint, AddressOf Me.Bttn_Paint3D
        AddHandler BttnExtensBil2.Paint, AddressOf Me.Bttn_Paint3D
        AddHandler PanelJour.Paint, AddressOf Me.Panel_PaintRaised
        Me.Visible = False
        TestEnCours = False
        ExtensHOk = True
        ExtensVOk = True
        Verrouilled = False
        PanelJour.Location = New Point(10, 10)
        '--------------------------------------------------------------------------------

        CoeffAff = OBase.CoeffMissAff
        ' Design sizes are multiplied by CoeffAff and rounded by CInt; with CoeffAff 0.8,
        ' ComboReq_Lar is 96 × 0.8 = 76.8, stored as 77.
        TailleFont9 = CInt(9.0F * CoeffAff)
        TailleFont10 = CInt(10.0F * CoeffAff)
        TailleFont11 = CInt(11.0F * CoeffAff)
        TailleFont12 = CInt(12.0F * CoeffAff)
        TailleFont13 = CInt(13.0F * CoeffAff)
        ChartHrs_Lar = CInt(500.0F * CoeffAff)

        ComboReq_Lar = CInt(96.0F * CoeffAff)
        ComboReq_Hau = CInt(25.0F * CoeffAff)
        UpDoReq_Lar = CInt(40.0F * CoeffAff)
        LblComp_Lar = CInt(24.0F * CoeffAff)
        LblComp_Hau = CInt(20.0F * CoeffAff)
        VEcart = CInt(30.0F * CoeffAff)
        Ecart_LblDensit1 = CInt(48.0F * CoeffAff)
        Ecart_BttnGNTSuiv = CInt(5.0F * CoeffAff)
        Ecart_BttnExtensV = CInt(6.0F * CoeffAff)

        BttnExtensH_Lar = CInt(30.0F * CoeffAff)
        BttnExtensH_Hau = CInt(24.0F * CoeffAff)
        BttnExtensB_Lar = CInt(25.0F * CoeffAff)
        BttnExtensB_Hau = CInt(23.0F * CoeffAff)
        ComboGnt_LocX = CInt(10.0F * CoeffAff)
        ComboGnt_LocY = CInt(10.0F * CoeffAff)
        BttnAjoutGNT_Hau = CInt(28.0F * CoeffAff)
        PanelJour_Lar = CInt(180.0F * CoeffAff)
        TitreJour_Lar = CInt(80.0F * CoeffAff)
        Décot = CInt(20.0F * CoeffAff)

        ' The grid starts after the panel, the chart's width and a gap of 20 scaled units; at
        ' CoeffAff 1 this is 10 + 180 + 500 + 20 = 710.
        LblReqBil_PosX = CInt(PanelJour.Location.X + PanelJour_Lar + ChartHrs_Lar + 20.0F * CoeffAff)
        ' Fix truncates before CInt, so these gaps round down: 8 × 0.8 = 6.4 gives 6, and 14 × 0.8
        ' = 11.2 gives 11.
        Inter1 = CInt(Fix(8.0F * CoeffAff))
        Inter2 = CInt(Fix(14.0F * CoeffAff))
        Inter3 = CInt(Fix(4.0F * CoeffAff))

        Marge_ReqBil = CInt(60.0F * CoeffAff) ' positionne la Ligne à son extension maximale
        Ecart_BilTot = CInt(20.0F * CoeffAff)
        LblDom.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        LblVirg.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        LblCroc.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)

        UpDoMinReq.Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
        UpDoMinReq.AutoSize = True
        UpDoMinReq.Size = New Size(UpDoReq_Lar, ComboReq_Hau)

        UpDoMaxReq.Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
        UpDoMaxReq.AutoSize = True
        UpDoMaxReq.Size = New Size(UpDoReq_Lar, ComboReq_Hau)
        ' The summary titles must exist before IniLang runs, since it sets their Text.
        Creer_TitrEtTotBil()
        Creer_TitrTotJour()

        IniLang()

        ComboGnt.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        CheckVoW.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        Titr_VacReq.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        BttnAjoutGNT.Font = New Font("Microsoft Tai Le", TailleFont9, FontStyle.Regular)
        BttnSupprGNT.Font = New Font("Microsoft Tai Le", TailleFont9, FontStyle.Regular)
        ' localisations et dimensions bloc panel
        ComboGnt.Location = New Point(ComboGnt_LocX, ComboGnt_LocY)
        ComboGnt.Size = New Size(PanelJour_Lar - (ComboGnt_LocX * 2), ComboGnt.Size.Height)
        ' The combo's width left after four button widths, split into six gaps; at CoeffAff 1 the
        ' combo is 180 − 20 = 160 wide, so (160 − 120) / 6 ≈ 6.67, which CInt rounds to 7.
        Dim IntervalXtension As Integer = CInt((ComboGnt.Size.Width - 4 * BttnExtensH_Lar) / 6)
        ' Panel height stacks the top and bottom margins, the combo, one row of navigation
        ' buttons, one row of add and delete buttons, and a small scaled gap.
        PanelJour_Hau = (2 * ComboGnt_LocY) + ComboGnt.Size.Height + BttnExtensH_Hau + BttnAjoutGNT_Hau + CInt(12.0F * CoeffAff)
        PanelJour.Size = New Size(PanelJour_Lar, PanelJour_Hau)
        BttnGNTPréc.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)
        BttnGNTSuiv.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)
        BttnGNTPréc.Location = New Point(ComboGnt_LocX, ComboGnt.Location.Y + ComboGnt.Size.Height + Inter1)
        BttnGNTSuiv.Location = New Point(BttnGNTPréc.Location.X + BttnExtensH_Lar + IntervalXtension, BttnGNTPréc.Location.Y)
        'redim bouton extension
        BttnExtensH.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)
        BttnExtensV.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)
        BttnExtensBil1.Size = New Size(BttnExtensB_Lar, BttnExtensB_Hau)
        BttnExtensBil2.Size = New Size(BttnExtensB_Lar, BttnExtensB_Hau)
        ' BttnExtensH is flush with the combo's right edge and BttnExtensV one gap to its left;
        ' BttnAjoutGNT then spans from BttnGNTSuiv's left edge to BttnExtensV's right edge.
        BttnExtensH.Location = New Point(ComboGnt.Location.X + ComboGnt.Size.Width - BttnExtensH_Lar, BttnGNTPréc.Location.Y)
        BttnExtensV.Location = New Point(BttnExtensH.Location.X - BttnExtensH_Lar - IntervalXtension, BttnGNTPréc.Location.Y)
        BttnMissOk.Location = New Point(ComboGnt.Location.X, PanelJour_Hau - BttnAjoutGNT_Hau - Inter1)
        BttnMissOk.Size = New Size(BttnExtensH_Lar + 1, BttnAjoutGNT_Hau - 2)
        BttnAjoutGNT.Size = New Size(BttnExtensV.Location.X + BttnExtensH_Lar - BttnGNTSuiv.Location.X, BttnAjoutGNT_Hau)
        BttnSupprGNT.Size = New Size(BttnAjoutGNT.Size.Width, BttnAjoutGNT_Hau)
        BttnAjoutGNT.Location = New Point(BttnGNTSuiv.Location.X, BttnMissOk.Location.Y)
        ' Add and delete occupy the same place; Rafraichir and ComboGnt_TextChanged set their
        ' Visible flags from whether the combo text names a listed Gnt.
        BttnSupprGNT.Location = New Point(BttnAjoutGNT.Location.X, BttnAjoutGNT.Location.Y)
        BttnRedim.Location = New Point(BttnExtensH.Location.X, BttnAjoutGNT.Location.Y)
        BttnRedim.Size = New Size(BttnExtensH_Lar, BttnAjoutGNT_Hau - 2)

        CheckVoW.Location = New Point(11, PanelJour.Location.Y + PanelJour.Size.Height + 14)
        Titr_VacReq.Location = New Point(9, CheckVoW.Location.Y + CheckVoW.Size.Height + 10)
        ' VMarge, the top of the row area, comes from the title's final position, so it must be
        ' set before the rows below are created.
        VMarge = Titr_VacReq.Location.Y + 5
        OBase.RecalFormGnt = False
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Dim i As Integer
        ' Each of rows 0 to 19 gets a name label or a combo, a count box, a competence label
        ' (placed from the count box, so created after it), a summary row and seven day cells.
        For i = 0 To 19 Step 1
            If My.Settings.FGntPrime Then
                Creer_LblReq(i)
            Else
                Creer_ComboReq(i)
            End If
            Creer_UpDoV(i)
            Créer_LblCompét(i)
            Creer_LinReqBil(i)
            Dim ii As Integer
            For ii = 0 To 6 Step 1
                Creer_ValReq(ii, i)
            Next ii
        Next i
        ' The combo layout needs a 21st combo, index 20, for the row after the last vacation.
        If My.Settings.FGntPrime = False Then
            Creer_ComboReq(20)
        End If
        ' Colours are applied only once all rows exist, because Colorer_Me recolours them.
        Rafraichir_Thème()
        If My.Settings.InfoBulles = True Then
            BullAide_init()
        End If
        GroupBilPrêt = False
    End Sub

    ''' <summary>
    ''' Row i shows vacation i, as in the FGntPrime layout. A vacation with no requirement keeps
    ''' CountRes at -1 and gets an empty transparent label; otherwise Compétences_Dispo of ClsAll or
    ''' ClsYll, by mode, gives the count. With Requis 3, a count of 2 turns the label pink, 3 or
    ''' more turns it green. The count is kept in CompétAll(i) for CompétInsuff.
    ''' </summary>
    Public Sub Rafraichir_LblCompét(ByVal i As Integer)
        Dim CountRes As Integer = -1
        If OBase.ModAll Then
            If GntId.VacPrs(i).Requis > 0 Then
                CountRes = OBase.ClsAll.Compétences_Dispo(OBase.ClsVac.IdAptDansLstVac(i))
            End If
        Else
            If GntId.VacPrs(i).Requis > 0 Then
                CountRes = OBase.ClsYll.Compétences_Dispo(OBase.ClsVac.IdAptDansLstVac(i))
            End If
        End If
        CompétAll(i) = CountRes
        With LblCompét(i)
            .Visible = True
            If CountRes > -1 Then
                .Text = CountRes.ToString
                If CountRes < GntId.VacPrs(i).Requis Then
                    .BackColor = Color.Pink
                Else
                    .BackColor = Color.LawnGreen
                End If
            Else
                .Text = ""
                .BackColor = Color.Transparent
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as Rafraichir_LblCompét, but the data come from vacation i while the label written is
    ''' row No, because the combo layout lists only required vacations in compacted rows; CompétAll
    ''' stays indexed by vacation.
    ''' </summary>
    Public Sub Rafraichir_LblComp_PourComb(ByVal No As Integer, ByVal i As Integer)
        Dim CountRes As Integer = -1
        If OBase.ModAll Then
            If GntId.VacPrs(i).Requis > 0 Then
                CountRes = OBase.ClsAll.Compétences_Dispo(OBase.ClsVac.IdAptDansLstVac(i))
            End If
        Else
            If GntId.VacPrs(i).Requis > 0 Then
                CountRes = OBase.ClsYll.Compétences_Dispo(OBase.ClsVac.IdAptDansLstVac(i))
            End If
        End If
        CompétAll(i) = CountRes
        With LblCompét(No)
            .Visible = True
            If CountRes > -1 Then
                .Text = CountRes.ToString
                If CountRes < GntId.VacPrs(i).Requis Then
                    .BackColor = Color.Pink
                Else
                    .BackColor = Color.LawnGreen
                End If
            Else
                .Text = ""
                .BackColor = Color.Transparent
            End If
        End With
    End Sub

    ''' <summary>
    ''' Quick test run before the background search: returns True when counts alone show the search
    ''' cannot succeed. In VoW mode up to FacultatiMax slots may stay unfilled, so that many are
    ''' subtracted from each need. The lines must first cover the slots: with NbrDeReq 5,
    ''' FacultatiMax 2 and 2 lines, 2 &lt; 3 returns True. Then each required vacation needs enough
    ''' holders in CompétAll.
    ''' </summary>
    Public Function CompétInsuff() As Boolean
        Dim FacDispo As Integer = 0
        If OBase.ModAll Then
            If GntId.ModAVoW Then
                FacDispo = GntId.FacultatiMax
            End If
            If OBase.LiDAllMax < (GntId.NbrDeReq - FacDispo) Then
                Return True
            End If
        Else
            If GntId.ModYVoW Then
                FacDispo = GntId.FacultatiMax
            End If
            If OBase.LiDYllMax < (GntId.NbrDeReq - FacDispo) Then
                Return True
            End If
        End If
        Dim i As Integer
        ' Vacations with Requis 0 hold -1 in CompétAll and are skipped here.
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            If GntId.VacPrs(i).Requis > 0 Then
                If CompétAll(i) < (GntId.VacPrs(i).Requis - FacDispo) Then
                    Return True
                End If
            End If
        Next i
        Return False
    End Function

    'Application des compétences pour une Vacation ( tous ensemble si plusieurs compétences acquises
    Public Sub KolOverAllOne(ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer))
        'controle si l'implantation est active
        If RechercheAnnulée() Then
            ' Clearing TestEnCours, or CancelAsync on the worker running this search, makes every
            ' level return.
            Exit Sub
        End If
        ' Base holds the vacation index of each slot still to place, so a vacation required twice
        ' appears twice; Resu holds one entry per line already decided, in line order. SubIndex 1
        ' means some branch has already succeeded, so every other level returns at once.
        If SubIndex = 1 Then
            Exit Sub
        End If
        ' LimCpt says whether the slots left in Base may stay unfilled: in VoW mode between
        ' FacultatiMin and FacultatiMax of them may, otherwise none may.
        Dim LimCpt As Boolean
        With GntId
            If .ModAVoW Then
                LimCpt = (Base.Count >= .FacultatiMin) And (Base.Count <= .FacultatiMax)
            Else
                LimCpt = (Base.Count = 0)
            End If
        End With
        ' Success: every line has been decided and the unplaced slots are within the allowed
        ' range. The cancel test keeps a cancelled search from reporting a success.
        If LimCpt And (Resu.Count = OBase.LiDAllMax) And Not RechercheAnnulée() Then
            SubIndex = 1
            Exit Sub
        End If
        ' NewB and NewR are working copies that each trial changes and then restores, so Base and
        ' Resu stay as received.
        Dim NewB As New List(Of Integer)
        Dim NewR As New List(Of Integer)
        NewB.AddRange(Base)
        NewR.AddRange(Resu)
        Dim Reste As Integer
        ' For each undecided line from Resu.Count on, every slot in Base whose vacation the line's
        ' Dgt holds (AptEst_AcqForPln) is tried there; after those trials the line is marked
        ' Id_TouVa, holding no required vacation, and the next line is tried with that mark in
        ' place. With lines L0, L1 and Base {A, B}: L0 tries A, then B, then is left empty while
        ' L1 tries A and B.
        For Reste = Resu.Count To OBase.LiDAllMax - 1 Step 1
            Dim NbrDbse As Integer
            For NbrDbse = 0 To Base.Count - 1 Step 1
                If OBase.ClsDgt.lstDgt(OBase.ClsAll.IdDgt_Lin(Reste)).AptEst_AcqForPln(Base(NbrDbse)) Then
                    NewR.Add(Base(NbrDbse))
                    ' Each removal is undone by the Insert below before the next trial, so NewB
                    ' matches Base and index NbrDbse names the same slot in both.
                    NewB.RemoveAt(NbrDbse)
                    KolOverAllOne(NewB, NewR)
                    NewR.RemoveAt(NewR.Count - 1)
                    NewB.Insert(NbrDbse, Base(NbrDbse))
                End If
            Next
            ' Leaves this line empty; when the loop ends NewR has one entry for every line.
            NewR.Add(OBase.ClsVac.Id_TouVa)
        Next
        ' All remaining lines are now marked empty; if the unplaced slots may stay unfilled, the
        ' recursive call meets the success test at its start.
        If LimCpt Then
            KolOverAllOne(NewB, NewR)
        End If
    End Sub

    ''' <summary>
    ''' True when the search must stop: TestEnCours has been cleared, or the worker running on this
    ''' thread has a cancel request. The worker test is needed because Rafraichir_BttnMissOk sets
    ''' TestEnCours back to True for the next search, which alone would let an abandoned search run
    ''' on. On a thread with no worker, only TestEnCours counts.
    ''' </summary>
    Private Function RechercheAnnulée() As Boolean
        Return TestEnCours = False OrElse (TravailFond IsNot Nothing AndAlso TravailFond.CancellationPending)
    End Function

    ''' <summary>
    ''' Same search as KolOverAllOne for the other mode: it takes the VoW range from ModYVoW, walks
    ''' LiDYllMax lines mapped through ClsYll.IdDgt_Lin, and tests aptitudes with AptEst_AcqForCyc.
    ''' </summary>
    Public Sub KolOverYllOne(ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer))
        'controle si l'implantation est active
        If RechercheAnnulée() Then
            Exit Sub
        End If
        If SubIndex = 1 Then
            Exit Sub
        End If

        Dim LimCpt As Boolean
        With GntId
            If .ModYVoW Then
                LimCpt = (Base.Count >= .FacultatiMin) And (Base.Count <= .FacultatiMax)
            Else
                LimCpt = (Base.Count = 0)
            End If
        End With
        If LimCpt And (Resu.Count = OBase.LiDYllMax) And Not RechercheAnnulée() Then
            SubIndex = 1
            Exit Sub
        End If

        Dim NewB As New List(Of Integer)
        Dim NewR As New List(Of Integer)
        NewB.AddRange(Base)
        NewR.AddRange(Resu)
        Dim Reste As Integer
        For Reste = Resu.Count To OBase.LiDYllMax - 1 Step 1
            Dim NbrDbse As Integer
            For NbrDbse = 0 To Base.Count - 1 Step 1

                If OBase.ClsDgt.lstDgt(OBase.ClsYll.IdDgt_Lin(Reste)).AptEst_AcqForCyc(Base(NbrDbse)) Then
                    NewR.Add(Base(NbrDbse))
                    NewB.RemoveAt(NbrDbse)
                    KolOverYllOne(NewB, NewR)
                    NewR.RemoveAt(NewR.Count - 1)
                    NewB.Insert(NbrDbse, Base(NbrDbse))
                End If
            Next
            NewR.Add(OBase.ClsVac.Id_TouVa)
        Next
        If LimCpt Then
            KolOverYllOne(NewB, NewR)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It first stores its worker in the thread-static TravailFond, so
    ''' RechercheAnnulée sees this worker's cancel request, then turns the first NbrDeReq entries of
    ''' PrsReq into vacation indices for Base. With no slot to place the result is a success at
    ''' once; otherwise SubIndex starts at 0 and only a success in the recursion raises it to 1.
    ''' </summary>
    Private Sub TestDeFond_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        TravailFond = CType(sender, BackgroundWorker)
        Dim Base As New List(Of Integer)
        Dim Resu As New List(Of Integer)
        Dim PosInPen As Integer
        Base.Clear()
        For PosInPen = 0 To GntId.NbrDeReq - 1 Step 1
            Base.Add(OBase.ClsVac.Index_LstVac(GntId.PrsReq(PosInPen).NomReq))
        Next
        Resu.Clear()
        If Base.Count = 0 Then
            SubIndex = 1
        Else
            SubIndex = 0
            If OBase.ModAll Then
                KolOverAllOne(Base, Resu)
            Else
                KolOverYllOne(Base, Resu)
            End If
        End If
    End Sub

    ''' <summary>
    ''' BttnMissOk's images are read in blocks of three, one block per size band, ordered as
    ''' SubIndex (0 nothing found, 1 found, 2 running); CoeffAff picks the block. With CoeffAff 0.8
    ''' and SubIndex 2 the image is 2 + 3 = 5; from 0.9 up it is SubIndex + 9.
    ''' </summary>
    Private Sub Colorer_BttnMissOk()
        If CoeffAff < 0.78 Then
            BttnMissOk.ImageIndex = SubIndex
        Else
            If CoeffAff < 0.84 Then
                BttnMissOk.ImageIndex = SubIndex + 3
            Else
                If CoeffAff < 0.9 Then
                    BttnMissOk.ImageIndex = SubIndex + 6
                Else
                    BttnMissOk.ImageIndex = SubIndex + 9
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A completion from a worker that has since been replaced is ignored, so an abandoned search
    ''' cannot overwrite the state of the one now running. Otherwise the result held in SubIndex is
    ''' shown, the title returns from the analysis text, and TestEnCours is cleared.
    ''' </summary>
    Private Sub TestDeFond_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        If sender IsNot TestDeFond Then
            Exit Sub
        End If
        Colorer_BttnMissOk()
        Text = " " & LBase.FormGNT_MainTit_Txt
        TestEnCours = False
    End Sub

    ''' <summary>
    ''' Starts a fresh check after any change to the requirement. A running worker is cancelled
    ''' first; the count test then settles the cases no search can pass; only otherwise is SubIndex
    ''' set to 2 and a new worker started. TestEnCours is set before RunWorkerAsync, or the
    ''' recursion would read itself as cancelled at its first test.
    ''' </summary>
    Public Sub Rafraichir_BttnMissOk()
        'controle si l'implantation est active
        If TestEnCours Then
            ' A check still running is abandoned before a new one starts. CancelAsync makes the
            ' old recursion unwind.
            TestDeFond.CancelAsync()
            TestDeFond.Dispose()
            TestEnCours = False
        End If
        ' Reads CompétAll as last filled by the competence label refresh.
        If CompétInsuff() Then
            SubIndex = 0
            Colorer_BttnMissOk()
            Exit Sub
        End If
        SubIndex = 2
        Text = " " & LBase.FormGNT_Analyse_Txt
        Colorer_BttnMissOk()
        ' A new worker each time, since the previous one was disposed; both handlers are attached
        ' and cancellation enabled before it starts.
        TestDeFond = New BackgroundWorker
        AddHandler TestDeFond.RunWorkerCompleted, AddressOf Me.TestDeFond_RunWorkerCompleted
        AddHandler TestDeFond.DoWork, AddressOf Me.TestDeFond_DoWork
        TestDeFond.WorkerSupportsCancellation = True
        TestEnCours = True
        Colorer_BttnMissOk()
        TestDeFond.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' In the combo layout Compt gives each required vacation its compacted row, in the same order
    ''' Rafraichir_AllComboReq uses.
    ''' </summary>
    Public Sub Rafraichir_AllLblCompét()
        Dim Compt As Integer = 0
        If My.Settings.FGntPrime Then
            Dim i As Integer
            For i = 0 To OBase.ClsVac.RangDerAct Step 1
                Rafraichir_LblCompét(i)
            Next i
        Else
            Dim i As Integer
            For i = 0 To OBase.ClsVac.RangDerAct Step 1
                If GntId.VacPrs(i).Requis > 0 Then
                    Rafraichir_LblComp_PourComb(Compt, i)
                    Compt += 1
                End If
            Next i
        End If
    End Sub
    ' Appelée depuis form AllDiag Yllage.Rafraichir_Session et Form_Diag Yllage.Rafraichir_Session
    Public Sub MAJ_SinceFormDgt()
        ' Competence counts are refreshed before the check, because CompétInsuff reads them.
        Rafraichir_AllLblCompét()
        Rafraichir_BttnMissOk()
    End Sub

    ''' <summary>
    ''' Lays out the interval line along the panel's top, left to right: LblDom, UpDoMinReq,
    ''' LblVirg, UpDoMaxReq, LblCroc, each 2 pixels after the previous one's right edge, so a change
    ''' in LblDom's width moves everything after it.
    ''' </summary>
    Public Sub Rafraichir_Facultat()
        LblDom.Text = LBase.FormGNT_DomReq_Txt
        LblDom.Location = New Point(PanelJour.Location.X + PanelJour_Lar + Ecart_LblDensit1, PanelJour.Location.Y)

        UpDoMinReq.Location = New Point(LblDom.Location.X + LblDom.Size.Width + 2, LblDom.Location.Y + 2)
        LblVirg.Location = New Point(UpDoMinReq.Location.X + UpDoMinReq.Size.Width + 2, LblDom.Location.Y)
        UpDoMaxReq.Location = New Point(LblVirg.Location.X + LblVirg.Size.Width + 2, UpDoMinReq.Location.Y)
        LblCroc.Location = New Point(UpDoMaxReq.Location.X + UpDoMaxReq.Size.Width + 2, LblDom.Location.Y)
    End Sub

    ''' <summary>
    ''' Shows the VoW settings of the current Gnt. The boxes show counts kept rather than optional
    ''' counts: UpDoMaxReq shows NbrDeReq − FacultatiMin and UpDoMinReq NbrDeReq − FacultatiMax, so
    ''' NbrDeReq 5 with FacultatiMin 1 and FacultatiMax 3 shows 4 and 2. Callers turn SaisieActive
    ''' off around it, so setting CheckVoW and the boxes is not stored back as an edit.
    ''' </summary>
    Public Sub Rafraichir_GroupVoW()
        If OBase.ModAll Then
            CheckVoW.Checked = GntId.ModAVoW
        Else
            CheckVoW.Checked = GntId.ModYVoW
        End If
        If Verrouilled = False Then
            CheckVoW.Enabled = (GntId.NbrDeReq > 0)
        End If
        If CheckVoW.Checked Then
            If GntId.NbrDeReq > 0 Then
                ' Ranges: the maximum runs from 1 to NbrDeReq, the minimum from 0 to NbrDeReq − 1.
                UpDoMaxReq.Maximum = CType(GntId.NbrDeReq, Decimal)
                UpDoMinReq.Maximum = CType(GntId.NbrDeReq - 1, Decimal)
                UpDoMaxReq.Minimum = 1
                UpDoMinReq.Minimum = 0
            Else
                UpDoMaxReq.Maximum = 0
                UpDoMinReq.Maximum = 0
                UpDoMaxReq.Minimum = 0
                UpDoMinReq.Minimum = 0
            End If
            If GntId.NbrDeReq > 1 Then
                ' A stored value outside the box's range is not assigned, because
                ' NumericUpDown.Value throws on it; the box keeps its current value.
                If (GntId.NbrDeReq - GntId.FacultatiMin <= UpDoMaxReq.Maximum) And (GntId.NbrDeReq - GntId.FacultatiMin >= UpDoMaxReq.Minimum) Then
                    UpDoMaxReq.Value = CType(GntId.NbrDeReq - GntId.FacultatiMin, Decimal)
                End If
                If (GntId.NbrDeReq - GntId.FacultatiMax <= UpDoMinReq.Maximum) And (GntId.NbrDeReq - GntId.FacultatiMax >= UpDoMinReq.Minimum) Then
                    UpDoMinReq.Value = CType(GntId.NbrDeReq - GntId.FacultatiMax, Decimal)
                End If
            Else
                ' With one required slot or none, the interval spans the full range.
                UpDoMaxReq.Value = UpDoMaxReq.Maximum
                UpDoMinReq.Value = 0
            End If
        End If
        BullAide_Flexib()
    End Sub

    ''' <summary>
    ''' Rebuilds the combo layout with input off. Each required vacation gets the next row, whose
    ''' list offers "..." plus itself and every vacation not required. After them comes one blank
    ''' row listing only unrequired vacations, used to add one; its count box and label stay hidden.
    ''' Nbr_ComboReqVis records that row, later rows are hidden, and ComboTextBack takes a snapshot
    ''' of the texts. With vacations 1 and 3 required out of 0 to 4, rows 0 and 1 show them and row
    ''' 2 is blank.
    ''' </summary>
    Public Sub Rafraichir_AllComboReq()
        Dim Visibles As Integer = 0
        SaisieActive = False
        Dim i As Integer
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            If GntId.VacPrs(i).Requis > 0 Then
                ComboReq(Visibles).Items.Clear()
                ComboReq(Visibles).Items.Add("...")
                Dim m As Integer
                For m = 0 To OBase.ClsVac.RangDerAct Step 1
                    If GntId.VacPrs(m).Requis = 0 Or i = m Then
                        ComboReq(Visibles).Items.Add(GntId.VacPrs(m).NomPrs.Trim(" "c))
                    End If
                Next m
                ComboReq(Visibles).Visible = True
                UpDoV(Visibles).Visible = True
                Rafraichir_LblComp_PourComb(Visibles, i)
                ComboReq(Visibles).Text = GntId.VacPrs(i).NomPrs
                UpDoV(Visibles).Value = CType(GntId.VacPrs(i).Requis, Decimal)
                Visibles += 1
            End If
        Next i
        ' When all 20 rows hold a required vacation there is no blank row, and Nbr_ComboReqVis
        ' becomes 20.
        If Visibles <= 19 Then
            ComboReq(Visibles).Items.Clear()
            ComboReq(Visibles).Items.Add("...")
            Dim m As Integer
            For m = 0 To OBase.ClsVac.RangDerAct Step 1
                If GntId.VacPrs(m).Requis = 0 Then
                    ComboReq(Visibles).Items.Add(GntId.VacPrs(m).NomPrs.Trim(" "c))
                End If
            Next m
            ComboReq(Visibles).Visible = True
            UpDoV(Visibles).Visible = False
            LblCompét(Visibles).Visible = False

            ComboReq(Visibles).Text = "..."
            UpDoV(Visibles).Value = CType(0, Decimal)

        End If
        Nbr_ComboReqVis = Visibles
        Visibles += 1
        Dim ii As Integer
        For ii = Visibles To 19 Step 1
            ComboReq(ii).Visible = False
            UpDoV(ii).Visible = False
            LblCompét(ii).Visible = False
        Next ii
        Dim iii As Integer
        For iii = 0 To 19 Step 1
            ComboTextBack(iii) = ComboReq(iii).Text.Trim(" "c)
        Next iii
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Applies a combo pick to the Gnt. The vacation the row held is read from ComboTextBack,
    ''' because the combo already shows the new text; it loses its requirement and the picked one
    ''' gets a requirement of 1, with -1 on either side skipping that side. Within
    ''' OBase.TAI_MaxitMaxit, MisEnReq is run, the Gnt is saved, dependent forms are refreshed and
    ''' True is returned. Otherwise both entries are set to 0, a message is shown and False is
    ''' returned, so the caller puts the old text back.
    ''' </summary>
    Private Function Change_ComboReq(ByVal No As Integer, ByVal New_IdPrs As Integer) As Boolean
        If SaisieActive Then
            'controle si le Gnt Existe
            If OBase.ClsGnt.Gnt_ExisteDansLst(GntId) Then
                Dim Old_IdPrs As Integer = GntId.IdFromVacPrs(ComboTextBack(No))
                If Old_IdPrs <> New_IdPrs Then
                    If Old_IdPrs > -1 Then
                        GntId.VacPrs(Old_IdPrs).Requis = 0
                    End If
                    If New_IdPrs > -1 Then
                        GntId.VacPrs(New_IdPrs).Requis = 1
                    End If
                    ' TAI_MaxitMaxit is the number of PrsReq slots that MisEnReq fills.
                    If GntId.NbrDeReq <= OBase.TAI_MaxitMaxit Then
                        GntId.MisEnReq()
                        OBase.ClsGnt.Enreg_EltGnt(OBase.ClsGnt.Id_Gnt)
                        UpDoMinReq.Maximum = CDec(GntId.NbrDeReq)

                        ' Rafraichir_Session runs before the list and distribution forms of the
                        ' same mode, as the existing note requires.
                        If OBase.ModAll Then
                            If OBase.LiDAllMax > 0 Then
                                If OBase.ClsAll.ModShared Then
                                    OBase.ClsAll.CptVisOtt_EstCptShared()
                                End If
                            End If
                            If OBase.FormAll IsNot Nothing Then
                                OBase.FormAll.Rafraichir_Session(False) 'Rafraichir d'abord session car nécessaire pour calcul des capacité dans BorneQuota
                            End If
                            If OBase.FormLLa IsNot Nothing Then
                                OBase.FormLLa.Rafraichir()
                            End If
                            If OBase.FormDAS IsNot Nothing Then
                                OBase.FormDAS.Montrer_GroupeMAD()
                            End If
                        Else
                            If OBase.LiDYllMax > 0 Then
                                If OBase.ClsYll.ModShared Then
                                    OBase.ClsYll.CptVisOtt_EstCptShared()
                                End If
                            End If
                            If OBase.FormYll IsNot Nothing Then
                                OBase.FormYll.Rafraichir_Session(False) 'Rafraichir d'abord la session car nécessaire pour calcul des capacité dans BorneQuota
                            End If
                            If OBase.FormLLy IsNot Nothing Then
                                OBase.FormLLy.Rafraichir()
                            End If
                            If OBase.FormDYS IsNot Nothing Then
                                OBase.FormDYS.Montrer_GroupeMAD()
                            End If
                        End If
                        If OBase.FormDgt IsNot Nothing Then
                            OBase.FormDgt.Montrer_VAptitudes()
                        End If
                        Return True
                    Else
                        If Old_IdPrs > -1 Then
                            GntId.VacPrs(Old_IdPrs).Requis = 0
                        End If
                        If New_IdPrs > -1 Then
                            GntId.VacPrs(New_IdPrs).Requis = 0
                        End If

                        OBase.MonDial_Ok(LBase.Action_Cancelled_Txt, LBase.Le_Maximum_de_vac_est_atteint_Txt, "", OBase.Ico_Finger)
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Finds a combo's row by its Name, searching rows 0 to RangDerAct only; -1 makes the caller
    ''' ignore the event.
    ''' </summary>
    Private Function Index_ComboReq(ByRef Sender As Object) As Integer
        Dim i As Integer
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            If ComboReq_Name(i) = Sender.name Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Rebuilds an open summary grid: the form is first sized as if the grid were closed, the grid
    ''' is laid out and filled again, then the form is sized to include it.
    ''' </summary>
    Public Sub Rafraichir_GroupBil()
        If ExtensBil1Ok Or ExtensBil2Ok Then
            'Redimensionne la visibilité des combos pour ne pas surcharger la place disponible
            ComboReqVis_Redim(True)

            If GroupBilPrêt = False Then
                Rafraichir_ValGroupBil()
            End If
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Lays the grid out if needed, then fills it. For each vacation it sums, over the first seven
    ''' entries of lstGnt (the ones titling the day columns), the required count and that count
    ''' weighted by the vacation's HTGlobal; the weighted sums also feed each day's total. Requis 2
    ''' on day 0 with HTGlobal 450 adds 2 to the week count and 900 to both the week total and day
    ''' 0's total. Weighted values are shown through OBase.MnsEnString. lstGnt must hold at least
    ''' seven entries.
    ''' </summary>
    Public Sub Rafraichir_ValGroupBil()
        If (ExtensBil1Ok Or ExtensBil2Ok) And GroupBilPrêt = False Then
            Afficher_GroupBil()
        End If
        If GroupBilPrêt Then
            If OBase.ClsVac.RangDerAct > -1 Then
                Dim TotTot(7) As Integer
                Dim i As Integer
                For i = 0 To 7 Step 1
                    TotTot(i) = 0
                Next i
                Dim ii As Integer
                Dim BilReq As Integer
                Dim BilCpt As Integer
                For ii = 0 To OBase.ClsVac.RangDerAct Step 1
                    BilReq = 0
                    BilCpt = 0
                    Dim iii As Integer
                    For iii = 0 To 6 Step 1
                        With OBase.ClsGnt.lstGnt(iii).VacPrs(ii)
                            If .Requis > 0 Then
                                ValReq(iii, ii).Text = .Requis.ToString
                            End If
                            ' A cell's text changes only when it has a requirement; cells without
                            ' one are hidden, and so are all cells while the day columns are
                            ' closed.
                            ValReq(iii, ii).Visible = ((.Requis > 0) And ExtensBil1Ok)
                            If .Requis > 0 Then
                                BilReq += .Requis
                                BilCpt += .Requis * OBase.ClsVac.RefVac(.NomPrs).HTGlobal
                                TotTot(iii) += .Requis * OBase.ClsVac.RefVac(.NomPrs).HTGlobal
                            End If
                        End With
                    Next
                    ValTotSem(ii).Text = BilReq.ToString
                    ValCptSem(ii).Text = OBase.MnsEnString(BilCpt)
                Next ii

                For i = 0 To 6 Step 1
                    ValCptJour(i).Text = OBase.MnsEnString(TotTot(i))
                    TotTot(7) += TotTot(i)
                Next i
                ValCptJour(7).Text = OBase.MnsEnString(TotTot(7))
                ' Period totals sum the same values over columns PreColOtt to DerColOtt, each
                ' mapped to its Gnt by IdGnt_Col; ClsBlp with ClsAll serve the ModAll mode, ClsByc
                ' with ClsYll the other. Their sum goes to ValCptJour(8).
                Dim StockTotBilCpt As Integer = 0
                If OBase.ModAll Then
                    For ii = 0 To OBase.ClsVac.RangDerAct Step 1
                        BilReq = 0
                        BilCpt = 0
                        Dim col As Integer
                        For col = OBase.ClsBlp.PreColOtt To OBase.ClsBlp.DerColOtt Step 1
                            With OBase.ClsGnt.lstGnt(OBase.ClsAll.IdGnt_Col(col)).VacPrs(ii)
                                If .Requis > 0 Then
                                    BilReq += .Requis
                                    BilCpt += .Requis * OBase.ClsVac.RefVac(.NomPrs).HTGlobal
                                End If
                            End With
                        Next
                        StockTotBilCpt += BilCpt
                        ValTotMois(ii).Text = BilReq.ToString
                        ValCptMois(ii).Text = OBase.MnsEnString(BilCpt)
                    Next ii
                Else
                    For ii = 0 To OBase.ClsVac.RangDerAct Step 1
                        BilReq = 0
                        BilCpt = 0
                        Dim col As Integer
                        For col = OBase.ClsByc.PreColOtt To OBase.ClsByc.DerColOtt Step 1
                            With OBase.ClsGnt.lstGnt(OBase.ClsYll.IdGnt_Col(col)).VacPrs(ii)
                                If .Requis > 0 Then
                                    BilReq += .Requis
                                    BilCpt += .Requis * OBase.ClsVac.RefVac(.NomPrs).HTGlobal
                                End If
                            End With
                        Next
                        StockTotBilCpt += BilCpt
                        ValTotMois(ii).Text = BilReq.ToString
                        ValCptMois(ii).Text = OBase.MnsEnString(BilCpt)
                    Next ii
                End If
                ValCptJour(8).Text = OBase.MnsEnString(StockTotBilCpt)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With the day columns open, the day cells carry the vacation colours, so the name labels take
    ''' the form's colours (transparent with black text over the background image); with them
    ''' closed, each name label takes its vacation's colour itself.
    ''' </summary>
    Private Sub Colorer_LblReqBil()
        If ExtensBil1Ok Then
            If My.Settings.WhitBG Then
                Dim i As Integer
                For i = 0 To OBase.ClsVac.RangDerAct Step 1
                    With LblReqBil(i)
                        .BackColor = Color.Transparent
                        .ForeColor = Color.Black
                    End With
                Next i
            Else
                Dim i As Integer
                For i = 0 To OBase.ClsVac.RangDerAct Step 1
                    With LblReqBil(i)
                        .BackColor = Me.BackColor
                        .ForeColor = Me.ForeColor
                    End With
                Next i
            End If
        Else
            Dim i As Integer
            For i = 0 To OBase.ClsVac.RangDerAct Step 1
                With LblReqBil(i)
                    .BackColor = OBase.ColorPoints(i)
                    .ForeColor = Color.Black
                End With
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Positions the grid; with no required slot it returns at once and GroupBilPrêt stays False.
    ''' Rows share the height down to the last row on the left: PasH = (Hauteur_GroupBil −
    ''' Marge_ReqBil) \ (RangDerAct + 2), one step per vacation plus the total row. With 400,
    ''' Marge_ReqBil 60 and four vacations (RangDerAct 3), PasH is 340 \ 5 = 68.
    ''' </summary>
    Private Sub Afficher_GroupBil()
        If GntId.NbrDeReq <= 0 Then
            Exit Sub
        End If
        GroupBilPrêt = True
        If OBase.ClsVac.RangDerAct > -1 Then
            Dim PasH As Integer = (Hauteur_GroupBil() - Marge_ReqBil) \ (OBase.ClsVac.RangDerAct + 2)

            Dim IdPosBil As Integer ' position de départ des LblJours sous le bouton extens
            If ExtensBil1Ok Then
                Dim j As Integer
                For j = 0 To 6 Step 1
                    TitreJour(j).Location = New Point(LblReqBil_PosX + ComboReq_Lar + (j * TitreJour_Lar), PanelJour.Location.Y)
                Next j
                ' IdPosBil shifts the total columns right by seven day widths when the days are
                ' shown; otherwise they start beside the names.
                IdPosBil = 7
            Else
                IdPosBil = 0
            End If

            Dim jj As Integer
            For jj = 0 To 6 Step 1
                TitreJour(jj).Visible = ExtensBil1Ok
            Next jj
            ' Columns from left: week count (ComboReq_Lar wide), week total (TitreJour_Lar),
            ' period count (ComboReq_Lar), period total (TitreJour_Lar); each starts where the
            ' previous one ends.
            TitrTotSem.Location = New Point(LblReqBil_PosX + Ecart_BilTot + ComboReq_Lar + (IdPosBil * TitreJour_Lar), PanelJour.Location.Y)
            TitrTotSem.Visible = True
            TitrComptSem.Location = New Point(LblReqBil_PosX + Ecart_BilTot + (2 * ComboReq_Lar) + (IdPosBil * TitreJour_Lar), PanelJour.Location.Y)
            TitrComptSem.Visible = True
            TitrTotMois.Location = New Point(LblReqBil_PosX + Ecart_BilTot + (2 * ComboReq_Lar) + ((IdPosBil + 1) * TitreJour_Lar), PanelJour.Location.Y)
            TitrTotMois.Visible = True
            TitrComptMois.Location = New Point(LblReqBil_PosX + Ecart_BilTot + (3 * ComboReq_Lar) + ((IdPosBil + 1) * TitreJour_Lar), PanelJour.Location.Y)
            TitrComptMois.Visible = True

            Dim i As Integer
            For i = 0 To OBase.ClsVac.RangDerAct Step 1
                With LblReqBil(i)
                    .Location = New Point(LblReqBil_PosX, PanelJour.Location.Y + Marge_ReqBil + (i * PasH))
                    .Text = GntId.VacPrs(i).NomPrs
                    .Visible = True
                End With
            Next i
            Colorer_LblReqBil()
            If ExtensBil1Ok Then
                Dim item As Integer
                For item = 0 To OBase.ClsVac.RangDerAct Step 1
                    Dim eprs As Integer
                    For eprs = 0 To 6 Step 1
                        ValReq(eprs, item).Location = New Point(TitreJour(eprs).Location.X + Décot, LblReqBil(item).Location.Y)
                    Next
                Next
            End If
            Dim item2 As Integer
            For item2 = 0 To OBase.ClsVac.RangDerAct Step 1
                With ValTotSem(item2)
                    .Location = New Point(TitrTotSem.Location.X, LblReqBil(item2).Location.Y)
                    .Visible = True
                End With
                With ValCptSem(item2)
                    .Location = New Point(TitrComptSem.Location.X, LblReqBil(item2).Location.Y)
                    .Visible = True
                End With
                With ValTotMois(item2)
                    .Location = New Point(TitrTotMois.Location.X, LblReqBil(item2).Location.Y)
                    .Visible = True
                End With
                With ValCptMois(item2)
                    .Location = New Point(TitrComptMois.Location.X, LblReqBil(item2).Location.Y)
                    .Visible = True
                End With
            Next item2
            ' The total row sits one step below the last vacation.
            TitrTotJour.Location = New Point(LblReqBil_PosX, PanelJour.Location.Y + Marge_ReqBil + ((OBase.ClsVac.RangDerAct + 1) * PasH))
            TitrTotJour.Visible = True
            If ExtensBil1Ok Then
                Dim item As Integer
                For item = 0 To 6 Step 1
                    ValCptJour(item).Location = New Point(TitreJour(item).Location.X, TitrTotJour.Location.Y)
                Next item
            End If

            Dim jr As Integer
            For jr = 0 To 6 Step 1
                ValCptJour(jr).Visible = ExtensBil1Ok
            Next jr
            ValCptJour(7).Location = New Point(TitrComptSem.Location.X, TitrTotJour.Location.Y)
            ValCptJour(7).Visible = True
            ValCptJour(8).Location = New Point(TitrComptMois.Location.X, TitrTotJour.Location.Y)
            ValCptJour(8).Visible = True
        End If
        Dim ii As Integer
        Dim iii As Integer

        ' Rows of vacations beyond RangDerAct are hidden, in case an earlier layout showed them.
        For ii = OBase.ClsVac.RangDerAct + 1 To 19 Step 1
            LblReqBil(ii).Visible = False
            ValTotSem(ii).Visible = False
            ValCptSem(ii).Visible = False
            ValTotMois(ii).Visible = False
            ValCptMois(ii).Visible = False
            For iii = 0 To 6 Step 1
                ValReq(iii, ii).Visible = False
            Next iii
        Next ii
    End Sub

    ''' <summary>
    ''' Day titles are the names of the first seven entries of lstGnt; lstGnt must hold at least
    ''' seven.
    ''' </summary>
    Private Sub Rafraichir_NomJours()
        Dim i As Integer
        For i = 0 To 6 Step 1
            TitreJour(i).Text = OBase.ClsGnt.lstGnt(i).NomGnt
        Next i
    End Sub

    ''' <summary>
    ''' Creates the hidden day titles, the nine ValCptJour totals and the four total-column titles;
    ''' Afficher_GroupBil places and shows them.
    ''' </summary>
    Private Sub Creer_TitrEtTotBil()
        Dim i As Integer
        For i = 0 To 6 Step 1 '7 jours
            TitreJour(i) = New Label
            With TitreJour(i)
                .AutoEllipsis = True
                .Name = "TitreJour" & CStr(i)
                .Size = New Size(TitreJour_Lar, ComboReq_Hau)
                .Font = New Font("Times New Roman", TailleFont11, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleCenter
                .Visible = False
                Me.Controls.Add(TitreJour(i))
            End With
        Next i
        Dim ii As Integer
        For ii = 0 To 8 Step 1
            ValCptJour(ii) = New Label
            With ValCptJour(ii)
                .Name = "CptJour_" & CStr(ii)
                .Size = New Size(TitreJour_Lar, ComboReq_Hau)
                .Font = New Font("Times New Roman", TailleFont11, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .Visible = False
                Me.Controls.Add(ValCptJour(ii))
            End With
        Next ii
        TitrTotSem = New Label
        With TitrTotSem
            .Name = "TotSem"
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(TitrTotSem)
        End With
        TitrComptSem = New Label
        With TitrComptSem
            .Name = "TitrSem"
            .Size = New Size(TitreJour_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(TitrComptSem)
        End With
        TitrTotMois = New Label
        With TitrTotMois
            .Name = "TotMois"
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(TitrTotMois)
        End With
        TitrComptMois = New Label
        With TitrComptMois
            .Name = "TitrMois"
            .Size = New Size(TitreJour_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(TitrComptMois)
        End With
    End Sub

    Private Sub Creer_TitrTotJour()
        TitrTotJour = New Label
        With TitrTotJour
            .Name = "TotJour"
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(TitrTotJour)
        End With
    End Sub

    Private Sub Creer_LinReqBil(ByVal i As Integer)
        LblReqBil(i) = New Label
        With LblReqBil(i)
            .Name = "LblReqBil_" & CStr(i)
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False

            Me.Controls.Add(LblReqBil(i))
        End With
        ValTotSem(i) = New Label
        With ValTotSem(i)
            .Name = "ValTotSem_" & CStr(i)
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(ValTotSem(i))
        End With
        ValCptSem(i) = New Label
        With ValCptSem(i)
            .Name = "ValCptSem_" & CStr(i)
            .Size = New Size(TitreJour_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(ValCptSem(i))
        End With
        ValTotMois(i) = New Label
        With ValTotMois(i)
            .Name = "ValTotMois_" & CStr(i)
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(ValTotMois(i))
        End With
        ValCptMois(i) = New Label
        With ValCptMois(i)
            .Name = "ValCptMois_" & CStr(i)
            .Size = New Size(TitreJour_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            Me.Controls.Add(ValCptMois(i))
        End With
    End Sub

    ''' <summary>
    ''' i is the day and j the vacation; each cell keeps its vacation's chart colour from creation.
    ''' </summary>
    Private Sub Creer_ValReq(ByVal i As Integer, ByVal j As Integer)
        ValReq(i, j) = New Label
        With ValReq(i, j)
            .Name = "ValReq" & CStr(i) & "_" & CStr(j)
            .Size = New Size(TitreJour_Lar - (2 * Décot), ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            .BackColor = OBase.ColorPoints(j)
            .ForeColor = Color.Black
            Me.Controls.Add(ValReq(i, j))
        End With
    End Sub

    ''' <summary>
    ''' Uses the same row formula as the count boxes, plus 3 so the text sits level with them; with
    ''' VMarge 120 and VEcart 30, row 0 is at 153 and row 2 at 213.
    ''' </summary>
    Private Sub Creer_LblReq(ByVal i As Integer)
        LblReq(i) = New Label
        With LblReq(i)
            .AutoSize = True
            .Name = "LblReq_" & CStr(i)
            .Location = New Point(MargeCombo, VMarge + 3 + ((i + 1) * VEcart))
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont9, FontStyle.Bold)
            Me.Controls.Add(LblReq(i))
        End With
    End Sub

    ''' <summary>
    ''' Handles a pick in a row combo. An accepted pick rebuilds the rows first, since the chart and
    ''' sizing read the new Nbr_ComboReqVis, then the grid, the VoW group with input off, the
    ''' competence check and the quota forms. A refused pick restores the row's previous text with
    ''' input off, so the restore is not handled as another pick.
    ''' </summary>
    Private Sub ComboReq_change(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' TestChgmt records a saved change; without one, the combo text is restored below.
        Dim TestChgmt As Boolean = False
        If SaisieActive = True Then
            Dim No As Integer = Index_ComboReq(sender) 'teste si contrôle existe
            If No > -1 Then
                ' The new text is turned into a vacation index, -1 when it names none, and
                ' compared with the row's former vacation.
                If Change_ComboReq(No, GntId.IdFromVacPrs(ComboReq(No).Text)) Then
                    Rafraichir_AllComboReq()
                    Rafraichir_ChartHrs()
                    ComboReqVis_Redim(False)
                    Rafraichir_ValGroupBil()
                    Dimmensionner()
                    TestChgmt = True
                    SaisieActive = False
                    Rafraichir_GroupVoW()
                    SaisieActive = True
                    Rafraichir_BttnMissOk()
                    If OBase.ModAll Then
                        If OBase.FormQAS IsNot Nothing Then
                            OBase.FormQAS.Actu_ValQuotas()
                        End If
                        If OBase.FormANT IsNot Nothing Then
                            OBase.FormANT.Colorer_Bttn_Che()
                        End If
                    Else
                        If OBase.FormQYS IsNot Nothing Then
                            OBase.FormQYS.Actu_ValQuotas()
                        End If
                        If OBase.FormYNT IsNot Nothing Then
                            OBase.FormYNT.Colorer_Bttn_Che()
                        End If
                    End If
                End If
                If Not TestChgmt Then
                    SaisieActive = False
                    ComboReq(No).Text = ComboTextBack(No)
                    SaisieActive = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Combos are 8 pixels wider than the name column; picks reach the Gnt through
    ''' SelectedIndexChanged.
    ''' </summary>
    Private Sub Creer_ComboReq(ByVal i As Integer)
        ComboReq(i) = New ComboBox
        With ComboReq(i)
            .Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
            .Size = New Size(ComboReq_Lar + 8, ComboReq_Hau)
            .Location = New Point(MargeCombo, VMarge + ((i + 1) * VEcart))
            .Name = "Combo_" & CStr(i)
            ComboReq_Name(i) = .Name
            .DropDownStyle = ComboBoxStyle.DropDown
            Me.Controls.Add(ComboReq(i))
            AddHandler ComboReq(i).SelectedIndexChanged, AddressOf Me.ComboReq_change
        End With
    End Sub

    ''' <summary>
    ''' Counts run from 0 to 9. The box sits after the name column, with a wider gap (Inter2) beside
    ''' a combo than beside a label (Inter1).
    ''' </summary>
    Private Sub Creer_UpDoV(ByVal i As Integer)
        UpDoV(i) = New NumericUpDown
        With UpDoV(i)
            .AutoSize = True
            .Name = "UpDoV_" & CStr(i)
            UpDoV_Name(i) = .Name
            .Size = New Size(ComboReq_Hau, ComboReq_Hau)
            If My.Settings.FGntPrime Then
                .Location = New Point(MargeCombo + ComboReq_Lar + Inter1, VMarge + ((i + 1) * VEcart))
            Else
                .Location = New Point(MargeCombo + ComboReq_Lar + Inter2, VMarge + ((i + 1) * VEcart))
            End If

            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Regular)
            .Minimum = 0
            .Maximum = 9
            .Increment = 1

            Me.Controls.Add(UpDoV(i))
            AddHandler UpDoV(i).ValueChanged, AddressOf Me.UpDoV_change
        End With
    End Sub

    ''' <summary>
    ''' Placed from UpDoV(i), so it must be created after that row's count box.
    ''' </summary>
    Private Sub Créer_LblCompét(ByVal i As Integer)
        LblCompét(i) = New Label
        With LblCompét(i)
            .Name = "LblComp" & CStr(i)
            .Location = New Point(UpDoV(i).Location.X + UpDoV(i).Size.Width + Inter3, VMarge + 1 + ((i + 1) * VEcart))
            .Size = New Size(LblComp_Lar, LblComp_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = Color.Black
            Me.Controls.Add(LblCompét(i))
        End With
    End Sub

    ''' <summary>
    ''' Two schemes: with My.Settings.WhitBG, a per-mode background image stretched behind
    ''' transparent controls with black text; otherwise the theme's form colours for the current
    ''' mode, copied onto every label. LblReq is recoloured only in the FGntPrime layout, where it
    ''' exists. Colorer_LblReqBil runs last because the grid name labels copy the form colours just
    ''' set.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            If OBase.ModAll Then
                BackgroundImage = OBase.BGList(My.Settings.NoBGa)
            Else
                BackgroundImage = OBase.BGList(My.Settings.NoBGy)
            End If
            BackgroundImageLayout = ImageLayout.Stretch
            With Chart1
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With Titr_VacReq
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With LblDom
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With LblVirg
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With LblCroc
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With UpDoMinReq
                .BackColor = Color.White
                .ForeColor = Color.Black
            End With
            With UpDoMaxReq
                .BackColor = Color.White
                .ForeColor = Color.Black
            End With
            With Chart1
                .ChartAreas(0).AxisX.LabelStyle.ForeColor = Color.Black
                .ChartAreas(0).AxisY.LabelStyle.ForeColor = Color.Black
            End With
            If My.Settings.FGntPrime Then
                Dim i As Integer
                For i = 0 To 19 Step 1
                    With LblReq(i)
                        .BackColor = Color.Transparent
                        .ForeColor = Color.Black
                    End With

                Next i
            End If
            Dim ii As Integer
            For ii = 0 To 19 Step 1
                With ValTotSem(ii)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
                With ValCptSem(ii)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
                With ValTotMois(ii)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
                With ValCptMois(ii)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
            Next ii
            Dim iii As Integer
            For iii = 0 To 6 Step 1
                With TitreJour(iii)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
            Next iii
            Dim iiii As Integer
            For iiii = 0 To 8 Step 1
                With ValCptJour(iiii)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
            Next iiii
            With TitrTotJour
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrTotSem
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrTotMois
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrComptSem
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrComptMois
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
        Else
            BackgroundImage = Nothing
            Me.BackColor = If(OBase.ModAll, OBase.QlsClr.ThèmEnCours.BCoulFormGntModA, OBase.QlsClr.ThèmEnCours.BCoulFormGntModY)
            Me.ForeColor = If(OBase.ModAll, OBase.QlsClr.ThèmEnCours.FCoulFormGntModA, OBase.QlsClr.ThèmEnCours.FCoulFormGntModY)
            If OBase.ModAll Then
                ' In the ModAll mode, BBase.MorfSta is recoloured too when it exists.
                If BBase.MorfSta IsNot Nothing Then
                    BBase.MorfSta.Colorer_Me()
                End If
            End If
            With Chart1
                .BackColor = Me.BackColor
                .ForeColor = Me.BackColor
            End With
            With Titr_VacReq
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With LblDom
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With LblVirg
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With LblCroc
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With UpDoMinReq
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With UpDoMaxReq
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With Chart1
                .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
            End With
            If My.Settings.FGntPrime Then
                Dim i As Integer
                For i = 0 To 19 Step 1
                    With LblReq(i)
                        .BackColor = Me.BackColor
                        .ForeColor = Me.ForeColor
                    End With

                Next i
            End If
            Dim ii As Integer
            For ii = 0 To 19 Step 1
                With ValTotSem(ii)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
                With ValCptSem(ii)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
                With ValTotMois(ii)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
                With ValCptMois(ii)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next ii
            Dim iii As Integer
            For iii = 0 To 6 Step 1
                With TitreJour(iii)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next iii
            Dim iiii As Integer
            For iiii = 0 To 8 Step 1
                With ValCptJour(iiii)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next iiii
            With TitrTotJour
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrTotSem
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrTotMois
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrComptSem
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrComptMois
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
        End If
        Colorer_LblReqBil()
    End Sub

    ''' <summary>
    ''' Panel colours come from the theme entry of the current mode.
    ''' </summary>
    Private Sub Colorer_Panel()
        With PanelJour
            .BackColor = If(OBase.ModAll, OBase.QlsClr.ThèmEnCours.BCoulFormGntModAPanel, OBase.QlsClr.ThèmEnCours.BCoulFormGntModYPanel)
            .ForeColor = If(OBase.ModAll, OBase.QlsClr.ThèmEnCours.FCoulFormGntModAPanel, OBase.QlsClr.ThèmEnCours.FCoulFormGntModYPanel)
        End With
    End Sub

    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_Panel()
        Colorer_GroupeVow()
    End Sub

    ''' <summary>
    ''' Sets every text in the current language; the period total title differs by mode. The
    ''' interval line is laid out again because LblDom's new text may change its width.
    ''' </summary>
    Public Sub IniLang()
        Text = " " & LBase.FormGNT_MainTit_Txt
        ContextMS_GNT.Items.Item(0).Text = LBase.COMForm_Palette1_Txt
        ContextMS_GNT.Items.Item(1).Text = LBase.COMForm_Palette2_Txt
        BttnAjoutGNT.Text = LBase.COMForm_BttnAjout_Txt
        BttnSupprGNT.Text = LBase.COMForm_BttnSuppr_Txt
        CheckVoW.Text = LBase.FormGNT_ModeVoW_Txt
        TitrTotJour.Text = LBase.COMForm_Total_Txt
        TitrTotSem.Text = LBase.Semaine_Txt
        If OBase.ModAll Then
            TitrTotMois.Text = LBase.Mois_Txt
        Else
            TitrTotMois.Text = LBase.FormANT_Bttn_TypCpt_v4F_Txt
        End If
        TitrComptSem.Text = LBase.COMForm_Total_Txt
        TitrComptMois.Text = LBase.COMForm_Total_Txt
        Rafraichir_LblReq()
        Rafraichir_Facultat()
        Rafraichir_NomJours()
    End Sub

    ''' <summary>
    ''' Reloads the Gnt names with input off, so setting the combo text does not switch Gnt through
    ''' ComboGnt_TextChanged; an Id_Gnt outside the list leaves the text unchanged.
    ''' </summary>
    Public Sub Rafraichir_ComboGnt()
        SaisieActive = False
        ComboGnt.Items.Clear()
        Dim i As Integer
        For i = 0 To OBase.ClsGnt.lstGnt.Count - 1 Step 1
            ComboGnt.Items.Add(OBase.ClsGnt.lstGnt(i).NomGnt)
        Next i
        If OBase.ClsGnt.Id_Gnt >= 0 And OBase.ClsGnt.Id_Gnt < OBase.ClsGnt.lstGnt.Count Then
            ComboGnt.Text = OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt).NomGnt
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Toggles the total columns; ignored when there is no vacation. On opening, the grid is
    ''' rebuilt against the form sized without it.
    ''' </summary>
    Private Sub BttnExtensBil2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnExtensBil2.Click
        If OBase.ClsVac.RangDerAct > -1 Then
            ExtensBil2Ok = Not ExtensBil2Ok
            If ExtensBil1Ok Or ExtensBil2Ok Then
                'Redimensionne la visibilité des combos pour ne pas surcharger la place disponible
                ComboReqVis_Redim(True)
                If GroupBilPrêt = False Then
                    Rafraichir_ValGroupBil()
                End If
            End If

            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Draws one stacked bar per required slot, so a vacation with Requis 3 gets three bars. Four
    ''' series build each bar: a transparent lead up to the first start, the first range in the
    ''' vacation's colour, a transparent span up to the second start, and the second range in
    ''' colour, the last two being zero unless BiPlage. Every series walks the vacations in the same
    ''' order with the same counts, which keeps point k of each series on the same bar. A range from
    ''' 08:30 lasting 4:00 gives a hidden segment to 08:30 and a coloured one up to 12:30.
    ''' </summary>
    Public Sub Rafraichir_ChartHrs()
        Dim d As New DateTime
        Dim Plg As TimeSpan
        Dim StockMoy As TimeSpan
        Dim hv As Integer
        Dim PosGraph As Integer = 0
        Dim StcMhr As OBase.Stc_Mhr = Nothing
        Chart1.PaletteCustomColors = OBase.CoulTâches
        Chart1.Palette = DataVisualization.Charting.ChartColorPalette.None
        StockMoy = New TimeSpan(0, 0, 0, 0)

        ' Premier graph ' pré-heure donc transparent
        Chart1.Series(0).Points.Clear()
        PosGraph = 0
        Dim i As Integer
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            'récupère l'ordre des tâches
            hv = OBase.ClsVac.RangDerAct - i
            With OBase.ClsVac.RefVac(GntId.VacPrs(hv).NomPrs)
                If GntId.VacPrs(hv).Requis > 0 Then
                    Plg = New TimeSpan(0, .Debut(1).hr, .Debut(1).mn, 0)
                    Dim iii As Integer
                    For iii = 1 To GntId.VacPrs(hv).Requis Step 1
                        Chart1.Series(0).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(Plg))
                        Chart1.Series(0).Points(PosGraph).Color = Color.Transparent
                        PosGraph += 1
                    Next iii
                Else
                    ' In the FGntPrime layout a vacation with no requirement still gets one
                    ' zero-length transparent point in each series; the combo layout leaves it
                    ' out.
                    If My.Settings.FGntPrime Then
                        Chart1.Series(0).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(StockMoy))
                        Chart1.Series(0).Points(PosGraph).Color = Color.Transparent
                        PosGraph += 1
                    End If
                End If
            End With
        Next i

        ' Deuxième graph
        Chart1.Series(1).Points.Clear()
        PosGraph = 0
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            'récupère l'ordre des tâches
            hv = OBase.ClsVac.RangDerAct - i
            With OBase.ClsVac.RefVac(GntId.VacPrs(hv).NomPrs)
                If GntId.VacPrs(hv).Requis > 0 Then
                    Plg = New TimeSpan(0, .Duree(1).hr, .Duree(1).mn, 0)
                    Dim iii As Integer
                    For iii = 1 To GntId.VacPrs(hv).Requis Step 1
                        Chart1.Series(1).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(Plg))
                        Chart1.Series(1).Points(PosGraph).Color = OBase.ColorPoints(hv)
                        Chart1.Series(1).Points(PosGraph).ToolTip = OBase.MhrEnString(.Debut(1)) & vbCrLf & .FinEnString24(1)
                        PosGraph += 1
                    Next iii
                Else
                    If My.Settings.FGntPrime Then
                        Chart1.Series(1).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(StockMoy))
                        Chart1.Series(1).Points(PosGraph).Color = Color.Transparent
                        PosGraph += 1
                    End If
                End If
            End With
        Next i
        ' Troisième
        Chart1.Series(2).Points.Clear()
        PosGraph = 0
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            'récupère l'ordre des tâches
            hv = OBase.ClsVac.RangDerAct - i
            With OBase.ClsVac.RefVac(GntId.VacPrs(hv).NomPrs)
                If GntId.VacPrs(hv).Requis > 0 Then
                    If .BiPlage Then
                        ' The transparent gap comes from OBase.Soustract applied to Debut(2) and
                        ' the end of the first range, which OBase.Somme computes from Debut(1) and
                        ' Duree(1).
                        StcMhr = OBase.Somme(.Debut(1), .Duree(1))
                        StcMhr = OBase.Soustract(.Debut(2), StcMhr)
                    Else
                        StcMhr.init(0, 0)
                    End If
                    Plg = New TimeSpan(0, StcMhr.hr, StcMhr.mn, 0)
                    Dim iii As Integer
                    For iii = 1 To GntId.VacPrs(hv).Requis Step 1
                        Chart1.Series(2).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(Plg))
                        Chart1.Series(2).Points(PosGraph).Color = Color.Transparent
                        PosGraph += 1
                    Next iii
                Else
                    If My.Settings.FGntPrime Then
                        Chart1.Series(2).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(StockMoy))
                        Chart1.Series(2).Points(PosGraph).Color = Color.Transparent
                        PosGraph += 1
                    End If
                End If
            End With
        Next i
        ' Quatrième graphique
        Chart1.Series(3).Points.Clear()
        PosGraph = 0
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            'récupère l'ordre des tâches
            hv = OBase.ClsVac.RangDerAct - i
            With OBase.ClsVac.RefVac(GntId.VacPrs(hv).NomPrs)
                If GntId.VacPrs(hv).Requis > 0 Then
                    If .BiPlage Then
                        StcMhr.init(.Duree(2).hr, .Duree(2).mn)
                    Else
                        StcMhr.init(0, 0)
                    End If
                    Plg = New TimeSpan(0, StcMhr.hr, StcMhr.mn, 0)
                    Dim iii As Integer
                    For iii = 1 To GntId.VacPrs(hv).Requis Step 1
                        Chart1.Series(3).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(Plg))
                        Chart1.Series(3).Points(PosGraph).Color = OBase.ColorPoints(hv)
                        Chart1.Series(3).Points(PosGraph).ToolTip = OBase.MhrEnString(.Debut(2)) & vbCrLf & .FinEnString24(2)
                        PosGraph += 1
                    Next iii
                Else
                    If My.Settings.FGntPrime Then
                        Chart1.Series(3).Points.AddXY(GntId.VacPrs(hv).NomPrs, d.Add(StockMoy))
                        Chart1.Series(3).Points(PosGraph).Color = Color.Transparent
                        PosGraph += 1
                    End If
                End If
            End With
        Next i
        ' Axes are rescaled only after all four series are rebuilt.
        Chart1.ChartAreas(0).RecalculateAxesScale()

        With OBase.ClsVac
            ' The chart sits below the interval line in VoW mode and at the top otherwise; its
            ' height reaches 15 pixels below the last row, the last count box in this layout and
            ' the blank combo row in the other.
            If My.Settings.FGntPrime Then
                If .RangDerAct > -1 Then
                    'controle si les menbre du groupe Vow doivent être visibles 
                    If (OBase.ModAll And GntId.ModAVoW) Or ((Not OBase.ModAll) And GntId.ModYVoW) Then
                        LblDom.Visible = True
                        UpDoMinReq.Visible = True
                        LblVirg.Visible = True
                        UpDoMaxReq.Visible = True
                        LblCroc.Visible = True
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, LblDom.Location.Y + LblDom.Size.Height)
                        ChartHrs_Hau = (UpDoV(.RangDerAct).Location.Y + UpDoV(.RangDerAct).Size.Height + 15) - Chart1.Location.Y
                    Else
                        LblDom.Visible = False
                        UpDoMinReq.Visible = False
                        LblVirg.Visible = False
                        UpDoMaxReq.Visible = False
                        LblCroc.Visible = False
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, 0)
                        ChartHrs_Hau = (UpDoV(.RangDerAct).Location.Y + UpDoV(.RangDerAct).Size.Height + 15)
                    End If
                End If
            Else
                If .RangDerAct > -1 Then
                    'controle si les menbre du groupe Vow doivent être visibles 
                    If (OBase.ModAll And GntId.ModAVoW) Or ((Not OBase.ModAll) And GntId.ModYVoW) Then
                        LblDom.Visible = True
                        UpDoMinReq.Visible = True
                        LblVirg.Visible = True
                        UpDoMaxReq.Visible = True
                        LblCroc.Visible = True
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, LblDom.Location.Y + LblDom.Size.Height)
                        ChartHrs_Hau = (ComboReq(Nbr_ComboReqVis).Location.Y + ComboReq(Nbr_ComboReqVis).Size.Height + 15) - Chart1.Location.Y
                    Else
                        LblDom.Visible = False
                        UpDoMinReq.Visible = False
                        LblVirg.Visible = False
                        UpDoMaxReq.Visible = False
                        LblCroc.Visible = False
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, 0)
                        ChartHrs_Hau = (ComboReq(Nbr_ComboReqVis).Location.Y + ComboReq(Nbr_ComboReqVis).Size.Height + 15)
                    End If
                End If
            End If
        End With
        Chart1.Size = New Size(ChartHrs_Lar, ChartHrs_Hau)
    End Sub

    ''' <summary>
    ''' Bottom edge of the last row on the left: UpDoV(RangDerAct) in the FGntPrime layout, the
    ''' blank combo row in the other; 0 when there is no vacation.
    ''' </summary>
    Private Function Hauteur_GroupBil() As Integer
        'controle si ya un bouton à afficher
        With OBase.ClsVac
            If .RangDerAct > -1 Then
                If My.Settings.FGntPrime Then
                    Return UpDoV(.RangDerAct).Location.Y + UpDoV(.RangDerAct).Size.Height
                Else
                    Return ComboReq(Nbr_ComboReqVis).Location.Y + ComboReq(Nbr_ComboReqVis).Size.Height
                End If

            End If
            Return 0
        End With
    End Function

    ''' <summary>
    ''' Sizes the form for the current layout and sets each toggle's image from its flag. With the
    ''' background image in use, a collapsed form tiles it instead of stretching it.
    ''' </summary>
    Public Sub Dimmensionner()
        If My.Settings.FGntPrime Then
            Dimmensionner_1()
        Else
            Dimmensionner_2()
        End If
        If ExtensHOk Then
            BttnExtensH.ImageIndex = 2
        Else
            BttnExtensH.ImageIndex = 3
        End If
        If ExtensVOk Then
            BttnExtensV.ImageIndex = 5
        Else
            BttnExtensV.ImageIndex = 4
        End If
        If ExtensBil1Ok Then
            BttnExtensBil1.ImageIndex = 2
        Else
            BttnExtensBil1.ImageIndex = 3
        End If
        If ExtensBil2Ok Then
            BttnExtensBil2.ImageIndex = 2
        Else
            BttnExtensBil2.ImageIndex = 3
        End If
        If (My.Settings.WhitBG) And ((Not ExtensHOk) Or (Not ExtensVOk)) Then
            BackgroundImageLayout = ImageLayout.Tile
        Else
            BackgroundImageLayout = ImageLayout.Stretch
        End If
    End Sub

    ''' <summary>
    ''' Width: with the rows open, a required slot and the horizontal extension, the form reaches
    ''' the right edge of the grid's last open column (period total with the totals open, seventh
    ''' day with only the days) or, with the grid closed, just past the grid toggles; otherwise the
    ''' wider of the panel and the row title. Height reaches the last name label plus FramMargeV and
    ''' 34, or stops below CheckVoW. Column positions read here are those of the last
    ''' Afficher_GroupBil.
    ''' </summary>
    Public Sub Dimmensionner_1()
        Dim largeur As Integer
        Dim hauteur As Integer
        If ExtensVOk And OBase.ClsVac.RangDerAct > -1 Then
            If GntId.NbrDeReq > 0 And ExtensHOk Then
                ' The grid toggles sit 45 scaled units left of the grid, stacked 10 pixels apart.
                BttnExtensBil1.Location = New Point(CInt(LblReqBil_PosX - 45.0F * CoeffAff), PanelJour.Location.Y)
                BttnExtensBil2.Location = New Point(BttnExtensBil1.Location.X, BttnExtensBil1.Location.Y + BttnExtensBil1.Size.Height + 10)
                If ExtensBil1Ok Or ExtensBil2Ok Then
                    If ExtensBil2Ok Then
                        largeur = CInt(TitrComptMois.Location.X + TitreJour_Lar + 5.0F * CoeffAff)
                    Else
                        largeur = CInt(TitreJour(6).Location.X + TitreJour_Lar + 5.0F * CoeffAff)
                    End If
                Else
                    largeur = CInt(BttnExtensBil1.Location.X + BttnExtensBil1.Size.Width - 5.0F * CoeffAff)
                End If
            Else
                largeur = PanelJour.Location.X + PanelJour.Size.Width
                If Titr_VacReq.Location.X + Titr_VacReq.Size.Width > largeur Then
                    largeur = Titr_VacReq.Location.X + Titr_VacReq.Size.Width
                End If
            End If
            hauteur = LblReq(OBase.ClsVac.RangDerAct).Location.Y + FramMargeV + 34
        Else
            largeur = PanelJour.Location.X + PanelJour.Size.Width
            If Titr_VacReq.Location.X + Titr_VacReq.Size.Width > largeur Then
                largeur = Titr_VacReq.Location.X + Titr_VacReq.Size.Width
            End If
            hauteur = CheckVoW.Location.Y + FramMargeV
        End If
        Me.Size = New Size(largeur + FramMargeH, hauteur)
    End Sub

    ''' <summary>
    ''' Same as BttnExtensBil2_Click, for the day columns.
    ''' </summary>
    Private Sub BttnExtensBil1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnExtensBil1.Click
        If OBase.ClsVac.RangDerAct > -1 Then
            ExtensBil1Ok = Not ExtensBil1Ok
            If ExtensBil1Ok Or ExtensBil2Ok Then
                'Redimensionne la visibilité des combos pour ne pas surcharger la place disponible
                ComboReqVis_Redim(True)
                If GroupBilPrêt = False Then
                    Rafraichir_ValGroupBil()
                End If
            End If
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Same sizing as Dimmensionner_1 for the combo layout, except that height is measured to the
    ''' blank combo row (Nbr_ComboReqVis) plus 36 and the days-only width adds 10 scaled units
    ''' instead of 5.
    ''' </summary>
    Public Sub Dimmensionner_2()
        Dim largeur As Integer
        Dim hauteur As Integer
        If ExtensVOk And OBase.ClsVac.RangDerAct > -1 Then
            If GntId.NbrDeReq > 0 And ExtensHOk Then
                BttnExtensBil1.Location = New Point(CInt(LblReqBil_PosX - 45.0F * CoeffAff), PanelJour.Location.Y)
                BttnExtensBil2.Location = New Point(BttnExtensBil1.Location.X, BttnExtensBil1.Location.Y + BttnExtensBil1.Size.Height + 10)
                If ExtensBil1Ok Or ExtensBil2Ok Then
                    If ExtensBil2Ok Then
                        largeur = CInt(TitrComptMois.Location.X + TitreJour_Lar + 5.0F * CoeffAff)
                    Else
                        largeur = CInt(TitreJour(6).Location.X + TitreJour_Lar + 10.0F * CoeffAff)
                    End If
                Else
                    largeur = CInt(BttnExtensBil1.Location.X + BttnExtensBil1.Size.Width - 5.0F * CoeffAff)
                End If
            Else
                largeur = PanelJour.Location.X + PanelJour.Size.Width
                If Titr_VacReq.Location.X + Titr_VacReq.Size.Width > largeur Then
                    largeur = Titr_VacReq.Location.X + Titr_VacReq.Size.Width
                End If
            End If
            hauteur = ComboReq(Nbr_ComboReqVis).Location.Y + FramMargeV + 36
        Else
            largeur = PanelJour.Location.X + PanelJour.Size.Width
            If Titr_VacReq.Location.X + Titr_VacReq.Size.Width > largeur Then
                largeur = Titr_VacReq.Location.X + Titr_VacReq.Size.Width
            End If
            hauteur = CheckVoW.Location.Y + FramMargeV
        End If
        Me.Size = New Size(largeur + FramMargeH, hauteur)
    End Sub

    ''' <summary>
    ''' Acts only when the requested state differs from Verrouilled, then records it. Locking
    ''' disables adding, deleting, the VoW controls and the count boxes of rows 0 to RangDerAct,
    ''' plus, in the combo layout, the combos up to the row just after them.
    ''' </summary>
    Public Sub Verrouillage(ByVal Verrou As Boolean)
        If ((Not Verrouilled) And Verrou) Or (Verrouilled And (Not Verrou)) Then
            BttnAjoutGNT.Enabled = Not Verrou
            BttnSupprGNT.Enabled = Not Verrou
            Dim i As Integer
            For i = 0 To OBase.ClsVac.RangDerAct Step 1
                UpDoV(i).Enabled = Not Verrou
            Next i
            If My.Settings.FGntPrime = False Then
                Dim ii As Integer
                For ii = 0 To OBase.ClsVac.RangDerAct + 1 Step 1
                    ComboReq(ii).Enabled = Not Verrou
                Next ii
            End If
            CheckVoW.Enabled = Not Verrou
            CheckVoW.Show()
            UpDoMaxReq.Enabled = Not Verrou
            UpDoMinReq.Enabled = Not Verrou
        End If
        Verrouilled = Verrou
    End Sub

    ''' <summary>
    ''' Full refresh of the current Gnt with input off throughout. Old_ComboReqVis is saved first
    ''' for ComboReqVis_Redim. Rows are refreshed before the check, because they fill CompétAll, and
    ''' before the chart and grid, which are measured to the rows.
    ''' </summary>
    Public Sub Rafraichir(ByVal ComboRefresh As Boolean)
        Old_ComboReqVis = Nbr_ComboReqVis
        If ComboRefresh Then
            Rafraichir_ComboGnt()
        End If
        SaisieActive = False
        ComboGnt.Text = GntId.NomGnt
        ' Locks only: while ClsAll or ClsYll reports TachEnCours, Verrouillage(True) runs; this
        ' method never unlocks.
        If (OBase.ClsAll.TachEnCours Or OBase.ClsYll.TachEnCours) And (Not Verrouilled) Then
            Verrouillage(True)
        End If
        ' Add shows only for a name not in the list; delete is hidden for a prime Gnt.
        BttnAjoutGNT.Visible = Not ComboGnt.Items.Contains(GntId.NomGnt)
        BttnSupprGNT.Visible = Not OBase.ClsGnt.Est_GntPrime(GntId.NomGnt)

        Rafraichir_GroupVoW()
        If My.Settings.FGntPrime Then
            Rafraichir_AllUpDoV()
        Else
            Rafraichir_AllComboReq()
        End If
        Colorer_GroupeVow()
        Rafraichir_LblReq()
        Rafraichir_BttnMissOk()
        Rafraichir_ChartHrs()
        If ExtensBil1Ok Or ExtensBil2Ok Then
            ComboReqVis_Redim(False)
            If GroupBilPrêt = False Then
                Afficher_GroupBil()
                If GroupBilPrêt Then
                    Rafraichir_ValGroupBil()
                End If
            End If
        End If
        Dimmensionner()
        SaisieActive = True
    End Sub

    'Redimensionne la visibilité des combos pour ne pas surcharger la place disponible
    Private Sub ComboReqVis_Redim(ByVal BilExtens As Boolean)
        ' Runs when asked to, or in the combo layout with the grid open when the row count changed
        ' since Rafraichir began. Both grid flags are cleared for one Dimmensionner call, which
        ' gives the size without the grid, then restored; GroupBilPrêt is dropped so the grid is
        ' laid out again for the new rows.
        If BilExtens Or ((My.Settings.FGntPrime = False) And (ExtensBil1Ok Or ExtensBil2Ok) And Not (Old_ComboReqVis = Nbr_ComboReqVis)) Then
            Dim SauvBil1 As Boolean = ExtensBil1Ok
            Dim SauvBil2 As Boolean = ExtensBil2Ok
            ExtensBil1Ok = False
            ExtensBil2Ok = False
            Dimmensionner() 'Redimensionne le form avant affichage afin que le chart ne soit  pas superposé à la grille de disponibilité
            ExtensBil1Ok = SauvBil1
            ExtensBil2Ok = SauvBil2
            GroupBilPrêt = False
        End If
    End Sub

    ''' <summary>
    ''' FGntPrime layout: row i shows vacation i's name, count and competence label, and rows past
    ''' RangDerAct are hidden. Its caller keeps input off, so setting the counts is not taken as
    ''' edits.
    ''' </summary>
    Public Sub Rafraichir_AllUpDoV()
        Dim i As Integer
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            UpDoV(i).Value = CType(GntId.VacPrs(i).Requis, Decimal)
            LblReq(i).Text = GntId.VacPrs(i).NomPrs
            UpDoV(i).Visible = True
            LblReq(i).Visible = True
            Rafraichir_LblCompét(i)
        Next i
        Dim ii As Integer
        For ii = OBase.ClsVac.RangDerAct + 1 To 19 Step 1
            UpDoV(ii).Visible = False
            LblReq(ii).Visible = False
            LblCompét(ii).Visible = False
        Next ii
    End Sub

    ''' <summary>
    ''' Opens Gnt IdG, falling back to the first one when IdG is outside the list, and sets
    ''' BttnRedim's image for the current layout.
    ''' </summary>
    Public Sub Montrer_Fiche(ByVal IdG As Integer)
        If (IdG < 0) Or (IdG > OBase.ClsGnt.lstGnt.Count - 1) Then
            IdG = 0
        End If
        OBase.ClsGnt.Id_Gnt = IdG
        GntId = OBase.ClsGnt.lstGnt(IdG)
        GntId.IdLst = IdG
        Rafraichir(True)
        If My.Settings.FGntPrime Then
            BttnRedim.ImageIndex = 0
        Else
            BttnRedim.ImageIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' Applies row No's count to vacation No. The projected total swaps the old count for the new
    ''' one: with NbrDeReq 10, a count going from 2 to 4 gives 12, and if that exceeds
    ''' OBase.TAI_MaxitMaxit the old count is put back in the Gnt and, with input off, in the box,
    ''' then a message shows. Otherwise MisEnReq is run, the Gnt is saved, dependent forms are
    ''' refreshed, and the extensions are reopened before resizing.
    ''' </summary>
    Private Sub Change_UpDoV_1(ByVal No As Integer)
        'controle si l'implantation est active
        If SaisieActive = False Then
            Exit Sub
        End If
        'controle si le Gnt Existe
        If OBase.ClsGnt.Gnt_ExisteDansLst(GntId) = False Then
            Exit Sub
        End If

        Dim RequisAv As Integer = GntId.VacPrs(No).Requis
        ' The count is written before the test so the refused case can put RequisAv back.
        GntId.VacPrs(No).Requis = Convert.ToInt32(UpDoV(No).Value)
        If (GntId.NbrDeReq - RequisAv + GntId.VacPrs(No).Requis) > OBase.TAI_MaxitMaxit Then
            GntId.VacPrs(No).Requis = RequisAv
            SaisieActive = False
            UpDoV(No).Value = CDec(RequisAv)
            SaisieActive = True
            OBase.MonDial_Ok(LBase.Action_Cancelled_Txt, LBase.Le_Maximum_de_vac_est_atteint_Txt, "", OBase.Ico_Finger)
            Exit Sub
        End If
        GntId.MisEnReq()
        OBase.ClsGnt.Enreg_EltGnt(OBase.ClsGnt.Id_Gnt)

        If OBase.ModAll Then
            If OBase.LiDAllMax > 0 Then
                If OBase.ClsAll.ModShared Then
                    OBase.ClsAll.CptVisOtt_EstCptShared()
                End If
            End If
            If OBase.FormAll IsNot Nothing Then
                OBase.FormAll.Rafraichir_Session(False) 'Rafraichir d'abord session car nécessaire pour calcul des capacité dans BorneQuota
            End If
            If OBase.FormLLa IsNot Nothing Then
                OBase.FormLLa.Rafraichir()
            End If
            If OBase.FormDAS IsNot Nothing Then
                OBase.FormDAS.Montrer_GroupeMAD()
            End If
        Else
            If OBase.LiDYllMax > 0 Then
                If OBase.ClsYll.ModShared Then
                    OBase.ClsYll.CptVisOtt_EstCptShared()
                End If
            End If
            If OBase.FormYll IsNot Nothing Then
                OBase.FormYll.Rafraichir_Session(False)
            End If
            If OBase.FormLLy IsNot Nothing Then
                OBase.FormLLy.Rafraichir()
            End If
            If OBase.FormDYS IsNot Nothing Then
                OBase.FormDYS.Montrer_GroupeMAD()
            End If
        End If
        Rafraichir_ChartHrs() 'Nécessaire pour mettre à jour la longueur des barres du Chart
        'Nécessaire en mode classique : Quand on retire une vac qui n'est pas toute en haut, il faut remttre tout les combo visible sinon
        'Exemple : quand une vac est supprimer, toutes les vacs en dessous avances d'un rang
        'Avec la procedure en mode classique, l'absence d'une vac requise entraîne une combo non visible, du rang en dessous, qui s'affiche en cliquant sur flèche étendu 
        FullScreen()
        Dimmensionner()
        If OBase.FormDgt IsNot Nothing Then
            OBase.FormDgt.Montrer_VAptitudes()
        End If
    End Sub

    ''' <summary>
    ''' Combo-layout version: the row's vacation is found from ComboTextBack(No), and the blank row
    ''' (-1) changes nothing. The limit test, saving and refreshes follow Change_UpDoV_1.
    ''' </summary>
    Private Sub Change_UpDoV_2(ByVal No As Integer)
        'controle si l'implantation est active
        If SaisieActive = False Then
            Exit Sub
        End If
        'controle si le Gnt Existe
        If OBase.ClsGnt.Gnt_ExisteDansLst(GntId) = False Then
            Exit Sub
        End If

        Dim Old_IdPrs As Integer = GntId.IdFromVacPrs(ComboTextBack(No))
        If Old_IdPrs > -1 Then
            Dim RequisAv As Integer = GntId.VacPrs(Old_IdPrs).Requis
            GntId.VacPrs(Old_IdPrs).Requis = Convert.ToInt32(UpDoV(No).Value)
            If (GntId.NbrDeReq - RequisAv + GntId.VacPrs(Old_IdPrs).Requis) > OBase.TAI_MaxitMaxit Then
                GntId.VacPrs(Old_IdPrs).Requis = RequisAv
                SaisieActive = False
                UpDoV(No).Value = CDec(RequisAv)
                SaisieActive = True
                OBase.MonDial_Ok(LBase.Action_Cancelled_Txt, LBase.Le_Maximum_de_vac_est_atteint_Txt, "", OBase.Ico_Finger)
                Exit Sub
            End If
            GntId.MisEnReq()
            OBase.ClsGnt.Enreg_EltGnt(OBase.ClsGnt.Id_Gnt)

            If OBase.ModAll Then
                If OBase.LiDAllMax > 0 Then
                    If OBase.ClsAll.ModShared Then
                        OBase.ClsAll.CptVisOtt_EstCptShared()
                    End If
                End If
                If OBase.FormAll IsNot Nothing Then
                    OBase.FormAll.Rafraichir_Session(False) 'Rafraichir d'abord session car nécessaire pour calcul des capacité dans BorneQuota
                End If
                If OBase.FormLLa IsNot Nothing Then
                    OBase.FormLLa.Rafraichir()
                End If
                If OBase.FormDAS IsNot Nothing Then
                    OBase.FormDAS.Montrer_GroupeMAD()
                End If
            Else
                If OBase.LiDYllMax > 0 Then
                    If OBase.ClsYll.ModShared Then
                        OBase.ClsYll.CptVisOtt_EstCptShared()
                    End If
                End If
                If OBase.FormYll IsNot Nothing Then
                    OBase.FormYll.Rafraichir_Session(False)
                End If
                If OBase.FormLLy IsNot Nothing Then
                    OBase.FormLLy.Rafraichir()
                End If
                If OBase.FormDYS IsNot Nothing Then
                    OBase.FormDYS.Montrer_GroupeMAD()
                End If
            End If
            Rafraichir_ChartHrs() 'Nécessaire pour mettre à jour la longueur des barres du Chart
            FullScreen()
            Dimmensionner()
            If OBase.FormDgt IsNot Nothing Then
                OBase.FormDgt.Montrer_VAptitudes()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a sender to its row by Name, searching rows 0 to RangDerAct; -1 otherwise.
    ''' </summary>
    Private Function Index_UpDoV(ByRef Sender As Object) As Integer
        Dim i As Integer
        For i = 0 To OBase.ClsVac.RangDerAct Step 1
            If UpDoV_Name(i) = Sender.name Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' After the change is applied, the FGntPrime layout needs only that row's competence label,
    ''' while the combo layout rebuilds all rows, since a count of 0 removes a row. The grid values,
    ''' the VoW group (with input off), the check and the dependent forms follow.
    ''' </summary>
    Private Sub UpDoV_change(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'controle si l'implantation est active
        If SaisieActive = True Then
            Dim No As Integer = Index_UpDoV(sender)
            If No > -1 Then
                If My.Settings.FGntPrime Then
                    Change_UpDoV_1(No)
                    Rafraichir_LblCompét(No)
                Else
                    Change_UpDoV_2(No)
                    Rafraichir_AllComboReq()
                End If
                Rafraichir_ValGroupBil()
                SaisieActive = False
                Rafraichir_GroupVoW()
                SaisieActive = True
                Rafraichir_BttnMissOk()
                If OBase.ModAll Then
                    If OBase.FormQAS IsNot Nothing Then
                        OBase.FormQAS.Actu_ValQuotas()
                    End If
                    If OBase.FormANT IsNot Nothing Then
                        OBase.FormANT.Colorer_Bttn_Che()
                    End If
                Else
                    If OBase.FormQYS IsNot Nothing Then
                        OBase.FormQYS.Actu_ValQuotas()
                    End If
                    If OBase.FormYNT IsNot Nothing Then
                        OBase.FormYNT.Colorer_Bttn_Che()
                    End If
                End If
                Rafraichir_DeficitEtSurplus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the new maximum as FacultatiMin = NbrDeReq − maximum. If the maximum falls below the
    ''' minimum, the minimum is pulled down to match with input off and FacultatiMax set equal: with
    ''' NbrDeReq 5 and the minimum at 3, a maximum of 2 gives FacultatiMin 3, FacultatiMax 3 and a
    ''' minimum shown as 2. The Gnt is then written to its list slot, saved and checked again.
    ''' </summary>
    Private Sub UpDoMaxReq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoMaxReq.ValueChanged
        'controle si l'implantation est active
        If SaisieActive = True Then
            GntId.FacultatiMin = Convert.ToInt32(CDec(GntId.NbrDeReq) - UpDoMaxReq.Value)
            If UpDoMinReq.Value > UpDoMaxReq.Value Then
                GntId.FacultatiMax = GntId.FacultatiMin
                SaisieActive = False
                UpDoMinReq.Value = UpDoMaxReq.Value
                SaisieActive = True
            End If
            OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt) = GntId
            OBase.ClsGnt.Enreg_EltGnt(OBase.ClsGnt.Id_Gnt)
            Rafraichir_BttnMissOk()
            If OBase.ModAll Then
                'MAJ du formQMM
                If OBase.FormQAS IsNot Nothing Then
                    OBase.FormQAS.Actu_ValQuotas()
                End If
                If OBase.FormANT IsNot Nothing Then
                    OBase.FormANT.Colorer_Bttn_Che()
                End If
                If OBase.FormAll IsNot Nothing Then
                    OBase.FormAll.ColorAll_LblJrs(OBase.DebColAll, OBase.FinColAll)
                End If
            Else
                'MAJ du formQMY
                If OBase.FormQYS IsNot Nothing Then
                    OBase.FormQYS.Actu_ValQuotas()
                End If
                If OBase.FormYNT IsNot Nothing Then
                    OBase.FormYNT.Colorer_Bttn_Che()
                End If
                If OBase.FormYll IsNot Nothing Then
                    OBase.FormYll.ColorAll_LblJrs(OBase.DebColYll, OBase.FinColYll)
                End If
            End If
            Rafraichir_DeficitEtSurplus()
            Actu_CptShared()
        End If
    End Sub

    ''' <summary>
    ''' Adds a Gnt under the name typed in ComboGnt: the current Gnt, renamed, is passed to
    ''' AjoutGnt, then found again by that name and made current. GntAjout on ClsBlp and on ClsByc
    ''' each reports whether that side's session must be rebuilt. A listed or blank name only shows
    ''' a message.
    ''' </summary>
    Private Sub BttnAjoutGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnAjoutGNT.Click
        Dim mClsGnt As OBase.Cls_Gnt = OBase.ClsGnt
        Dim SaisNomPrs As String
        GntId.NomGnt = ComboGnt.Text.Trim(" "c) 'sauvegarde du contenu du combo pour recup ou le nom existe déjà (variable utilisé dans la fonction suivante vérifie si Nom_Gnt existe déjà dans la liste)
        If mClsGnt.Gnt_ExisteDansLst(GntId) = False Then
            If String.IsNullOrWhiteSpace(GntId.NomGnt.Trim(" "c)) = False Then
                SaisNomPrs = GntId.NomGnt
                mClsGnt.AjoutGnt(GntId)
                mClsGnt.Id_Gnt = mClsGnt.Index_LstGnt(SaisNomPrs)
                GntId = mClsGnt.lstGnt(mClsGnt.Id_Gnt)

                GntId.IdLst = OBase.ClsGnt.Id_Gnt
                Dim ReqAll As Boolean = OBase.ClsBlp.GntAjout(OBase.ClsGnt.Id_Gnt)
                Dim ReqOll As Boolean = OBase.ClsByc.GntAjout(OBase.ClsGnt.Id_Gnt)
                If OBase.FormAll IsNot Nothing And ReqAll Then
                    OBase.ClsAll.MisEnAll()
                    OBase.FormAll.Montrer_Session()
                End If
                If OBase.FormYll IsNot Nothing And ReqOll Then
                    OBase.ClsYll.MisEnYll()
                    OBase.FormYll.Montrer_Session()
                End If
                Rafraichir_ComboGnt() 'Requis ici pour inclure le nouveau Gnt_Gnt dans le ComboBox
                Rafraichir(True)

                If OBase.FormLLa IsNot Nothing Then
                    OBase.FormLLa.Rafraichir_ComboGnt()
                    OBase.FormLLa.Rafraichir()
                End If
                If OBase.FormLLy IsNot Nothing Then
                    OBase.FormLLy.Rafraichir_ComboGnt()
                    OBase.FormLLy.Rafraichir()
                End If
                If OBase.FormPar IsNot Nothing Then
                    ' FormPar's combo is refreshed only when its ParEnCours is 21.
                    If OBase.FormPar.ParEnCours = 21 Then
                        OBase.FormPar.Rafraichir_ComboGnt()
                    End If
                End If
            Else
                OBase.MonDial_Ok("", LBase.FormDGT_Merci_de_renseigner_Txt, "", OBase.Ico_Information)
            End If
        Else
            OBase.MonDial_Ok("", LBase.FormGNT_Mission_existedéjà_Txt, LBase.Veuillez_Proposer_Un_Nom_Txt, OBase.Ico_Interdiction)
        End If
        mClsGnt = Nothing
    End Sub

    ''' <summary>
    ''' Creates the shared help form on first use, as an MDI child of OBase.FormParent, then passes
    ''' 7 to Voir_Aide.
    ''' </summary>
    Private Sub BttnMissOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnMissOk.Click
        If OBase.FormAID Is Nothing Then
            OBase.FormAID = New Form_AID
            OBase.FormAID.MdiParent = OBase.FormParent
        End If
        OBase.FormAID.Voir_Aide(7)
    End Sub

    ''' <summary>
    ''' Refused while ClsAll or ClsYll reports TachEnCours (the button is then disabled) and for a
    ''' prime Gnt. After confirmation, GntSupprim runs on ClsBlp and ClsByc, the Gnt leaves the
    ''' list, and removing the last entry steps Id_Gnt back: in a list of 9, removing index 8 leaves
    ''' Id_Gnt equal to Count 8, so it becomes 7. The list is saved and the new current Gnt shown.
    ''' </summary>
    Private Sub BttnSupprGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnSupprGNT.Click
        If (OBase.ClsAll.TachEnCours Or OBase.ClsYll.TachEnCours) Then
            BttnSupprGNT.Enabled = False
            Exit Sub
        End If
        If OBase.ClsGnt.Est_GntPrime(ComboGnt.Text) Then
            Exit Sub
        End If
        If OBase.MonDial_OkCancel("", LBase.COMForm_SuppressDe_Txt & " [ " & ComboGnt.Text & " ].", LBase.Veuillez_confirmer_Txt, OBase.Ico_ExclamaRouge) Then
            Dim SupprAll As Boolean = OBase.ClsBlp.GntSupprim(OBase.ClsGnt.Id_Gnt)
            Dim SupprYll As Boolean = OBase.ClsByc.GntSupprim(OBase.ClsGnt.Id_Gnt)
            OBase.ClsGnt.lstGnt.RemoveAt(OBase.ClsGnt.Id_Gnt)
            If OBase.ClsGnt.Id_Gnt = OBase.ClsGnt.lstGnt.Count Then
                'vérif que ce n'est pas le dernier
                OBase.ClsGnt.Id_Gnt = OBase.ClsGnt.lstGnt.Count - 1
            End If
            OBase.ClsGnt.Enreg_FiGnt()
            GntId = OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt)
            Rafraichir(True)
            If OBase.FormAll IsNot Nothing And SupprAll Then
                OBase.ClsAll.MisEnAll()
                OBase.FormAll.Montrer_Session()
                OBase.FormAll.Refresh_AllBttnPrs(OBase.DebColAll, OBase.FinColAll)
            End If
            If OBase.FormYll IsNot Nothing And SupprYll Then
                OBase.ClsYll.MisEnYll()
                OBase.FormYll.Montrer_Session()
                OBase.FormYll.Refresh_AllBttnPrs()
            End If

            If OBase.FormLLa IsNot Nothing Then
                OBase.FormLLa.Rafraichir_ComboGnt()
                OBase.FormLLa.Rafraichir()
            End If
            If OBase.FormLLy IsNot Nothing Then
                OBase.FormLLy.Rafraichir_ComboGnt()
                OBase.FormLLy.Rafraichir()
            End If
            If OBase.FormDAS IsNot Nothing Then
                OBase.FormDAS.Vaptitudes()
            End If
            If OBase.FormDYS IsNot Nothing Then
                OBase.FormDYS.Vaptitudes()
            End If
            If OBase.FormDgt IsNot Nothing Then
                OBase.FormDgt.VAptitudes()
            End If
            If OBase.FormPar IsNot Nothing Then
                If OBase.FormPar.ParEnCours = 21 Then
                    OBase.FormPar.Rafraichir_ComboGnt()
                End If
            End If
        End If
    End Sub

    'When the form is closing
    Private Sub Form_GNT_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' A running search is cancelled and its worker disposed; the global reference to this form
        ' is then cleared.
        If TestEnCours Then
            TestEnCours = False
            TestDeFond.CancelAsync()
            TestDeFond.Dispose()
        End If

        OBase.FormGnt = Nothing
    End Sub

    ''' <summary>
    ''' Typing in ComboGnt: the text is trimmed with input off. A listed name switches to that Gnt,
    ''' falling back to the first one and reloading the list when its index cannot be found. An
    ''' unlisted name offers Add when not blank and is cut to 13 characters, so a 15-character name
    ''' keeps its first 13.
    ''' </summary>
    Private Sub ComboGnt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboGnt.TextChanged
        'controle si l'implantation est active
        If SaisieActive = True Then
            SaisieActive = False
            ComboGnt.Text = ComboGnt.Text.Trim(" "c)
            SaisieActive = True
            If ComboGnt.Items.Contains(ComboGnt.Text) Then
                GntId.NomGnt = ComboGnt.Text.Trim(" "c)
                If OBase.ClsGnt.Est_GntPrime(GntId.NomGnt) Then
                    BttnSupprGNT.Visible = False
                Else
                    BttnSupprGNT.Visible = True
                End If
                BttnAjoutGNT.Visible = False
                OBase.ClsGnt.Id_Gnt = OBase.ClsGnt.Index_LstGnt(GntId.NomGnt)
                If OBase.ClsGnt.Id_Gnt = -1 Then
                    OBase.ClsGnt.Id_Gnt = 0
                    Rafraichir_ComboGnt()
                End If
                GntId = OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt)
                Rafraichir(True)
            Else
                BttnAjoutGNT.Visible = Not String.IsNullOrWhiteSpace(ComboGnt.Text) 'visible=true si important que 0 = . 
                BttnSupprGNT.Visible = False
                If ComboGnt.Text.Length > 13 Then
                    SaisieActive = False

                    ComboGnt.Text = ComboGnt.Text.Substring(0, 13).Trim(" "c)
                    ComboGnt.Select(13, 1) 'seletion du dernier caractère pour effacement par bttndl
                    SaisieActive = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Next Gnt, wrapping from the last to the first: with 9 entries, index 8 goes to 0. The name
    ''' list is not reloaded.
    ''' </summary>
    Private Sub BttnAvanceGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnGNTSuiv.Click

        If OBase.ClsGnt.Id_Gnt >= OBase.ClsGnt.lstGnt.Count - 1 Then
            OBase.ClsGnt.Id_Gnt = 0
        Else
            OBase.ClsGnt.Id_Gnt = OBase.ClsGnt.Id_Gnt + 1
        End If
        GntId = OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt)
        Rafraichir(False)
    End Sub

    ''' <summary>
    ''' Previous Gnt, wrapping from the first to the last: with 9 entries, index 0 goes to 8.
    ''' </summary>
    Private Sub BttnReculeGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnGNTPréc.Click
        If OBase.ClsGnt.Id_Gnt <= 0 Then
            OBase.ClsGnt.Id_Gnt = OBase.ClsGnt.lstGnt.Count - 1
        Else
            OBase.ClsGnt.Id_Gnt = OBase.ClsGnt.Id_Gnt - 1
        End If
        GntId = OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt)
        Rafraichir(False)
    End Sub

    ''' <summary>
    ''' Stores the edited theme in the theme list at the current index, saves it, and recolours only
    ''' the area named by ControlNameSelected.
    ''' </summary>
    Private Sub MAJ_Thème()
        With OBase.QlsClr
            .lstClr(.Id_Thème) = OBase.MonThème
        End With
        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)
        Select Case ControlNameSelected
            Case "Form_Gnt"
                Colorer_Me()
                Colorer_GroupeVow()
            Case "Panel_Gnt"
                Colorer_Panel()
            Case "ModeVow"
                Colorer_GroupeVow()
        End Select
    End Sub

    ''' <summary>
    ''' Applies the colour picked in the first palette dialog to the area last clicked: CoulForB
    ''' chooses background or text colour, the mode chooses the ModA or ModY entry, and the VoW box
    ''' has one entry shared by both modes. Nothing is saved when no area was clicked; a
    ''' ControlNameSelected still Nothing compares equal to "" in VB.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.ModAll Then
            If OBase.CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.BCoulFormGntModA.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.BCoulFormGntModAPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.BCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.FCoulFormGntModA.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.FCoulFormGntModAPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.FCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            End If
        Else
            If OBase.CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.BCoulFormGntModY.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.BCoulFormGntModYPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.BCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.FCoulFormGntModY.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.FCoulFormGntModYPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.FCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            End If

        End If

        If Not ControlNameSelected = "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Same as PAL1_TSMI_Click, with the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub
        If OBase.ModAll Then
            If OBase.CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.BCoulFormGntModA.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.BCoulFormGntModAPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.BCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.FCoulFormGntModA.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.FCoulFormGntModAPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.FCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            End If
        Else
            If OBase.CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.BCoulFormGntModY.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.BCoulFormGntModYPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.BCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        OBase.MonThème.FCoulFormGntModY.Init(OBase.ChoiCoul)
                    Case "Panel_Gnt"
                        OBase.MonThème.FCoulFormGntModYPanel.Init(OBase.ChoiCoul)
                    Case "ModeVow"
                        OBase.MonThème.FCoulFormCopOptionVow.Init(OBase.ChoiCoul)
                End Select
            End If
        End If
        If Not ControlNameSelected = "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Records the form's position in ClsGnt and clears RecalFormGnt on every move.
    ''' </summary>
    Private Sub Form_GNT_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        OBase.RecalFormGnt = False
        OBase.ClsGnt.OldFormPosX = Location.X
        OBase.ClsGnt.OldFormPosY = Location.Y
    End Sub

    ''' <summary>
    ''' The VoW box takes the option colours while VoW is on for the current mode, otherwise the
    ''' form's colours (transparent on black text over the background image).
    ''' </summary>
    Public Sub Colorer_GroupeVow()
        With CheckVoW
            If (OBase.ModAll And GntId.ModAVoW) Or ((Not OBase.ModAll) And GntId.ModYVoW) Then
                .BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormCopOptionVow
                .ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormCopOptionVow
            Else
                If My.Settings.WhitBG Then
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                Else
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End If
            End If
            .Show() 'bug visuel au moment ou on re-affiche après un verrouillage
        End With
        With UpDoMinReq
            If My.Settings.WhitBG Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            Else
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End If
        End With
    End Sub

    ''' <summary>
    ''' The row title names maximum activities in VoW mode and required tasks otherwise.
    ''' </summary>
    Public Sub Rafraichir_LblReq()
        With Titr_VacReq
            If (OBase.ModAll And GntId.ModAVoW) Or ((Not OBase.ModAll) And GntId.ModYVoW) Then
                .Text = LBase.FormGNT_Activité_Max_Txt
            Else
                Titr_VacReq.Text = LBase.Tâches_requises_Txt
            End If
        End With
    End Sub

    ''' <summary>
    ''' Restores SaisieActive to its previous value instead of forcing True, since callers may
    ''' already have input off.
    ''' </summary>
    Public Sub Rafraichir_OptionVow()
        Dim SaisiePrec As Boolean = SaisieActive
        SaisieActive = False
        Rafraichir_GroupVoW()
        SaisieActive = SaisiePrec
        Colorer_GroupeVow()
        Rafraichir_LblReq()
        Rafraichir_ChartHrs()
        Dimmensionner()
    End Sub

    ''' <summary>
    ''' FormPar's limits are refreshed only when its ParEnCours is 25.
    ''' </summary>
    Public Sub Rafraichir_DeficitEtSurplus()
        If OBase.FormDgt IsNot Nothing Then
            OBase.FormDgt.Rafraichir_DeficEtSurplus(False)
        End If
        If OBase.FormPar IsNot Nothing Then
            If OBase.FormPar.ParEnCours = 25 Then
                OBase.FormPar.Rafraichir_GroupMaxMin(OBase.FormPar.LastIdComboBlq)
            End If
        End If
    End Sub


    ''' <summary>
    ''' When the current mode's ClsAll or ClsYll is in shared mode, its shared counts are recomputed
    ''' and its view form, if open, refreshed.
    ''' </summary>
    Public Sub Actu_CptShared()
        If OBase.ModAll Then
            With OBase.ClsAll
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If OBase.FormATT IsNot Nothing Then
                        OBase.FormATT.Rafraichir_CptVisOtt()
                    End If
                End If
            End With
        Else
            With OBase.ClsYll
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If OBase.FormYTT IsNot Nothing Then
                        OBase.FormYTT.Rafraichir_CptVisOtt()
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Stores the VoW flag for the current mode in the Gnt, writes it to its list slot and saves
    ''' it, then updates the form and starts a new check. Form_AIN.Ouvrir_MEMDistrib runs only when
    ''' the mode's distribution form is open and its VAD option set, and FormDgt's full refresh
    ''' depends on that same option.
    ''' </summary>
    Private Sub CheckVoW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckVoW.CheckedChanged
        If SaisieActive = True Then
            If OBase.ModAll Then
                GntId.ModAVoW = CheckVoW.Checked
            Else
                GntId.ModYVoW = CheckVoW.Checked
            End If
            OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt) = GntId
            OBase.ClsGnt.Enreg_EltGnt(OBase.ClsGnt.Id_Gnt)
            Rafraichir_OptionVow()
            Rafraichir_BttnMissOk()
            If OBase.ModAll Then
                If OBase.FormAll IsNot Nothing Then
                    OBase.FormAll.ColorAll_LblJrs(OBase.DebColAll, OBase.FinColAll)
                End If
                If OBase.FormANT IsNot Nothing Then
                    OBase.FormANT.Colorer_Bttn_Che()
                End If
                If OBase.FormDAS IsNot Nothing Then
                    If OBase.My_Settings_OptaVAD Then
                        Form_AIN.Ouvrir_MEMDistrib()
                    End If
                End If
            Else
                If OBase.FormYll IsNot Nothing Then
                    OBase.FormYll.ColorAll_LblJrs(OBase.DebColYll, OBase.FinColYll)
                End If
                If OBase.FormYNT IsNot Nothing Then
                    OBase.FormYNT.Colorer_Bttn_Che()
                End If
                If OBase.FormDYS IsNot Nothing Then
                    If OBase.My_Settings_OptyVAD Then
                        Form_AIN.Ouvrir_MEMDistrib()
                    End If
                End If
            End If
            'If Montrer Dgt to be classic, la fonction rafraichir déficit doit être exécutée avent le rafraichir d'attribué et les VAptitude
            Rafraichir_DeficitEtSurplus()
            If (OBase.ModAll And OBase.My_Settings_OptaVAD) Or ((Not OBase.ModAll) And OBase.My_Settings_OptyVAD) Then
                If OBase.FormDgt IsNot Nothing Then
                    OBase.FormDgt.Rafraichir_BttnAttribuées()
                    OBase.FormDgt.Montrer_VAptitudes()
                    OBase.FormDgt.Dimensionner()
                    OBase.FormDgt.BullAide_Report()
                End If
            End If
            If OBase.FormCop IsNot Nothing Then
                OBase.FormCop.FlexiTest()
            End If
            If OBase.ModAll Then
                If OBase.FormQAS IsNot Nothing Then
                    OBase.FormQAS.Rafraichir()
                End If
            Else
                If OBase.FormQYS IsNot Nothing Then
                    OBase.FormQYS.Rafraichir()
                End If
            End If
            Actu_CptShared()
        End If
    End Sub

    ''' <summary>
    ''' Marks the VoW box as the target for the palette menu.
    ''' </summary>
    Private Sub CheckVoW_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckVoW.MouseDown
        ControlNameSelected = "ModeVow"
    End Sub

    ''' <summary>
    ''' Mirror of UpDoMaxReq_ValueChanged: FacultatiMax = NbrDeReq − minimum, and a minimum raised
    ''' above the maximum pushes the maximum up with it. With NbrDeReq 5 and the maximum at 3, a
    ''' minimum of 4 gives FacultatiMax 1, FacultatiMin 1 and a maximum shown as 4.
    ''' </summary>
    Private Sub UpDoMinReq_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDoMinReq.ValueChanged
        'controle si l'implantation est active
        If SaisieActive = True Then
            GntId.FacultatiMax = Convert.ToInt32(CDec(GntId.NbrDeReq) - UpDoMinReq.Value)
            If UpDoMinReq.Value > UpDoMaxReq.Value Then
                GntId.FacultatiMin = GntId.FacultatiMax
                SaisieActive = False
                UpDoMaxReq.Value = UpDoMinReq.Value
                SaisieActive = True
            End If
            OBase.ClsGnt.lstGnt(OBase.ClsGnt.Id_Gnt) = GntId
            OBase.ClsGnt.Enreg_EltGnt(OBase.ClsGnt.Id_Gnt)
            Rafraichir_BttnMissOk()
            If OBase.ModAll Then
                'MAJ du formQMM
                If OBase.FormQAS IsNot Nothing Then
                    OBase.FormQAS.Actu_ValQuotas()
                End If
                If OBase.FormANT IsNot Nothing Then
                    OBase.FormANT.Colorer_Bttn_Che()
                End If
                If OBase.FormAll IsNot Nothing Then
                    OBase.FormAll.ColorAll_LblJrs(OBase.DebColAll, OBase.FinColAll)
                End If
            Else
                'MAJ du formQMY
                If OBase.FormQYS IsNot Nothing Then
                    OBase.FormQYS.Actu_ValQuotas()
                End If
                If OBase.FormYNT IsNot Nothing Then
                    OBase.FormYNT.Colorer_Bttn_Che()
                End If
                If OBase.FormYll IsNot Nothing Then
                    OBase.FormYll.ColorAll_LblJrs(OBase.DebColYll, OBase.FinColYll)
                End If
            End If
            Rafraichir_DeficitEtSurplus()
            Actu_CptShared()
        End If
    End Sub

    ''' <summary>
    ''' Marks the form itself as the target for the palette menu.
    ''' </summary>
    Private Sub Form_GNT_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_Gnt"
    End Sub

    ''' <summary>
    ''' Marks the panel as the target for the palette menu.
    ''' </summary>
    Private Sub PanelJour_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelJour.MouseDown
        ControlNameSelected = "Panel_Gnt"
    End Sub

    ''' <summary>
    ''' Toggles the horizontal extension; ignored when there is no vacation.
    ''' </summary>
    Private Sub BttnExtens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnExtensH.Click
        If OBase.ClsVac.RangDerAct > -1 Then
            ExtensHOk = Not ExtensHOk
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the vertical extension; ignored when there is no vacation.
    ''' </summary>
    Private Sub BttnExtensV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnExtensV.Click
        If OBase.ClsVac.RangDerAct > -1 Then
            ExtensVOk = Not ExtensVOk
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' The constructor creates the row controls of one layout only, chosen from FGntPrime, so after
    ''' flipping the setting the form is handed to Form_AIN.RedimFormMorf_Gnt instead of being laid
    ''' out again here.
    ''' </summary>
    Private Sub BttnDilat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnRedim.Click
        My.Settings.FGntPrime = Not My.Settings.FGntPrime
        Form_AIN.RedimFormMorf_Gnt()
    End Sub

End Class
