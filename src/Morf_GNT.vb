' Drives the window where one entry of KlsGnt.lstGnt is viewed and edited: its required VacPrs
' counts, an optional flexible range, an hours chart and a side grid of totals. Rows are built
' once in the constructor as either labels with spinners or compacting combo boxes, chosen by
' My.Settings.FGntPrime, and Rafraichir refills them from GntId with SaisieActive cleared so
' programmatic updates do not re-enter the change handlers. Each user edit writes into GntId,
' saves it through KlsGnt, then refreshes the other open forms, the chart, the grid and the window
' size through Dimmensionner. Rafraichir_BttnMissOk runs the quick CompétInsuff check and, when it
' passes, starts a BackgroundWorker whose recursive KolOverAllOne or KolOverYllOne search sets
' SubIndex, which picks the image of BttnMissOk.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting

Public Class Morf_GNT

    Private Const MaxCll = 23
    ''' <summary>
    ''' Entry being shown. It is loaded from KlsGnt.lstGnt by Montrer_Fiche, the navigation buttons
    ''' and the add, delete and name handlers, edited by the row handlers, and saved through KlsGnt
    ''' after each change.
    ''' </summary>
    Private GntId As BBase.Stk_Gnt
    ''' <summary>
    ''' Worker of the current search. Rafraichir_BttnMissOk replaces it each time, so
    ''' TestDeFond_RunWorkerCompleted compares its sender with this field to ignore workers that
    ''' were cancelled and replaced.
    ''' </summary>
    Private TestDeFond As ComponentModel.BackgroundWorker
    ''' <summary>
    ''' ThreadStatic: each worker thread sets its own copy in TestDeFond_DoWork, so RechercheAnnulée
    ''' on that thread reads the cancellation flag of the worker that started that search and not of
    ''' a newer one. It is only set in DoWork, so on the UI thread it stays Nothing.
    ''' </summary>
    <ThreadStatic> Private Shared TestDeFondCourant As ComponentModel.BackgroundWorker
    ''' <summary>
    ''' True from just before RunWorkerAsync until the current worker completes,
    ''' Rafraichir_BttnMissOk cancels it, or the form closes.
    ''' </summary>
    Public TestEnCours As Boolean
    Public StopCombi As Boolean
    ''' <summary>
    ''' Search state shared with Colorer_BttnMissOk: 0 when CompétInsuff fails or the search found
    ''' nothing, 1 when a combination was found or nothing is required, 2 while the worker runs.
    ''' </summary>
    Private SubIndex As Integer
    ''' <summary>
    ''' Guard flag: the combo, spinner, CheckVoW and ComboGnt handlers act only while it is True.
    ''' Code that sets those controls itself clears it first and restores it after.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' True once Afficher_GroupBil has laid out the totals grid for the current rows;
    ''' ComboReqVis_Redim clears it to force a new layout.
    ''' </summary>
    Private GroupBilPrêt As Boolean
    ''' <summary>
    ''' Last state passed to Verrouillage. While True, the row editors keep their Enabled state off
    ''' on every refresh, and Rafraichir_GroupVoW leaves CheckVoW.Enabled alone.
    ''' </summary>
    Private Verrouilled As Boolean
    ''' <summary>
    ''' Extent flags read by Dimmensionner_1 and Dimmensionner_2: ExtensVOk shows the rows at all,
    ''' ExtensHOk adds the right-hand part with the grid toggle buttons and the grid.
    ''' </summary>
    Private ExtensHOk As Boolean
    Private ExtensVOk As Boolean
    ''' <summary>
    ''' ExtensBil1Ok shows the per-Kren columns of the grid; ExtensBil2Ok widens the form out to the
    ''' day and week total columns. Either one being on makes the grid laid out.
    ''' </summary>
    Private ExtensBil1Ok As Boolean
    Private ExtensBil2Ok As Boolean
    Public UpDoV(19) As NumericUpDown
    Private LblReq(19) As Label
    ''' <summary>
    ''' Count beside each row, written by Rafraichir_LblCompét or Rafraichir_LblComp_PourComb.
    ''' </summary>
    Private LblCompét(19) As Label
    ''' <summary>
    ''' Grid rows: Vac name, day count, day Compta total, week count, week Compta total, one set per
    ''' Vac index.
    ''' </summary>
    Private LblReqBil(19) As Label
    Private ValTotDay(19) As Label
    Private ValCptDay(19) As Label
    Private ValTotWeek(19) As Label
    Private ValCptWeek(19) As Label
    ''' <summary>
    ''' 21 slots: in combo mode Nbr_ComboReqVis reaches 20 when all twenty rows hold a Vac, and
    ''' Hauteur_GroupBil, Rafraichir_ChartHrs and Dimmensionner_2 read ComboReq(Nbr_ComboReqVis).
    ''' </summary>
    Private ComboReq(20) As ComboBox
    ''' <summary>
    ''' Control names stored at creation so Index_UpDoV and Index_ComboReq can map a sender back to
    ''' its slot.
    ''' </summary>
    Private UpDoV_Name(19) As String
    Private ComboReq_Name(20) As String
    ''' <summary>
    ''' Text each combo showed after the last rebuild. ComboReq_change and Change_UpDoV_2 use it to
    ''' find the Vac a row held before the user's change, and to put the text back when a change is
    ''' refused.
    ''' </summary>
    Private ComboTextBack(20) As String
    ''' <summary>
    ''' Last availability per Vac index, -1 when that Vac is not required. CompétInsuff reads it, so
    ''' the counts must be refreshed before the check runs.
    ''' </summary>
    Private CompétAll(19) As Integer
    ''' <summary>
    ''' Column headers of the grid, one per Kren entry from BBase.PremKren on.
    ''' </summary>
    Private TitreKren(BBase.EcarKren - 1) As Label
    ''' <summary>
    ''' Requis cell per Kren column and Vac row.
    ''' </summary>
    Private ValReq(BBase.EcarKren - 1, 19) As Label
    ''' <summary>
    ''' EcarKren + 2 slots: one per Kren column, then the day grand total at EcarKren and the week
    ''' grand total at EcarKren + 1.
    ''' </summary>
    Private ValCptKren(BBase.EcarKren + 1) As Label
    Private TitrTotDay As Label
    Private TitrComptDay As Label
    Private TitrTotWeek As Label
    Private TitrComptWeek As Label
    Private TitrTotKren As Label
    ''' <summary>
    ''' Inset of each ValReq cell on both sides of its Kren column: the cell is TitreKren_Lar - 2 *
    ''' Décot wide and starts Décot to the right of its header.
    ''' </summary>
    Private Décot As Integer
    ''' <summary>
    ''' Left edge of the grid, right of PanelJour and of the chart. At CoeffAff 1 it is 10 + 180 +
    ''' 500 + 20 = 710.
    ''' </summary>
    Private LblReqBil_PosX As Integer
    Private VEcart As Integer
    Private VMarge As Integer = 0
    Private ComboReq_Lar As Integer
    Private TitreKren_Lar As Integer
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
    ''' Set by MouseDown on the form, PanelJour or CheckVoW; tells the palette menu handlers and
    ''' MAJ_Thème which theme slot to change.
    ''' </summary>
    Private ControlNameSelected As String
    ''' <summary>
    ''' In combo mode, index of the trailing empty combo, which equals the number of rows holding a
    ''' Vac.
    ''' </summary>
    Private Nbr_ComboReqVis As Integer = 1
    Private MargeCombo As Integer = 16
    Private FramMargeH As Integer = 26
    Private FramMargeV As Integer = 34
    Private Marge_ReqBil As Integer
    Private Ecart_BilTot As Integer
    ''' <summary>
    ''' Nbr_ComboReqVis as it was at the start of Rafraichir; ComboReqVis_Redim compares the two to
    ''' see whether the grid must be laid out again.
    ''' </summary>
    Private Old_ComboReqVis As Integer
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    ''' <summary>
    ''' Display scale copied from OBase.CoeffMissAff in the constructor. Every scaled size and font
    ''' is derived from it, and Colorer_BttnMissOk uses it to pick an image block.
    ''' </summary>
    Private CoeffAff As Single

#Region "Redimensionement"
    ''' <summary>
    ''' Both recursive passes run on the form's Controls only when the factor is not 1,
    ''' InitControlSizesRecursive before ResizeControlsRecursive receives Coeff.
    ''' </summary>
    Private Sub Redim_Controls(Coeff As Double)
        If Coeff <> 1 Then
            InitControlSizesRecursive(Controls)
            ResizeControlsRecursive(Controls, Coeff)
        End If
    End Sub
#End Region

#Region "Décor des boutons et panels : 3D en relief"
    ''' <summary>
    ''' Paint handler attached in the constructor to the add, delete, extension and BttnRedim
    ''' buttons; draws a raised 3D border over the whole control. sender is used late bound, so any
    ''' control with Width and Height works.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)

    End Sub
#End Region

#Region "Décor de LblReqBil : 3D en relief, inner"
    ''' <summary>
    ''' Same as Bttn_Paint3D with the RaisedInner style; attached to PanelJour.
    ''' </summary>
    Private Sub Panel_PaintRaised(sender As Object, e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.RaisedInner)

    End Sub
#End Region
    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, title bar and borders included,
    ''' so the raised frame is drawn on the outer edge of the form, which the client Graphics of a
    ''' Paint event cannot reach. Me.Width and Me.Height are the outer size, matching that DC's
    ''' origin. The DC is handed back with ReleaseDC once the Graphics is disposed, and any
    ''' exception is swallowed so it does not leave the Paint handler.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            ' Obtenir un DC complet pour la fenêtre (inclut la barre de titre)
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)

            ' A zero handle means no DC was obtained: nothing is drawn and nothing is released.
            If hdc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    ' Déterminer le rectangle à dessiner
                    Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)

                    ' Dessiner la bordure
                    ControlPaint.DrawBorder3D(g, rect, Border3DStyle.Raised)
                End Using

                ' Libérer le DC
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Declarations of the two user32 calls used by Redraw3DBorder; each GetWindowDC must be paired
    ''' with a ReleaseDC on the same window handle.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' Runs on each Paint of the form, so the outer frame is redrawn whenever the client area
    ''' repaints.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Redraw3DBorder()
    End Sub
#Region "Masque FullScreen"
    ''' <summary>
    ''' Forces both extent flags on; the new layout appears at the next Dimmensionner, which
    ''' Change_UpDoV_1 and Change_UpDoV_2 call right after this.
    ''' </summary>
    Public Sub FullScreen()

        ExtensHOk = True
        ExtensVOk = True
    End Sub
#End Region

#Region "BullAide, créer, rafraichir, changer, supprimer"
    Private BullAide As ToolTip = Nothing
    ''' <summary>
    ''' Sets the hint of every LblCompét. When the flexible flag of the current mode is on (ModAVoW
    ''' under ModAll, ModYVoW otherwise), FormGNT_Activité_Max_Txt is appended in braces. Does
    ''' nothing while hints are off, since BullAide is then Nothing.
    ''' </summary>
    Public Sub BullAide_Flexib()
        If Not BullAide Is Nothing Then
            With BullAide
                If ModAll Then
                    If GntId.ModAVoW Then
                        For I = 0 To 19
                            .SetToolTip(LblCompét(I), FormGNT_NbreCompét_Txt & "  { " & FormGNT_Activité_Max_Txt & " }")
                        Next
                    Else
                        For I = 0 To 19
                            .SetToolTip(LblCompét(I), FormGNT_NbreCompét_Txt)
                        Next
                    End If
                Else
                    If GntId.ModYVoW Then
                        For I = 0 To 19
                            .SetToolTip(LblCompét(I), FormGNT_NbreCompét_Txt & "  { " & FormGNT_Activité_Max_Txt & " }")
                        Next
                    Else
                        For I = 0 To 19
                            .SetToolTip(LblCompét(I), FormGNT_NbreCompét_Txt)
                        Next
                    End If
                End If

            End With
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the ToolTip from scratch: the old one is disposed so its hints do not stay
    ''' attached, and a new one is made only when My.Settings.InfoBulles is on. Delays are in
    ''' milliseconds: 2 s before showing, 4 s on screen, 0.5 s between controls.
    ''' </summary>
    Public Sub BullAide_init()
        'Création de la Bullaide
        If Not BullAide Is Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                'Réglages
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                'Textes
                .SetToolTip(BttnMissOk, FormGNT_BttnMissOkAid_Txt)
                .SetToolTip(CheckVoW, FormGNT_Aid_Flexib_Txt)
                .SetToolTip(LblDom, FormGNT_Aid_Interval_Txt)
                .SetToolTip(LblVirg, FormGNT_Aid_Interval_Txt)
                .SetToolTip(LblCroc, FormGNT_Aid_Interval_Txt)
                .SetToolTip(UpDoMaxReq, FormGNT_Aid_Interval_Txt)
                .SetToolTip(UpDoMinReq, FormGNT_Aid_Interval_Txt)

            End With
            ' LblCompét hints depend on GntId, so they are set by the routine Rafraichir_GroupVoW
            ' also calls.
            BullAide_Flexib()
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Order matters here: the scaled sizes must exist before the grid labels are made, IniLang
    ''' needs the grid titles, VMarge is read from Lbl_Req before any row control is placed, and
    ''' each LblCompét is placed from its UpDoV. The form is created hidden and GntId is not
    ''' assigned here; Montrer_Fiche or a navigation handler loads it.
    ''' </summary>
    Public Sub New()
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        Set_BttnSys(BttnAjoutGNT, Color.Gainsboro)
        Set_BttnSys(BttnSupprGNT, Color.Gainsboro)

        ' Ajoute une gestion d’initialisation après l’appel InitializeComponent().

        'Décors 3D
        AddHandler BttnAjoutGNT.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnSupprGNT.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensV.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensH.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnRedim.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensBil1.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtensBil2.Paint, AddressOf Bttn_Paint3D

        AddHandler PanelJour.Paint, AddressOf Panel_PaintRaised

        Visible = False
        TestEnCours = False
        ExtensHOk = True
        ExtensVOk = True
        Verrouilled = False
        PanelJour.Location = New Point(10, 10)

        ' Integer fields take the scaled product rounded: at CoeffAff 0.8, TailleFont9 = 7.2
        ' becomes 7 and ComboReq_Lar = 76.8 becomes 77.
        CoeffAff = OBase.CoeffMissAff

        TailleFont9 = CoeffAff * 9
        TailleFont10 = CoeffAff * 10
        TailleFont11 = CoeffAff * 11

        TailleFont12 = CoeffAff * 12
        TailleFont13 = CoeffAff * 13

        ChartHrs_Lar = 500 * CoeffAff
        ComboReq_Lar = 96 * CoeffAff
        ComboReq_Hau = 25 * CoeffAff
        UpDoReq_Lar = 40 * CoeffAff
        LblComp_Lar = 24 * CoeffAff
        LblComp_Hau = 20 * CoeffAff
        VEcart = 30 * CoeffAff
        Ecart_LblDensit1 = 48 * CoeffAff
        Ecart_BttnGNTSuiv = 5 * CoeffAff
        Ecart_BttnExtensV = 6 * CoeffAff
        BttnExtensH_Lar = 30 * CoeffAff
        BttnExtensH_Hau = 24 * CoeffAff
        BttnExtensB_Lar = 25 * CoeffAff
        BttnExtensB_Hau = 23 * CoeffAff
        ComboGnt_LocX = 10 * CoeffAff
        ComboGnt_LocY = 10 * CoeffAff
        BttnAjoutGNT_Hau = 28 * CoeffAff
        PanelJour_Lar = 180 * CoeffAff
        TitreKren_Lar = 80 * CoeffAff
        Décot = 20 * CoeffAff
        LblReqBil_PosX = PanelJour.Location.X + PanelJour_Lar + ChartHrs_Lar + 20 * CoeffAff

        ' Fix truncates instead of rounding: at CoeffAff 0.8, Inter1 = Fix(6.4) = 6 and Inter2 =
        ' Fix(11.2) = 11.
        Inter1 = CInt(Fix(8 * CoeffAff))
        Inter2 = CInt(Fix(14 * CoeffAff))
        Inter3 = CInt(Fix(4 * CoeffAff))
        Marge_ReqBil = 40 * CoeffAff
        Ecart_BilTot = 20 * CoeffAff

        LblDom.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        LblVirg.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        LblCroc.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)

        'Flexibilité
        UpDoMinReq.Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
        UpDoMinReq.AutoSize = True
        UpDoMinReq.Size = New Size(UpDoReq_Lar, ComboReq_Hau)
        UpDoMaxReq.Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
        UpDoMaxReq.AutoSize = True
        UpDoMaxReq.Size = New Size(UpDoReq_Lar, ComboReq_Hau)

        Creer_TitrEtTotBil()
        Creer_TitrTotKren()

        'Intitulés
        IniLang()

        'Textes
        ' Modes FGntprime
        ComboGnt.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        CheckVoW.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        Lbl_Req.Font = New Font("Palatino Linotype", TailleFont12, FontStyle.Regular)
        BttnAjoutGNT.Font = New Font("Microsoft Tai Le", TailleFont9, FontStyle.Regular)
        BttnSupprGNT.Font = New Font("Microsoft Tai Le", TailleFont9, FontStyle.Regular)

        'Placements

        ComboGnt.Location = New Point(ComboGnt_LocX, ComboGnt_LocY)
        ComboGnt.Size = New Size(PanelJour_Lar - ComboGnt_LocX * 2, ComboGnt.Size.Height)

        ' Gap between the four square buttons (BttnGNTPréc, BttnGNTSuiv, BttnExtensV, BttnExtensH)
        ' across the width of ComboGnt. At CoeffAff 1, ComboGnt is 180 - 2 * 10 = 160 wide and
        ' (160 - 4 * 30) / 6 = 6.67 is stored as 7, giving X = 10, 47, 103, 140.
        Dim espasept As Integer = (ComboGnt.Size.Width - BttnExtensH_Lar * 4) / 6

        ' Panel height stacks the top and bottom margins, ComboGnt, the navigation row and the
        ' add/delete row, plus a scaled gap of 12.
        PanelJour_Hau = 2 * ComboGnt_LocY + ComboGnt.Size.Height +
                        BttnExtensH_Hau + BttnAjoutGNT_Hau + Math.Round(12 * CoeffAff)

        PanelJour.Size = New Size(PanelJour_Lar, PanelJour_Hau)

        BttnGNTPréc.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)
        BttnGNTSuiv.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)

        BttnGNTPréc.Location = New Point(ComboGnt_LocX, ComboGnt.Location.Y + ComboGnt.Size.Height + Inter1)
        BttnGNTSuiv.Location = New Point(BttnGNTPréc.Location.X + BttnExtensH_Lar + espasept, BttnGNTPréc.Location.Y)

        BttnExtensH.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)
        BttnExtensV.Size = New Size(BttnExtensH_Lar, BttnExtensH_Hau)
        BttnExtensBil1.Size = New Size(BttnExtensB_Lar, BttnExtensB_Hau)
        BttnExtensBil2.Size = New Size(BttnExtensB_Lar, BttnExtensB_Hau)

        BttnExtensH.Location = New Point(ComboGnt.Location.X + ComboGnt.Size.Width - BttnExtensH_Lar, BttnGNTPréc.Location.Y)
        BttnExtensV.Location = New Point(BttnExtensH.Location.X - BttnExtensH_Lar - espasept, BttnGNTPréc.Location.Y)
        ' BttnMissOk sits at the bottom-left of the panel; BttnAjoutGNT and BttnSupprGNT share one
        ' spot spanning from BttnGNTSuiv to the right edge of BttnExtensV, and their Visible flags
        ' are set in Rafraichir and ComboGnt_TextChanged.
        BttnMissOk.Location = New Point(ComboGnt.Location.X, PanelJour_Hau - BttnAjoutGNT_Hau - Inter1)
        BttnMissOk.Size = New Size(BttnExtensH_Lar + 1, BttnAjoutGNT_Hau - 2)

        BttnAjoutGNT.Size = New Size(BttnExtensV.Location.X + BttnExtensH_Lar - BttnGNTSuiv.Location.X, BttnAjoutGNT_Hau)
        BttnSupprGNT.Size = New Size(BttnAjoutGNT.Size.Width, BttnAjoutGNT_Hau)
        BttnAjoutGNT.Location = New Point(BttnGNTSuiv.Location.X, BttnMissOk.Location.Y)
        BttnSupprGNT.Location = New Point(BttnAjoutGNT.Location.X, BttnAjoutGNT.Location.Y)
        BttnRedim.Location = New Point(BttnExtensH.Location.X, BttnAjoutGNT.Location.Y)
        BttnRedim.Size = New Size(BttnExtensH_Lar, BttnAjoutGNT_Hau - 2)

        ' CheckVoW and Lbl_Req sit under the panel at fixed pixel gaps that are not scaled.
        CheckVoW.Location = New Point(11, PanelJour.Location.Y + PanelJour.Size.Height + 14)
        Lbl_Req.Location = New Point(9, CheckVoW.Location.Y + CheckVoW.Size.Height + 10)
        VMarge = Lbl_Req.Location.Y + 5

        RecalFormGnt = False
        AutoSizeMode = AutoSizeMode.GrowAndShrink

        ' All twenty row slots are created up front whatever the number of Vac entries; later
        ' refreshes only show, hide, fill or move them.
        For I = 0 To 19
            If My.Settings.FGntPrime Then
                Creer_LblReq(I)
            Else        'Modes FGntCstm
                Creer_ComboReq(I)
            End If

            Creer_UpDoV(I)
            Créer_LblCompét(I)
            Creer_LinReqBil(I)

            For K = 0 To BBase.EcarKren - 1
                Creer_ValReq(K, I)
            Next
        Next

        ' The extra slot 20 exists only in combo mode, where Nbr_ComboReqVis may point at it.
        If Not My.Settings.FGntPrime Then
            Creer_ComboReq(20)
        End If
        ' Colours are applied once every row and grid control exists, since Colorer_Me walks all
        ' slots.
        Rafraichir_Thème()

        If My.Settings.InfoBulles Then
            BullAide_init()
        End If

        GroupBilPrêt = False
    End Sub

#Region "LblComp : CRéation; Rafraichir; changement"
    ''' <summary>
    ''' Shows, for Vac index i, the count returned by Compétences_Dispo of KlsAll or KlsYll (by
    ''' ModAll), pink when below Requis and green otherwise. When Requis is 0 the result stays -1,
    ''' the label is blanked and -1 is stored in CompétAll. E.g. Requis 3 with 2 available shows 2
    ''' on pink.
    ''' </summary>
    Public Sub Rafraichir_LblCompét(i As Integer)

        Dim Résu As Integer = -1
        If ModAll Then
            If GntId.VacPrs(i).Requis > 0 Then
                Résu = KlsAll.Compétences_Dispo(Klsvac.IdAptDansLstVak(i))
            End If

        Else
            If GntId.VacPrs(i).Requis > 0 Then
                Résu = KlsYll.Compétences_Dispo(Klsvac.IdAptDansLstVak(i))
            End If
        End If
        CompétAll(i) = Résu

        With LblCompét(i)
            .Visible = True
            If Résu > -1 Then
                .Text = Résu.ToString
                If Résu < GntId.VacPrs(i).Requis Then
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
    ''' Same computation as Rafraichir_LblCompét, but the text goes to label No while the data and
    ''' CompétAll use Vac index i, because combo rows are compacted: the third required Vac may be
    ''' shown in row 1.
    ''' </summary>
    Public Sub Rafraichir_LblComp_PourComb(No As Integer, i As Integer)
        Dim Résu As Integer = -1
        If ModAll Then
            If GntId.VacPrs(i).Requis > 0 Then
                Résu = KlsAll.Compétences_Dispo(Klsvac.IdAptDansLstVak(i))
            End If

        Else
            If GntId.VacPrs(i).Requis > 0 Then
                Résu = KlsYll.Compétences_Dispo(Klsvac.IdAptDansLstVak(i))
            End If
        End If
        CompétAll(i) = Résu

        With LblCompét(No)
            .Visible = True
            If Résu > -1 Then
                .Text = Résu.ToString
                If Résu < GntId.VacPrs(i).Requis Then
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
#End Region

#Region "BttnMissOk : CompétInsufisant; recherche de Kolleg; créer; rafraichir"
    ''' <summary>
    ''' Quick check run before any worker is started. Under the flexible flag up to FacultatiMax
    ''' requirements may go unfilled, so that many are taken off each need. True when there are
    ''' fewer lines (LiDAllMax or LiDYllMax) than the remaining count, or when a required Vac has
    ''' fewer available than Requis less the margin. E.g. NbrDeReq 5, FacultatiMax 2 and 2 lines: 2
    ''' &lt; 5 - 2, so True.
    ''' </summary>
    Public Function CompétInsuff() As Boolean
        Dim Marge As Integer = 0
        If ModAll Then
            If GntId.ModAVoW Then
                Marge = GntId.FacultatiMax
            End If

            If LiDAllMax < GntId.NbrDeReq - Marge Then
                Return True
            End If
        Else
            If GntId.ModYVoW Then
                Marge = GntId.FacultatiMax
            End If

            If LiDYllMax < GntId.NbrDeReq - Marge Then
                Return True
            End If
        End If
        For I = 0 To KlsVac.RangDerAct
            If GntId.VacPrs(I).Requis > 0 Then
                If CompétAll(I) < GntId.VacPrs(I).Requis - Marge Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Public Sub KolOverAllOne(ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer))
        'Base contient une series d'IdVac
        'Resu Sera appelé comme nouvelle ligne en cas de Collegue trouvé
        Dim KolegA As List(Of Integer)
        Dim KolegR As List(Of Integer)

        ' Checked on every call, so clearing TestEnCours unwinds the whole recursion.
        ' The CancellationPending of the worker running this call is read too, so an abandoned
        ' search stops even when a newer one has set TestEnCours again.
        If RechercheAnnulée() Then
            Exit Sub
        End If

        If SubIndex = 1 Then
            'Le Kolleg à été trouvé
            Exit Sub
        End If


        With GntId
            ' A branch is complete when every line has a choice and the number of ids still in
            ' Base is allowed: zero without the flexible flag, FacultatiMin to FacultatiMax with
            ' it. E.g. 3 ids with FacultatiMin 0 and FacultatiMax 1 may leave one id unplaced.
            Dim TestNbre As Boolean
            If .ModAVoW Then
                TestNbre = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
            Else
                TestNbre = Base.Count = 0
            End If

            If TestNbre And Resu.Count = LiDAllMax Then
                '   'Any combination Find
                SubIndex = 1
                Exit Sub
            End If

            ' Moves are made on copies, so the caller's lists are unchanged; Base(I) is read from
            ' the original to undo each move.
            KolegA = New List(Of Integer)
            KolegA.AddRange(Base)
            KolegR = New List(Of Integer)
            KolegR.AddRange(Resu)

            For J = Resu.Count To LiDAllMax - 1
                For I = 0 To Base.Count - 1
                    ' Line J's Dgt is found through KlsAll.IdDgt_Lin; only ids it accepts through
                    ' AptEst_AcqForPln are tried on that line.
                    If Klsdgt.lstDgt(KlsAll.IdDgt_Lin(J)).AptEst_AcqForPln(Base(I)) Then
                        'Get the following Col
                        KolegR.Add(Base(I))
                        KolegA.RemoveAt(I)

                        KolOverAllOne(KolegA, KolegR)

                        KolegR.RemoveAt(KolegR.Count - 1)
                        KolegA.Insert(I, Base(I))
                    End If
                Next
                ' Line J is left empty before trying the next line, so later lines are searched
                ' with the earlier ones skipped.
                KolegR.Add(KlsVac.Id_TouVa)
            Next
            ' After the loop KolegR holds Resu plus one Id_TouVa per remaining line and KolegA
            ' equals Base, so this call succeeds at once when leaving all remaining ids unplaced
            ' is an allowed count.
            If TestNbre Then
                KolOverAllOne(KolegA, KolegR)
            End If
        End With
    End Sub

    ''' <summary>
    ''' On the UI thread TestDeFondCourant is Nothing, so only TestEnCours counts there.
    ''' </summary>
    Private Function RechercheAnnulée() As Boolean
        Return Not TestEnCours OrElse (TestDeFondCourant IsNot Nothing AndAlso TestDeFondCourant.CancellationPending)
    End Function

    ''' <summary>
    ''' Same search as KolOverAllOne on the Yll side: lines from LiDYllMax and KlsYll.IdDgt_Lin,
    ''' acceptance through AptEst_AcqForCyc, flexibility from ModYVoW.
    ''' </summary>
    Public Sub KolOverYllOne(ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer))
        'Base contient une series d'IdVac
        'Resu Sera appelé comme nouvelle ligne en cas de Collegue trouvé
        Dim KolegA As List(Of Integer)
        Dim KolegR As List(Of Integer)

        If RechercheAnnulée() Then
            Exit Sub
        End If
        If SubIndex = 1 Then
            'Le Kolleg à été trouvé
            Exit Sub
        End If
        With GntId
            Dim TestNbre As Boolean
            If .ModYVoW Then
                TestNbre = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
            Else
                TestNbre = Base.Count = 0
            End If

            If TestNbre And Resu.Count = LiDYllMax Then
                'Any combination Find
                SubIndex = 1
                Exit Sub
            End If

            KolegA = New List(Of Integer)
            KolegA.AddRange(Base)
            KolegR = New List(Of Integer)
            KolegR.AddRange(Resu)

            For J = Resu.Count To LiDYllMax - 1
                For I = 0 To Base.Count - 1
                    If Klsdgt.lstDgt(KlsYll.IdDgt_Lin(J)).AptEst_AcqForCyc(Base(I)) Then
                        'Get the following Col
                        KolegR.Add(Base(I))
                        KolegA.RemoveAt(I)

                        KolOverYllOne(KolegA, KolegR)

                        KolegR.RemoveAt(KolegR.Count - 1)
                        KolegA.Insert(I, Base(I))
                    End If
                Next
                KolegR.Add(KlsVac.Id_TouVa)
            Next
            If TestNbre Then
                KolOverYllOne(KolegA, KolegR)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Records its own worker in the ThreadStatic field before anything
    ''' else so the cancellation checks in the recursion see it, then starts the search of the
    ''' current mode. SubIndex is set to 0 first and only the recursion sets 1.
    ''' </summary>
    Private Sub TestDeFond_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs)
        Dim PrsMisé As New List(Of Integer)
        Dim Resu As New List(Of Integer)

        TestDeFondCourant = DirectCast(sender, ComponentModel.BackgroundWorker)
        PrsMisé.Clear()

        ' PrsReq(0) to PrsReq(NbrDeReq - 1) hold names; each is turned into its KlsVac index, the
        ' form the Dgt acceptance tests take.
        For I = 0 To GntId.NbrDeReq - 1
            PrsMisé.Add(KlsVac.Index_LstVak(GntId.PrsReq(I).NomReq))
        Next
        Resu.Clear()
        ' With no requirement there is nothing to place, so the result is found at once.
        If PrsMisé.Count = 0 Then
            SubIndex = 1
        Else
            SubIndex = 0
            If ModAll Then
                KolOverAllOne(PrsMisé, Resu)
            Else
                KolOverYllOne(PrsMisé, Resu)
            End If

        End If
    End Sub

    ''' <summary>
    ''' ImageIndex holds three states per scale in four blocks: SubIndex picks the state and
    ''' CoeffAff the block. E.g. CoeffAff 0.8 with SubIndex 1 gives 1 + 3 = 4; CoeffAff 1 with
    ''' SubIndex 2 gives 2 + 9 = 11.
    ''' </summary>
    Private Sub Colorer_BttnMissOk()
        If CoeffAff < 0.78 Then
            BttnMissOk.ImageIndex = SubIndex
        ElseIf CoeffAff < 0.84 Then
            BttnMissOk.ImageIndex = SubIndex + 3
        ElseIf CoeffAff < 0.9 Then
            BttnMissOk.ImageIndex = SubIndex + 6
        Else
            BttnMissOk.ImageIndex = SubIndex + 9
        End If
    End Sub

    ''' <summary>
    ''' Completion of a replaced worker is ignored, so a cancelled older search cannot reset the
    ''' title or TestEnCours of a newer one. The event is raised on the UI thread, so controls can
    ''' be touched here.
    ''' </summary>
    Private Sub TestDeFond_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        If sender IsNot TestDeFond Then
            Exit Sub
        End If
        Colorer_BttnMissOk()
        Me.Text = " " & FormGNT_MainTit_Txt
        TestEnCours = False
    End Sub

    ''' <summary>
    ''' Starts a fresh evaluation. A running worker is asked to cancel and dropped first; its
    ''' completion is then ignored by the sender check. If CompétInsuff fails, state 0 is shown at
    ''' once with no worker; otherwise the title shows the analysis text, the button state 2, and a
    ''' new cancellable worker runs the search.
    ''' </summary>
    Public Sub Rafraichir_BttnMissOk()

        If TestEnCours Then
            TestDeFond.CancelAsync()
            TestDeFond.Dispose()
            TestEnCours = False
        End If

        If CompétInsuff() Then
            SubIndex = 0
            Colorer_BttnMissOk()
        Else
            SubIndex = 2
            Me.Text = " " & FormGNT_Analyse_Txt
            Colorer_BttnMissOk()

            TestDeFond = New ComponentModel.BackgroundWorker
            AddHandler TestDeFond.RunWorkerCompleted, AddressOf TestDeFond_RunWorkerCompleted
            AddHandler TestDeFond.DoWork, AddressOf TestDeFond_DoWork
            TestDeFond.WorkerSupportsCancellation = True
            ' Must be True before RunWorkerAsync, or RechercheAnnulée would end the search at its
            ' first call.
            TestEnCours = True

            Colorer_BttnMissOk()

            TestDeFond.RunWorkerAsync()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Recomputes every availability count and then the search. In combo mode J follows the same
    ''' compaction as Rafraichir_AllComboReq, one row per Vac with Requis &gt; 0, so each count
    ''' lands on the row showing that Vac.
    ''' </summary>
    Public Sub MAJ_SinceMorfDgt()

        Dim J As Integer = 0
        If My.Settings.FGntPrime Then
            For I = 0 To Klsvac.RangDerAct
                Rafraichir_LblCompét(I)
            Next
        Else
            For I = 0 To Klsvac.RangDerAct
                If GntId.VacPrs(I).Requis > 0 Then
                    Rafraichir_LblComp_PourComb(J, I)
                    J += 1
                End If
            Next
        End If

        Rafraichir_BttnMissOk()
    End Sub

#Region "Facultat: Visibilité du Groupe; Rafraichir"
    ''' <summary>
    ''' Lays out the flexible-range line right of PanelJour, Ecart_LblDensit1 away: LblDom, min
    ''' spinner, LblVirg, max spinner, LblCroc, each 2 pixels after the previous one's right edge.
    ''' </summary>
    Public Sub Rafraichir_Facultat()

        LblDom.Text = FormGNT_DomReq_Txt

        LblDom.Location = New Point(PanelJour.Location.X + PanelJour_Lar + Ecart_LblDensit1, PanelJour.Location.Y)
        UpDoMinReq.Location = New Point(LblDom.Location.X + LblDom.Size.Width + 2, LblDom.Location.Y + 2)
        LblVirg.Location = New Point(UpDoMinReq.Location.X + UpDoMinReq.Size.Width + 2, LblDom.Location.Y)
        UpDoMaxReq.Location = New Point(LblVirg.Location.X + LblVirg.Size.Width + 2, UpDoMinReq.Location.Y)
        LblCroc.Location = New Point(UpDoMaxReq.Location.X + UpDoMaxReq.Size.Width + 2, LblDom.Location.Y)
    End Sub

    ''' <summary>
    ''' Loads CheckVoW and the two range spinners from GntId. The spinners show counts to fill, not
    ''' counts left out: max = NbrDeReq - FacultatiMin and min = NbrDeReq - FacultatiMax, so
    ''' NbrDeReq 5, FacultatiMin 1 and FacultatiMax 3 show 2 to 4. Values are set only inside the
    ''' new bounds, since NumericUpDown throws for a value outside Minimum to Maximum. Every caller
    ''' clears SaisieActive so the ValueChanged handlers do not write these back.
    ''' </summary>
    Public Sub Rafraichir_GroupVoW()
        If ModAll Then
            CheckVoW.Checked = GntId.ModAVoW
        Else
            CheckVoW.Checked = GntId.ModYVoW
        End If
        ' While locked, the Enabled state is left to Verrouillage.
        If Not Verrouilled Then
            CheckVoW.Enabled = GntId.NbrDeReq > 0
        End If

        If CheckVoW.Checked Then
            If GntId.NbrDeReq > 0 Then
                UpDoMaxReq.Maximum = GntId.NbrDeReq
                UpDoMinReq.Maximum = GntId.NbrDeReq - 1
                UpDoMaxReq.Minimum = 1
                UpDoMinReq.Minimum = 0
            Else
                UpDoMaxReq.Maximum = 0
                UpDoMinReq.Maximum = 0
                UpDoMaxReq.Minimum = 0
                UpDoMinReq.Minimum = 0
            End If
            ' With one or no requirement the spinners show the whole range, Maximum and 0,
            ' whatever the stored Facultati values.
            If GntId.NbrDeReq > 1 Then
                If GntId.NbrDeReq - GntId.FacultatiMin <= UpDoMaxReq.Maximum And GntId.NbrDeReq - GntId.FacultatiMin >= UpDoMaxReq.Minimum Then
                    UpDoMaxReq.Value = GntId.NbrDeReq - GntId.FacultatiMin
                End If
                If GntId.NbrDeReq - GntId.FacultatiMax <= UpDoMinReq.Maximum And GntId.NbrDeReq - GntId.FacultatiMax >= UpDoMinReq.Minimum Then
                    UpDoMinReq.Value = GntId.NbrDeReq - GntId.FacultatiMax
                End If
            Else
                UpDoMaxReq.Value = UpDoMaxReq.Maximum
                UpDoMinReq.Value = 0
            End If
        End If
        BullAide_Flexib()
    End Sub
#End Region

#Region "Bilan Human-Ressource"

    ''' <summary>
    ''' Refresh of the grid when it is shown: ComboReqVis_Redim(True) shrinks the form and clears
    ''' GroupBilPrêt, so Rafraichir_ValGroupBil lays out and fills the grid again before
    ''' Dimmensionner sizes the form around it.
    ''' </summary>
    Public Sub Rafraichir_GroupBil()
        If ExtensBil1Ok Or
        ExtensBil2Ok Then
            ComboReqVis_Redim(True)
            If Not GroupBilPrêt Then
                Rafraichir_ValGroupBil()
            End If
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Fills the grid, after laying it out through Afficher_GroupBil when it is shown and not
    ''' ready. Day columns come from the EcarKren entries of KlsGnt.lstGnt starting at
    ''' BBase.PremKren; week values sum every entry listed in IdGnt_Col from PreColOtt to DerColOtt
    ''' of KlsAll or KlsYll. Counts are also weighted by each Vac's HTCompta and shown through
    ''' OBase.MnsEnString.
    ''' </summary>
    Public Sub Rafraichir_ValGroupBil()
        Dim SubTot As Integer
        Dim SubTotKren As Integer
        Dim TotWeek As Integer
        Dim TotKren(BBase.EcarKren) As Integer
        ' If the grid is hidden or GntId has no requirement, GroupBilPrêt stays False and the
        ' filling below is skipped.
        If (ExtensBil1Ok Or ExtensBil2Ok) And GroupBilPrêt = False Then
            Afficher_GroupBil()
        End If
        'Attribuer les valeurs dans Bil Human-Ressource
        If GroupBilPrêt And KlsVac.RangDerAct > -1 Then

            For K = 0 To BBase.EcarKren
                TotKren(K) = 0
            Next

            'Lignes
            For I = 0 To KlsVac.RangDerAct
                SubTot = 0
                SubTotKren = 0
                'Colonnes des Kollegs
                For J = 0 To BBase.EcarKren - 1
                    With KlsGnt.lstGnt(BBase.PremKren + J).VacPrs(I)
                        If .Requis > 0 Then
                            ValReq(J, I).Text = .Requis.ToString
                        End If
                        ' Cells stay hidden for zero counts and while the per-Kren columns are
                        ' off.
                        ValReq(J, I).Visible = .Requis > 0 And ExtensBil1Ok
                        SubTot = SubTot + .Requis
                        SubTotKren = SubTotKren + .Requis * Klsvac.RefVac(.NomPrs).HTCompta
                        TotKren(J) = TotKren(J) + (.Requis * Klsvac.RefVac(.NomPrs).HTCompta)
                    End With
                Next
                ValTotDay(I).Text = SubTot.ToString
                ValCptDay(I).Text = (OBase.MnsEnString(SubTotKren))
            Next
            ' TotKren(EcarKren) gathers the column totals into the day grand total shown in
            ' ValCptKren(EcarKren).
            For J = 0 To BBase.EcarKren - 1
                ValCptKren(J).Text = (OBase.MnsEnString(TotKren(J)))
                TotKren(BBase.EcarKren) = (TotKren(BBase.EcarKren) + TotKren(J))
            Next
            ValCptKren(BBase.EcarKren).Text = (OBase.MnsEnString(TotKren(BBase.EcarKren)))
            ' Week part: for each Vac, sums Requis over every column entry of the week; TotWeek
            ' ends as the grand total of the weighted sums, shown in the last ValCptKren slot.
            TotWeek = 0

            If ModAll Then
                For I = 0 To KlsVac.RangDerAct
                    SubTot = 0
                    SubTotKren = 0
                    For J = KlsAll.PreColOtt To KlsAll.DerColOtt
                        With KlsGnt.lstGnt(KlsAll.IdGnt_Col(J)).VacPrs(I)
                            If .Requis > 0 Then
                                SubTot = SubTot + .Requis
                                SubTotKren = SubTotKren + .Requis * Klsvac.RefVac(.NomPrs).HTCompta
                            End If
                        End With
                    Next
                    TotWeek = TotWeek + SubTotKren
                    ValTotWeek(I).Text = SubTot.ToString
                    ValCptWeek(I).Text = (OBase.MnsEnString(SubTotKren))
                Next
            Else
                For I = 0 To KlsVac.RangDerAct
                    SubTot = 0
                    SubTotKren = 0
                    For J = KlsYll.PreColOtt To KlsYll.DerColOtt
                        With KlsGnt.lstGnt(KlsYll.IdGnt_Col(J)).VacPrs(I)
                            If .Requis > 0 Then
                                SubTot = SubTot + .Requis
                                SubTotKren = SubTotKren + .Requis * Klsvac.RefVac(.NomPrs).HTCompta
                            End If
                        End With
                    Next
                    TotWeek = TotWeek + SubTotKren
                    ValTotWeek(I).Text = SubTot.ToString
                    ValCptWeek(I).Text = (OBase.MnsEnString(SubTotKren))
                Next
            End If
            ValCptKren(BBase.EcarKren + 1).Text = (OBase.MnsEnString(TotWeek))
        End If

    End Sub

    ''' <summary>
    ''' Without the per-Kren columns each row label takes the row colour ColorPoints(I) that its
    ''' hidden ValReq cells carry; with them the label goes neutral: transparent with black text on
    ''' the white background, else the form colours.
    ''' </summary>
    Private Sub Colorer_LblReqBil()
        If Not ExtensBil1Ok Then
            For I = 0 To KlsVac.RangDerAct
                With LblReqBil(I)
                    .BackColor = ColorPoints(I)
                    .ForeColor = Color.Black
                End With
            Next
        ElseIf My.Settings.WhitBG Then
            For I = 0 To KlsVac.RangDerAct
                With LblReqBil(I)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
            Next
        Else
            For I = 0 To KlsVac.RangDerAct
                With LblReqBil(I)
                    .BackColor = BackColor
                    .ForeColor = ForeColor
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Places every grid control for the current rows. Rows share the height of the row editors:
    ''' ReqHau = (Hauteur_GroupBil - Marge_ReqBil) \ (RangDerAct + 2), one extra slot for the totals
    ''' line; e.g. height 400, margin 40 and five Vac rows give 360 \ 6 = 60. Columns run left to
    ''' right: row labels, Kren columns when ExtensBil1Ok, day count, day total, week count, week
    ''' total. GroupBilPrêt is set only when GntId has requirements.
    ''' </summary>
    Private Sub Afficher_GroupBil()
        Dim ReqHau As Integer
        Dim NbreColKren As Integer
        If GntId.NbrDeReq > 0 Then
            GroupBilPrêt = True
            If KlsVac.RangDerAct > -1 Then
                ReqHau = (Hauteur_GroupBil() - Marge_ReqBil) \ (KlsVac.RangDerAct + 2)
                ' Trouver les noms des Kollegs
                If ExtensBil1Ok Then
                    For X = 0 To BBase.EcarKren - 1
                        TitreKren(X).Location = New Point(LblReqBil_PosX + ComboReq_Lar + X * TitreKren_Lar, PanelJour.Location.Y)
                    Next
                    ' NbreColKren is how many Kren columns the total columns must clear; 0 pulls
                    ' them left to sit right after the row labels.
                    NbreColKren = BBase.EcarKren
                Else
                    NbreColKren = 0
                End If
                For X = 0 To BBase.EcarKren - 1
                    TitreKren(X).Visible = ExtensBil1Ok
                Next
                'Positionner les Titres et totalisateurs

                TitrTotDay.Location = New Point(LblReqBil_PosX + Ecart_BilTot + ComboReq_Lar + NbreColKren * TitreKren_Lar, PanelJour.Location.Y)
                TitrTotDay.Visible = True

                TitrComptDay.Location = New Point(LblReqBil_PosX + Ecart_BilTot + 2 * ComboReq_Lar + NbreColKren * TitreKren_Lar, PanelJour.Location.Y)
                TitrComptDay.Visible = True

                TitrTotWeek.Location = New Point(LblReqBil_PosX + Ecart_BilTot + 2 * ComboReq_Lar + (NbreColKren + 1) * TitreKren_Lar, PanelJour.Location.Y)
                TitrTotWeek.Visible = True

                TitrComptWeek.Location = New Point(LblReqBil_PosX + Ecart_BilTot + 3 * ComboReq_Lar + (NbreColKren + 1) * TitreKren_Lar, PanelJour.Location.Y)
                TitrComptWeek.Visible = True

                For I = 0 To KlsVac.RangDerAct
                    With LblReqBil(I)
                        .Location = New Point(LblReqBil_PosX, PanelJour.Location.Y + Marge_ReqBil + I * ReqHau)
                        .Text = GntId.VacPrs(I).NomPrs
                        .Visible = True
                    End With
                Next

                Colorer_LblReqBil()

                'Positionner Les valeurs des Kollegs
                If ExtensBil1Ok Then
                    For I = 0 To KlsVac.RangDerAct
                        For J = 0 To BBase.EcarKren - 1
                            ValReq(J, I).Location = New Point(TitreKren(J).Location.X + Décot, LblReqBil(I).Location.Y)
                        Next
                    Next
                End If

                For I = 0 To KlsVac.RangDerAct
                    'Les totaux Jour
                    With ValTotDay(I)
                        .Location = New Point(TitrTotDay.Location.X, LblReqBil(I).Location.Y)
                        .Visible = True
                    End With

                    'Les Comptes Jour
                    With ValCptDay(I)
                        .Location = New Point(TitrComptDay.Location.X, LblReqBil(I).Location.Y)
                        .Visible = True
                    End With

                    'Les totaux Semaine 
                    With ValTotWeek(I)
                        .Location = New Point(TitrTotWeek.Location.X, LblReqBil(I).Location.Y)
                        .Visible = True
                    End With

                    ' Les Comptes Semaine
                    With ValCptWeek(I)
                        .Location = New Point(TitrComptWeek.Location.X, LblReqBil(I).Location.Y)
                        .Visible = True
                    End With
                Next

                ' La ligne d'Hrs total
                TitrTotKren.Location = New Point(LblReqBil_PosX, PanelJour.Location.Y + Marge_ReqBil + (KlsVac.RangDerAct + 1) * ReqHau)
                TitrTotKren.Visible = True

                ' Les valeurs des Comptes Jour Kren
                If ExtensBil1Ok Then
                    For X = 0 To BBase.EcarKren - 1
                        ValCptKren(X).Location = New Point(TitreKren(X).Location.X, TitrTotKren.Location.Y)
                    Next
                End If

                For X = 0 To BBase.EcarKren - 1
                    ValCptKren(X).Visible = ExtensBil1Ok
                Next

                ' la valeur du Compt Jour enrpise en compte
                ValCptKren(BBase.EcarKren).Location = New Point(TitrComptDay.Location.X, TitrTotKren.Location.Y)
                ValCptKren(BBase.EcarKren).Visible = True

                ' Le Compte Semaine de Kren
                ValCptKren(BBase.EcarKren + 1).Location = New Point(TitrComptWeek.Location.X, TitrTotKren.Location.Y)
                ValCptKren(BBase.EcarKren + 1).Visible = True
            End If

            ' Slots past the last Vac are hidden so rows left from a longer list do not remain on
            ' screen.
            For I = KlsVac.RangDerAct + 1 To 19
                LblReqBil(I).Visible = False
                ValTotDay(I).Visible = False
                ValCptDay(I).Visible = False
                ValTotWeek(I).Visible = False
                ValCptWeek(I).Visible = False
                For X = 0 To BBase.EcarKren - 1
                    ValReq(X, I).Visible = False
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Header text of each Kren column is the NomGnt of its entry in KlsGnt.lstGnt.
    ''' </summary>
    Private Sub Rafraichir_NomKrens()
        For I = 0 To BBase.EcarKren - 1
            TitreKren(I).Text = KlsGnt.lstGnt(BBase.PremKren + I).NomGnt
        Next
    End Sub


    ''' <summary>
    ''' Creates the hidden headers and total cells of the grid once; Afficher_GroupBil positions and
    ''' shows them. TitreKren_Lar, ComboReq_Hau and the font sizes must already be set.
    ''' </summary>
    Private Sub Creer_TitrEtTotBil()
        For X = 0 To BBase.EcarKren - 1
            TitreKren(X) = New Label
            With TitreKren(X)
                .AutoEllipsis = True
                .Name = "TitreKren" & X
                .Size = New Size(TitreKren_Lar, ComboReq_Hau)
                .Font = New Font("Times New Roman", TailleFont12, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleCenter
                .Visible = False
            End With
            Me.Controls.Add(TitreKren(X))
        Next
        For X = 0 To BBase.EcarKren + 1
            ValCptKren(X) = New Label
            With ValCptKren(X)
                .Name = "CptJour" & X
                .Size = New Size(TitreKren_Lar, ComboReq_Hau)
                .Font = New Font("Times New Roman", TailleFont11, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .Visible = False
            End With
            Me.Controls.Add(ValCptKren(X))
        Next
        TitrTotDay = New Label
        With TitrTotDay
            .Name = "TotDay"
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(TitrTotDay)

        TitrComptDay = New Label
        With TitrComptDay
            .Name = "TotDay"
            .Size = New Size(TitreKren_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(TitrComptDay)

        TitrTotWeek = New Label
        With TitrTotWeek
            .Name = "TotSem"
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(TitrTotWeek)

        TitrComptWeek = New Label
        With TitrComptWeek
            .Name = "TotSem"
            .Size = New Size(TitreKren_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(TitrComptWeek)

    End Sub

    Private Sub Creer_TitrTotKren()
        TitrTotKren = New Label
        With TitrTotKren
            .Name = "TotJour"
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont11, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(TitrTotKren)
    End Sub

    ''' <summary>
    ''' Creates the five grid cells of row I, hidden until Afficher_GroupBil places them.
    ''' </summary>
    Private Sub Creer_LinReqBil(I As Integer)
        LblReqBil(I) = New Label
        With LblReqBil(I)
            .Name = "LblReqBil_" & I
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter

            .Visible = False
        End With
        Me.Controls.Add(LblReqBil(I))

        ValTotDay(I) = New Label
        With ValTotDay(I)
            .Name = "ValTotDay_" & I
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(ValTotDay(I))

        ValCptDay(I) = New Label
        With ValCptDay(I)
            .Name = "ValCptDay_" & I
            .Size = New Size(TitreKren_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(ValCptDay(I))

        ValTotWeek(I) = New Label
        With ValTotWeek(I)
            .Name = "ValTotweek_" & I
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(ValTotWeek(I))

        ValCptWeek(I) = New Label
        With ValCptWeek(I)
            .Name = "ValCptweek_" & I
            .Size = New Size(TitreKren_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
        End With
        Me.Controls.Add(ValCptWeek(I))
    End Sub

    Private Sub Creer_ValReq(I As Integer, J As Integer)
        ValReq(I, J) = New Label
        With ValReq(I, J)
            .Name = "ValReq" & I & "_" & J
            .Size = New Size(TitreKren_Lar - 2 * Décot, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            .BackColor = ColorPoints(J)
            .ForeColor = Color.Black
        End With
        Me.Controls.Add(ValReq(I, J))
    End Sub

    ''' <summary>
    ''' Rebuilds the combo rows: one per Vac with Requis &gt; 0, listing "...", every Vac with
    ''' Requis 0 and its own Vac, so a row can only be swapped for an unused Vac. Then one trailing
    ''' row lists only unused Vac entries, shows "..." with no spinner, and serves to add a Vac.
    ''' E.g. with Requis 1, 0, 2 for three Vac, rows 0 and 1 show Vac 0 and 2, row 2 is the trailing
    ''' one and Nbr_ComboReqVis = 2.
    ''' </summary>
    Public Sub Rafraichir_AllComboReq()
        Dim K As Integer = 0
        ' Kept False while Items and Text change, since those changes raise SelectedIndexChanged.
        SaisieActive = False

        For I = 0 To KlsVac.RangDerAct
            If GntId.VacPrs(I).Requis > 0 Then
                ComboReq(K).Items.Clear()
                ComboReq(K).Items.Add("...")
                For J = 0 To KlsVac.RangDerAct
                    If GntId.VacPrs(J).Requis = 0 Or I = J Then
                        ComboReq(K).Items.Add(GntId.VacPrs(J).NomPrs.Trim)
                    End If
                Next
                ComboReq(K).Visible = True
                UpDoV(K).Visible = True

                Rafraichir_LblComp_PourComb(K, I)

                ComboReq(K).Text = GntId.VacPrs(I).NomPrs
                UpDoV(K).Value = GntId.VacPrs(I).Requis

                K = K + 1
            End If
        Next
        ' When twenty rows hold a Vac there is no trailing row, and Nbr_ComboReqVis becomes 20.
        If K <= 19 Then
            ComboReq(K).Items.Clear()
            ComboReq(K).Items.Add("...")
            For J = 0 To KlsVac.RangDerAct
                If GntId.VacPrs(J).Requis = 0 Then
                    ComboReq(K).Items.Add(GntId.VacPrs(J).NomPrs.Trim)
                End If
            Next
            ComboReq(K).Visible = True
            UpDoV(K).Visible = False
            LblCompét(K).Visible = False

            ComboReq(K).Text = "..."
            UpDoV(K).Value = 0

        End If
        Nbr_ComboReqVis = K
        K = K + 1
        For I = K To 19
            ComboReq(I).Visible = False
            UpDoV(I).Visible = False
            LblCompét(I).Visible = False
        Next

        ' Saves the text shown per row for ComboReq_change and Change_UpDoV_2. When IdLst is 12,
        ' editing also requires KlsGnt.MnsDebAM <= KlsGnt.MnsDebPM.
        For I = 0 To 19
            ComboTextBack(I) = ComboReq(I).Text.Trim
            If GntId.IdLst = 12 Then
                ComboReq(I).Enabled = KlsGnt.MnsDebAM <= KlsGnt.MnsDebPM And Not Verrouilled
                UpDoV(I).Enabled = KlsGnt.MnsDebAM <= KlsGnt.MnsDebPM And Not Verrouilled
            Else
                ComboReq(I).Enabled = Not Verrouilled
                UpDoV(I).Enabled = Not Verrouilled
            End If
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Moves a row from its previous Vac, found through the saved text, to New_IdPrs: the old
    ''' Requis becomes 0 and the new one 1, and an id of -1 on either side skips that side. Within
    ''' the limit of 20 the entry goes through MisEnReq, is saved and the open forms of the current
    ''' mode refreshed; otherwise both Requis are set to 0 and a dialog reports the limit. Returns
    ''' True only when the change was kept.
    ''' </summary>
    Private Function Change_ComboReq(No As Integer, New_IdPrs As Integer) As Boolean
        If SaisieActive Then
            If Klsgnt.Gnt_ExisteDansLst(GntId) Then
                Dim OldIdPrs As Integer = GntId.IdFromVacPrs(ComboTextBack(No))
                If Not OldIdPrs = New_IdPrs Then
                    If OldIdPrs > -1 Then
                        GntId.VacPrs(OldIdPrs).Requis = 0
                    End If
                    If New_IdPrs > -1 Then
                        GntId.VacPrs(New_IdPrs).Requis = 1
                    End If
                    ' The limit is checked before MisEnReq; the refresh chain below depends on the
                    ' entry already being saved.
                    If GntId.NbrDeReq <= 20 Then

                        GntId.MisEnReq()

                        Klsgnt.Enreg_EltGnt(Klsgnt.Id_Gnt)

                        ' Shared counts are recomputed only when lines exist and the mode is
                        ' shared.
                        If ModAll Then
                            If OBase.LiDAllMax > 0 Then
                                If KlsAll.ModShared Then
                                    KlsAll.CptVisOtt_EstCptShared()
                                End If
                            End If

                            If Not MorfAll Is Nothing Then
                                MorfAll.Rafraichir_Session(False)
                            End If

                            If Not MorfLLa Is Nothing Then
                                MorfLLa.Rafraichir()
                            End If
                            If Not MorfDAS Is Nothing Then

                                MorfDAS.Montrer_GroupeMAD()

                            End If

                        Else
                            If OBase.LiDYllMax > 0 Then
                                If KlsYll.ModShared Then
                                    KlsYll.CptVisOtt_EstCptShared()
                                End If
                            End If
                            If Not MorfYll Is Nothing Then
                                MorfYll.Rafraichir_Session(False)
                            End If

                            If Not MorfLLy Is Nothing Then
                                MorfLLy.Rafraichir()
                            End If
                            If Not MorfDYS Is Nothing Then
                                MorfDYS.Montrer_GroupeMAD()
                            End If
                        End If
                        If Not MorfDgt Is Nothing Then
                            MorfDgt.Montrer_VAptitudes()
                        End If

                        Return True

                    Else
                        If OldIdPrs > -1 Then
                            GntId.VacPrs(OldIdPrs).Requis = 0
                        End If
                        If New_IdPrs > -1 Then
                            GntId.VacPrs(New_IdPrs).Requis = 0
                        End If
                        MonDial_Ok(Action_Cancelled_Txt, Le_Maximum_de_vac_est_atteint_Txt, "", Ico_Finger)
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Maps a sender to its slot by comparing control names with those stored at creation; -1 when
    ''' none matches.
    ''' </summary>
    Private Function Index_ComboReq(ByRef Sender As Object) As Integer
        For I = 0 To KlsVac.RangDerAct
            If ComboReq_Name(I) = Sender.name Then Return I
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Accepts a new choice only when CrenOk_PourPrs allows that Vac for this entry and
    ''' Change_ComboReq keeps it. Rows, chart, grid and size are then rebuilt in that order, since
    ''' the chart height and the grid layout read Nbr_ComboReqVis set by the row rebuild. Any
    ''' refusal puts the old text back with SaisieActive cleared, so the reset does not re-enter
    ''' this handler.
    ''' </summary>
    Private Sub ComboReq_change(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim No As Integer
        Dim TestChgmt As Boolean = False
        If SaisieActive Then
            No = Index_ComboReq(sender)
            If No > -1 Then
                If ModAll Then
                    If KlsAll.CrenOk_PourPrs(GntId.NomGnt, ComboReq(No).Text) Then
                        If Change_ComboReq(No, GntId.IdFromVacPrs(ComboReq(No).Text)) Then
                            Rafraichir_AllComboReq()
                            Rafraichir_ChartHrs()
                            ComboReqVis_Redim(False)
                            Rafraichir_ValGroupBil()
                            Dimmensionner()
                            TestChgmt = True
                            ' Rafraichir_GroupVoW sets spinner values; the guard keeps their
                            ' handlers from saving them.
                            SaisieActive = False
                            Rafraichir_GroupVoW()

                            SaisieActive = True

                            Rafraichir_BttnMissOk()
                            If Not MorfQAS Is Nothing Then
                                MorfQAS.Actu_ValQuotas()
                            End If
                            If Not MorfAnt Is Nothing Then
                                MorfAnt.Colorer_Bttn_Che()
                            End If
                        End If
                    End If
                Else
                    If KlsYll.CrenOk_PourPrs(GntId.NomGnt, ComboReq(No).Text) Then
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
                            If Not MorfQYS Is Nothing Then
                                MorfQYS.Actu_ValQuotas()
                            End If
                            If Not MorfYnt Is Nothing Then
                                MorfYnt.Colorer_Bttn_Che()
                            End If


                        End If
                    End If
                End If
                ' Refused or unchanged: restore the row to what it showed after the last rebuild.
                If Not TestChgmt Then
                    SaisieActive = False
                    ComboReq(No).Text = ComboTextBack(No)
                    SaisieActive = True
                End If
            End If
        End If
    End Sub

    Private Sub Creer_LblReq(I As Integer)

        LblReq(I) = New Label
        With LblReq(I)
            'Param
            .AutoSize = True

            .Name = "LblReq" & I
            .Location = New Point(MargeCombo, VMarge + 3 + (I + 1) * VEcart)
            .Size = New Size(ComboReq_Lar, ComboReq_Hau)
            .Font = New Font("Times New Roman", TailleFont9, FontStyle.Bold)
            'Color
            .BackColor = Color.Transparent
        End With
        Me.Controls.Add(LblReq(I))

    End Sub

    ''' <summary>
    ''' Combo of combo mode, 8 pixels wider than ComboReq_Lar. Its name is recorded for
    ''' Index_ComboReq, and SelectedIndexChanged goes to ComboReq_change.
    ''' </summary>
    Private Sub Creer_ComboReq(I As Integer)
        ComboReq(I) = New ComboBox
        With ComboReq(I)
            'Param
            .Font = New Font("Microsoft Sans Serif", TailleFont9, FontStyle.Regular)
            .Size = New Size(ComboReq_Lar + 8, ComboReq_Hau)
            .Location = New Point(MargeCombo, VMarge + (I + 1) * VEcart)
            .Name = "Combo_" & I
            ComboReq_Name(I) = .Name
            .DropDownStyle = ComboBoxStyle.DropDown
        End With
        Me.Controls.Add(ComboReq(I))
        AddHandler ComboReq(I).SelectedIndexChanged, AddressOf ComboReq_change
    End Sub

    ''' <summary>
    ''' Count spinner of row I, 0 to 9, placed right of the row label or combo with a gap of Inter1
    ''' or Inter2 depending on mode. ValueChanged goes to UpDoV_change, which finds the slot through
    ''' UpDoV_Name.
    ''' </summary>
    Private Sub Creer_UpDoV(I As Integer)
        UpDoV(I) = New NumericUpDown
        With UpDoV(I)
            'Param
            .AutoSize = True
            .Name = "UpDoV" & I
            UpDoV_Name(I) = .Name
            .Size = New Size(ComboReq_Hau, ComboReq_Hau)

            If My.Settings.FGntPrime Then
                .Location = New Point(MargeCombo + ComboReq_Lar + Inter1, VMarge + (I + 1) * VEcart)
            Else
                .Location = New Point(MargeCombo + ComboReq_Lar + Inter2, VMarge + (I + 1) * VEcart)
            End If

            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Regular)
            .Minimum = 0
            .Maximum = 9
            .Increment = 1

        End With
        Me.Controls.Add(UpDoV(I))
        AddHandler UpDoV(I).ValueChanged, AddressOf UpDoV_change
    End Sub

    ''' <summary>
    ''' Placed from UpDoV(I), which must already exist.
    ''' </summary>
    Private Sub Créer_LblCompét(I As Integer)

        LblCompét(I) = New Label
        With LblCompét(I)
            .Name = "LblComp" & I
            .Location = New Point(UpDoV(I).Location.X + UpDoV(I).Size.Width + Inter3, VMarge + 1 + (I + 1) * VEcart)
            .Size = New Size(LblComp_Lar, LblComp_Hau)
            .Font = New Font("Times New Roman", TailleFont10, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = Color.Black
        End With
        Me.Controls.Add(LblCompét(I))
    End Sub

    ''' <summary>
    ''' Two colour schemes: with My.Settings.WhitBG, the background image of the current mode
    ''' (BGList at NoBGa or NoBGy) is stretched behind transparent labels with black text; otherwise
    ''' the theme colours of the current mode go to the form and are copied to every label. Ends
    ''' with Colorer_LblReqBil, whose result depends on the scheme.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            If ModAll Then
                Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Else
                Me.BackgroundImage = BGList(My.Settings.NoBGy)
            End If

            Me.BackgroundImageLayout = ImageLayout.Stretch

            With Chart1
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With Lbl_Req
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

            ' LblReq exists only in FGntPrime mode; in combo mode its slots are Nothing.
            If My.Settings.FGntPrime Then
                For I = 0 To 19
                    LblReq(I).BackColor = Color.Transparent
                    LblReq(I).ForeColor = Color.Black
                Next
            End If
            For I = 0 To 19


                With ValTotDay(I)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With

                With ValCptDay(I)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
                With ValTotWeek(I)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
                With ValCptWeek(I)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With
            Next
            For X = 0 To BBase.EcarKren - 1
                With TitreKren(X)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With

            Next
            For X = 0 To BBase.EcarKren + 1
                With ValCptKren(X)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With

            Next
            With TitrTotKren
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrTotDay
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrTotWeek
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrComptDay
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With TitrComptWeek
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
        Else

            ' Theme colours; in mode A, MorfSta is recoloured too when open.
            Me.BackgroundImage = Nothing
            If ModAll Then
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormGntModA
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormGntModA
                If Not MorfSta Is Nothing Then
                    MorfSta.Colorer_Me()
                End If
            Else
                Me.BackColor = QlsClr.ThèmEnCours.BCoulFormGntModY
                Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormGntModY

            End If
            With Me.Chart1
                .BackColor = Me.BackColor
                .ForeColor = Me.BackColor
            End With
            With Lbl_Req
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
            With Me.Chart1
                .ChartAreas(0).AxisX.LabelStyle.ForeColor = Me.ForeColor
                .ChartAreas(0).AxisY.LabelStyle.ForeColor = Me.ForeColor
            End With
            If My.Settings.FGntPrime Then
                For I = 0 To 19
                    LblReq(I).BackColor = Me.BackColor
                    LblReq(I).ForeColor = Me.ForeColor
                Next
            End If
            For I = 0 To 19

                With ValTotDay(I)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
                With ValCptDay(I)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
                With ValTotWeek(I)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
                With ValCptWeek(I)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next
            For X = 0 To BBase.EcarKren - 1
                With TitreKren(X)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next
            For X = 0 To BBase.EcarKren + 1
                With ValCptKren(X)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next
            With TitrTotKren
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrTotDay
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrTotWeek
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrComptDay
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With
            With TitrComptWeek
                .BackColor = Me.BackColor
                .ForeColor = Me.ForeColor
            End With

        End If
        Colorer_LblReqBil()
    End Sub

    ''' <summary>
    ''' PanelJour takes its own theme pair, chosen by ModAll.
    ''' </summary>
    Private Sub Colorer_Panel()
        With PanelJour
            If ModAll Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormGntModAPanel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormGntModAPanel
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormGntModYPanel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormGntModYPanel
            End If
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Form first, then the panel, then CheckVoW, whose plain colours fall back to the form's.
    ''' </summary>
    Public Sub Rafraichir_Thème()
        Colorer_Me()
        Colorer_Panel()
        Colorer_GroupeVow()
    End Sub

#Region "Textes"
    ''' <summary>
    ''' Applies the language texts, then refreshes captions that depend on GntId or on KlsGnt names.
    ''' The grid titles from Creer_TitrEtTotBil and Creer_TitrTotKren must exist.
    ''' </summary>
    Public Sub IniLang()
        Me.Text = " " & FormGNT_MainTit_Txt
        ContextMS_GNT.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_GNT.Items(1).Text = COMForm_Palette2_Txt
        BttnAjoutGNT.Text = COMForm_BttnAjout_Txt
        BttnSupprGNT.Text = COMForm_BttnSuppr_Txt
        CheckVoW.Text = FormGNT_ModeVoW_Txt

        TitrTotKren.Text = COMForm_Total_Txt
        TitrTotDay.Text = COMForm_Jour_Txt
        TitrTotWeek.Text = Semaine_Txt
        TitrComptDay.Text = COMForm_Total_Txt
        TitrComptWeek.Text = COMForm_Total_Txt

        Rafraichir_LblReq()
        Rafraichir_Facultat()

        Rafraichir_NomKrens()
    End Sub
#End Region

#Region "ComboGNT"
    ''' <summary>
    ''' Toggles the week part of the grid; ignored when there is no Vac. When either part is on, the
    ''' form is first shrunk and GroupBilPrêt cleared, then the grid is rebuilt before Dimmensionner
    ''' sizes the form.
    ''' </summary>
    Private Sub BttnExtensBil2_Click(sender As Object, e As EventArgs) Handles BttnExtensBil2.Click
        If KlsVac.RangDerAct > -1 Then
            ExtensBil2Ok = Not ExtensBil2Ok
            If ExtensBil1Ok Or
            ExtensBil2Ok Then
                ComboReqVis_Redim(True)
                If Not GroupBilPrêt Then
                    Rafraichir_ValGroupBil()
                End If
            End If
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Lists only entries for which Est_IdUtil is True and shows the current one's name, or an
    ''' empty text when it is not usable; the guard keeps ComboGnt_TextChanged from reacting.
    ''' </summary>
    Public Sub Rafraichir_ComboGnt()
        SaisieActive = False


        ComboGnt.Items.Clear()
        For I = 0 To KlsGnt.lstGnt.Count - 1
            If KlsGnt.Est_IdUtil(I) Then
                ComboGnt.Items.Add(KlsGnt.lstGnt(I).NomGnt)
            End If

        Next
        If KlsGnt.Est_IdUtil(KlsGnt.Id_Gnt) Then
            ComboGnt.Text = KlsGnt.lstGnt(KlsGnt.Id_Gnt).NomGnt.Trim
        Else
            ComboGnt.Text = ""
        End If

        SaisieActive = True
    End Sub
#End Region
    ''' <summary>
    ''' Builds the hours chart with three series per Vac: a transparent 1-hour point, then Duree in
    ''' the Vac colour, then the rest of NCren hours in white. Each required unit adds one point per
    ''' series, so Requis 2 gives two bars. Values are dates counted from Date's default midnight,
    ''' so Time.Add(TimePrs) carries a duration. ChoixI tracks the index of the point just added in
    ''' the cleared series.
    ''' </summary>
    Public Sub Rafraichir_ChartHrs()

        Dim Time As Date = Nothing

        Dim TimePrs As TimeSpan
        Dim ChoixI As Integer
        Dim Mhr As New OBase.Stc_Mhr

        Chart1.PaletteCustomColors = CoulTâches


        Chart1.Palette = DataVisualization.Charting.ChartColorPalette.None

        TimePrs = New TimeSpan(0, 0, 0, 0)

        Chart1.Series(0).Points.Clear()
        ChoixI = 0

        ' K counts down, so the last Vac is added first.
        For I = 0 To KlsVac.RangDerAct
            Dim K As Integer = KlsVac.RangDerAct - I
            Dim Vac As BBase.Stk_Vak = KlsVac.RefVac(GntId.VacPrs(K).NomPrs)
            If GntId.VacPrs(K).Requis > 0 Then
                TimePrs = New TimeSpan(0, 1, 0, 0)
                For J = 1 To GntId.VacPrs(K).Requis
                    Chart1.Series(0).Points.AddXY(GntId.VacPrs(K).NomPrs, Time.Add(TimePrs))
                    Chart1.Series(0).Points(ChoixI).Color = Color.Transparent
                    ChoixI = ChoixI + 1
                Next
            Else
                ' In FGntPrime mode an unused Vac still adds one transparent point, so every Vac
                ' keeps a place on the chart; combo mode leaves unused Vac entries out.
                If My.Settings.FGntPrime Then
                    Chart1.Series(0).Points.AddXY(GntId.VacPrs(K).NomPrs, Time.Add(TimePrs))
                    Chart1.Series(0).Points(ChoixI).Color = Color.Transparent
                    ChoixI = ChoixI + 1
                End If
            End If
            Vac = Nothing
        Next

        Chart1.Series(1).Points.Clear()
        ChoixI = 0
        For i = 0 To KlsVac.RangDerAct
            Dim K As Integer = KlsVac.RangDerAct - I
            Dim Vac As BBase.Stk_Vak = KlsVac.RefVac(GntId.VacPrs(K).NomPrs)
            If GntId.VacPrs(K).Requis > 0 Then
                TimePrs = New TimeSpan(0, Vac.Duree.hr, Vac.Duree.mn, 0)
                For J = 1 To GntId.VacPrs(K).Requis
                    Chart1.Series(1).Points.AddXY(GntId.VacPrs(K).NomPrs, Time.Add(TimePrs))
                    Chart1.Series(1).Points(ChoixI).Color = ColorPoints(K)
                    Chart1.Series(1).Points(ChoixI).ToolTip = MhrEnString(Vac.Duree)
                    ChoixI = ChoixI + 1
                Next
            Else
                If My.Settings.FGntPrime Then
                    Chart1.Series(1).Points.AddXY(GntId.VacPrs(K).NomPrs, Time.Add(TimePrs))
                    Chart1.Series(1).Points(ChoixI).Color = Color.Transparent
                    ChoixI = ChoixI + 1
                End If
            End If
            Vac = Nothing
        Next

        Chart1.Series(2).Points.Clear()
        ChoixI = 0
        For i = 0 To KlsVac.RangDerAct
            Dim K As Integer = KlsVac.RangDerAct - I
            Dim Vac As BBase.Stk_Vak = KlsVac.RefVac(GntId.VacPrs(K).NomPrs)
            If GntId.VacPrs(K).Requis > 0 Then
                ' E.g. NCren 8 passes 480 to MnsEnMhr and Duree is subtracted from the result; the
                ' tooltip shows NCren.
                Mhr = MnsEnMhr(Vac.NCren * 60)
                Mhr = Soustract(Mhr, Vac.Duree)
                TimePrs = New TimeSpan(0, Mhr.hr, Mhr.mn, 0)
                For J = 1 To GntId.VacPrs(K).Requis
                    Chart1.Series(2).Points.AddXY(GntId.VacPrs(K).NomPrs, Time.Add(TimePrs))
                    Chart1.Series(2).Points(ChoixI).Color = Color.White
                    Chart1.Series(2).Points(ChoixI).ToolTip = Vac.NCren.ToString
                    ChoixI = ChoixI + 1
                Next
            Else
                If My.Settings.FGntPrime Then
                    Chart1.Series(2).Points.AddXY(GntId.VacPrs(K).NomPrs, Time.Add(TimePrs))
                    Chart1.Series(2).Points(ChoixI).Color = Color.Transparent
                    ChoixI = ChoixI + 1
                End If
            End If
            Vac = Nothing
        Next

        Chart1.ChartAreas(0).RecalculateAxesScale()

        ' Chart height follows the last row editor. With the flexible flag of the current mode on,
        ' the range line is shown and the chart starts under LblDom; otherwise the range line is
        ' hidden and the chart starts at the top.
        With KlsVac
            If My.Settings.FGntPrime Then
                If .RangDerAct > -1 Then
                    If ModAll And GntId.ModAVoW Or Not ModAll And GntId.ModYVoW Then
                        LblDom.Visible = True
                        UpDoMinReq.Visible = True
                        LblVirg.Visible = True
                        UpDoMaxReq.Visible = True
                        LblCroc.Visible = True
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, LblDom.Location.Y + LblDom.Size.Height)
                        ChartHrs_Hau = UpDoV(.RangDerAct).Location.Y + UpDoV(.RangDerAct).Size.Height + 15 - Chart1.Location.Y
                    Else
                        LblDom.Visible = False
                        UpDoMinReq.Visible = False
                        LblVirg.Visible = False
                        UpDoMaxReq.Visible = False
                        LblCroc.Visible = False
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, 0)
                        ChartHrs_Hau = UpDoV(.RangDerAct).Location.Y + UpDoV(.RangDerAct).Size.Height + 15
                    End If
                End If
            Else
                If .RangDerAct > -1 Then
                    If ModAll And GntId.ModAVoW Or Not ModAll And GntId.ModYVoW Then
                        LblDom.Visible = True
                        UpDoMinReq.Visible = True
                        LblVirg.Visible = True
                        UpDoMaxReq.Visible = True
                        LblCroc.Visible = True
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, LblDom.Location.Y + LblDom.Size.Height)
                        ChartHrs_Hau = ComboReq(Nbr_ComboReqVis).Location.Y + ComboReq(Nbr_ComboReqVis).Size.Height + 15 - Chart1.Location.Y
                    Else
                        LblDom.Visible = False
                        UpDoMinReq.Visible = False
                        LblVirg.Visible = False
                        UpDoMaxReq.Visible = False
                        LblCroc.Visible = False
                        Chart1.Location = New Point(PanelJour.Location.X + PanelJour.Size.Width, 0)
                        ChartHrs_Hau = ComboReq(Nbr_ComboReqVis).Location.Y + ComboReq(Nbr_ComboReqVis).Size.Height + 15
                    End If
                End If
            End If
        End With
        Chart1.Size = New Size(ChartHrs_Lar, ChartHrs_Hau)
    End Sub

    ''' <summary>
    ''' Bottom edge of the last row editor of the current mode, 0 when there is no Vac;
    ''' Afficher_GroupBil divides it into grid rows.
    ''' </summary>
    Private Function Hauteur_GroupBil() As Integer
        With KlsVac
            If .RangDerAct > -1 Then
                If My.Settings.FGntPrime Then
                    Return UpDoV(.RangDerAct).Location.Y + UpDoV(.RangDerAct).Size.Height 'groupreq
                Else
                    Return ComboReq(Nbr_ComboReqVis).Location.Y + ComboReq(Nbr_ComboReqVis).Size.Height
                End If
            End If
            Return 0
        End With

    End Function

    ''' <summary>
    ''' Sizes the form for the current mode, then sets each toggle button's image from its flag.
    ''' With the white background and a collapsed form the image is tiled instead of stretched.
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

        ' And binds tighter than Or only after the parentheses here: tiling needs WhitBG and at
        ' least one extent off.
        If My.Settings.WhitBG And
            (Not ExtensHOk Or Not ExtensVOk) Then
            Me.BackgroundImageLayout = ImageLayout.Tile
        Else
            Me.BackgroundImageLayout = ImageLayout.Stretch
        End If
    End Sub

    ''' <summary>
    ''' Width: with rows shown, requirements present and ExtensHOk, the grid toggle buttons go 45
    ''' scaled pixels left of the grid and the width runs to the week total column (ExtensBil2Ok),
    ''' the last Kren column (ExtensBil1Ok) or just past the buttons; otherwise it covers PanelJour
    ''' and Lbl_Req. Height ends below the last LblReq, or below CheckVoW when rows are hidden or
    ''' there is no Vac. FramMargeH and FramMargeV add fixed margins.
    ''' </summary>
    Public Sub Dimmensionner_1()
        Dim L_Form As Integer
        Dim H_Form As Integer

        If ExtensVOk And KlsVac.RangDerAct > -1 Then
            If GntId.NbrDeReq > 0 And ExtensHOk Then
                BttnExtensBil1.Location = New Point(LblReqBil_PosX - 45 * CoeffAff, PanelJour.Location.Y)
                BttnExtensBil2.Location = New Point(BttnExtensBil1.Location.X, BttnExtensBil1.Location.Y + BttnExtensBil1.Size.Height + 5)
                If ExtensBil1Ok Or
                    ExtensBil2Ok Then
                    If ExtensBil2Ok Then
                        L_Form = TitrComptWeek.Location.X + TitreKren_Lar + 5 * CoeffAff
                    Else
                        L_Form = TitreKren(BBase.EcarKren - 1).Location.X + TitreKren_Lar + 5 * CoeffAff
                    End If
                Else
                    L_Form = BttnExtensBil1.Location.X + BttnExtensBil1.Size.Width - 5 * CoeffAff
                End If
            Else
                L_Form = PanelJour.Location.X + PanelJour.Size.Width

                If Lbl_Req.Location.X + Lbl_Req.Size.Width > L_Form Then
                    L_Form = Lbl_Req.Location.X + Lbl_Req.Size.Width
                End If
            End If
            ' Dimmensionner calls this method only in FGntPrime mode, where LblReq slots exist.
            H_Form = LblReq(KlsVac.RangDerAct).Location.Y + FramMargeV + 34
        Else
            L_Form = PanelJour.Location.X + PanelJour.Size.Width
            If Lbl_Req.Location.X + Lbl_Req.Size.Width > L_Form Then
                L_Form = Lbl_Req.Location.X + Lbl_Req.Size.Width
            End If
            H_Form = CheckVoW.Location.Y + FramMargeV
        End If
        Me.Size = New Size(L_Form + FramMargeH, H_Form)
    End Sub

    ''' <summary>
    ''' Same rules as Dimmensionner_1 for combo mode, with the height ending under the trailing
    ''' combo.
    ''' </summary>
    Public Sub Dimmensionner_2()
        Dim L_Form As Integer
        Dim H_Form As Integer

        If ExtensVOk And KlsVac.RangDerAct > -1 Then
            If GntId.NbrDeReq > 0 And ExtensHOk Then
                BttnExtensBil1.Location = New Point(LblReqBil_PosX - 45 * CoeffAff, PanelJour.Location.Y)
                BttnExtensBil2.Location = New Point(BttnExtensBil1.Location.X, BttnExtensBil1.Location.Y + BttnExtensBil1.Size.Height + 5)
                If ExtensBil1Ok Or
                    ExtensBil2Ok Then
                    If ExtensBil2Ok Then
                        L_Form = TitrComptWeek.Location.X + TitreKren_Lar + 5 * CoeffAff
                    Else
                        L_Form = TitreKren(BBase.EcarKren - 1).Location.X + TitreKren_Lar + 5 * CoeffAff
                    End If
                Else
                    L_Form = BttnExtensBil1.Location.X + BttnExtensBil1.Size.Width - 5 * CoeffAff
                End If
            Else
                L_Form = PanelJour.Location.X + PanelJour.Size.Width
                If Lbl_Req.Location.X + Lbl_Req.Size.Width > L_Form Then
                    L_Form = Lbl_Req.Location.X + Lbl_Req.Size.Width
                End If
            End If
            ' ComboReq(Nbr_ComboReqVis) is the trailing row, or slot 20 when all rows are used.
            H_Form = ComboReq(Nbr_ComboReqVis).Location.Y + FramMargeV + 36
        Else
            L_Form = PanelJour.Location.X + PanelJour.Size.Width
            If Lbl_Req.Location.X + Lbl_Req.Size.Width > L_Form Then
                L_Form = Lbl_Req.Location.X + Lbl_Req.Size.Width
            End If
            H_Form = CheckVoW.Location.Y + FramMargeV
        End If

        Me.Size = New Size(L_Form + FramMargeH, H_Form)
    End Sub

#Region "UpDoV"
    Public Sub Rafraichir_AllUpDoV()
        Dim J As Integer
        For I = 0 To KlsVac.RangDerAct

            UpDoV(I).Value = GntId.VacPrs(I).Requis
            LblReq(I).Text = GntId.VacPrs(I).NomPrs

            UpDoV(I).Visible = True
            LblReq(I).Visible = True
            Rafraichir_LblCompét(I)

            If GntId.IdLst = 12 Then
                UpDoV(I).Enabled = KlsGnt.MnsDebAM <= KlsGnt.MnsDebPM And Not Verrouilled
            Else
                UpDoV(I).Enabled = Not Verrouilled
            End If
        Next
        For J = KlsVac.RangDerAct + 1 To 19
            UpDoV(J).Visible = False
            LblReq(J).Visible = False
            LblCompét(J).Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Controls change only when the requested state differs from the current one, e.g. unlocked to
    ''' locked; the flag is recorded in any case.
    ''' </summary>
    Public Sub Verrouillage(Verrou As Boolean)
        If Not Verrouilled And Verrou Or Verrouilled And Not Verrou Then
            BttnAjoutGNT.Enabled = Not Verrou
            BttnSupprGNT.Enabled = Not Verrou
            For I = 0 To KlsVac.RangDerAct
                UpDoV(I).Enabled = Not Verrou
            Next
            If Not My.Settings.FGntPrime Then
                ' RangDerAct + 2 combos are covered: one per Vac plus the trailing row.
                For I = 0 To KlsVac.RangDerAct + 1
                    ComboReq(I).Enabled = Not Verrou
                Next
            End If
            CheckVoW.Enabled = Not Verrou
            CheckVoW.Show()
            UpDoMaxReq.Enabled = Not Verrou
            UpDoMinReq.Enabled = Not Verrou
        End If
        Verrouilled = Verrou
    End Sub

    ''' <summary>
    ''' Full reload from GntId, the usual entry point after the current entry changes.
    ''' Old_ComboReqVis is recorded first so ComboReqVis_Redim can tell whether the row count
    ''' changed. Everything runs with SaisieActive cleared so programmatic values are not saved.
    ''' Rows, captions, the search, the chart and the grid are refreshed in that order, and the size
    ''' is set last because it reads their positions.
    ''' </summary>
    Public Sub Rafraichir(ComboRefresh As Boolean)
        Old_ComboReqVis = Nbr_ComboReqVis
        If ComboRefresh Then
            Rafraichir_ComboGnt()
        End If
        SaisieActive = False
        ComboGnt.Text = GntId.NomGnt
        ' A running task in either KlsAll or KlsYll locks the form; unlocking is left to other
        ' callers of Verrouillage.
        If (KlsAll.TachEnCours Or KlsYll.TachEnCours) And Not Verrouilled Then
            Verrouillage(True)
        End If
        ' Add is offered only for a name not yet listed; delete is hidden for entries Est_GntPrime
        ' reports.
        BttnAjoutGNT.Visible = Not ComboGnt.Items.Contains(GntId.NomGnt)
        BttnSupprGNT.Visible = Not KlsGnt.Est_GntPrime(GntId.NomGnt)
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
            If Not GroupBilPrêt Then
                Afficher_GroupBil()
                If GroupBilPrêt Then
                    Rafraichir_ValGroupBil()
                End If
            End If
        End If
        Dimmensionner()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Resets the size and grid layout: both grid flags are turned off for one Dimmensionner call
    ''' so the form returns to its size without the grid, then restored, and GroupBilPrêt is cleared
    ''' so the next Rafraichir_ValGroupBil lays the grid out again.
    ''' </summary>
    Private Sub ComboReqVis_Redim(BilExtens As Boolean)
        ' And binds tighter than Or: runs when BilExtens is True, or in combo mode with the grid
        ' shown and a changed number of combo rows.
        If BilExtens Or Not My.Settings.FGntPrime And (ExtensBil1Ok Or ExtensBil2Ok) And Old_ComboReqVis <> Nbr_ComboReqVis Then
            Dim SauvBil1 As Boolean = ExtensBil1Ok
            Dim SauvBil2 As Boolean = ExtensBil2Ok
            ExtensBil1Ok = False
            ExtensBil2Ok = False
            Dimmensionner()
            ExtensBil1Ok = SauvBil1
            ExtensBil2Ok = SauvBil2
            GroupBilPrêt = False
        End If
    End Sub

    ''' <summary>
    ''' Shows entry IdG, falling back to 0 when out of range, makes it current in KlsGnt and records
    ''' its index in GntId.IdLst before the full refresh. BttnRedim's image follows the row mode.
    ''' </summary>
    Public Sub Montrer_Fiche(IdG As Integer)
        If IdG < 0 Or IdG > KlsGnt.lstGnt.Count - 1 Then
            IdG = 0
        End If
        KlsGnt.Id_Gnt = IdG
        GntId = KlsGnt.lstGnt(IdG)
        GntId.IdLst = IdG
        Rafraichir(True)
        If My.Settings.FGntPrime Then
            BttnRedim.ImageIndex = 0
        Else
            BttnRedim.ImageIndex = 1
        End If
    End Sub

    ''' <summary>
    ''' FGntPrime mode: writes the spinner of row No into Vac No. On success the entry goes through
    ''' MisEnReq, is saved and the open forms refreshed, then both extents are forced on before
    ''' resizing.
    ''' </summary>
    Private Sub Change_UpDoV_1(No As Integer)
        If SaisieActive Then
            If Klsgnt.Gnt_ExisteDansLst(GntId) Then
                Dim ReqPrev As Integer = GntId.VacPrs(No).Requis
                GntId.VacPrs(No).Requis = UpDoV(No).Value
                ' Projected count with the old Requis swapped for the new: NbrDeReq 19, old 1 and
                ' new 3 give 21, over 20, so the old value is restored in GntId and in the
                ' spinner, with the guard off, and a dialog shown.
                If GntId.NbrDeReq - ReqPrev + GntId.VacPrs(No).Requis <= 20 Then

                    GntId.MisEnReq()
                    Klsgnt.Enreg_EltGnt(Klsgnt.Id_Gnt)

                    If ModAll Then
                        If OBase.LiDAllMax > 0 Then
                            If KlsAll.ModShared Then
                                KlsAll.CptVisOtt_EstCptShared()
                            End If
                        End If

                        If Not MorfAll Is Nothing Then
                            MorfAll.Rafraichir_Session(False)
                        End If

                        If Not MorfLLa Is Nothing Then
                            MorfLLa.Rafraichir()
                        End If
                        If Not MorfDAS Is Nothing Then

                            MorfDAS.Montrer_GroupeMAD()
                        End If
                    Else
                        If OBase.LiDYllMax > 0 Then
                            If KlsYll.ModShared Then
                                KlsYll.CptVisOtt_EstCptShared()
                            End If
                        End If
                        If Not MorfYll Is Nothing Then
                            MorfYll.Rafraichir_Session(False)
                        End If

                        If Not MorfLLy Is Nothing Then
                            MorfLLy.Rafraichir()
                        End If
                        If Not MorfDYS Is Nothing Then
                            MorfDYS.Montrer_GroupeMAD()
                        End If
                    End If

                    Rafraichir_ChartHrs()
                    FullScreen()
                    Dimmensionner()
                    If Not MorfDgt Is Nothing Then
                        MorfDgt.Montrer_VAptitudes()
                    End If

                Else
                    GntId.VacPrs(No).Requis = ReqPrev
                    SaisieActive = False
                    UpDoV(No).Value = ReqPrev
                    SaisieActive = True
                    MonDial_Ok(Action_Cancelled_Txt, Le_Maximum_de_vac_est_atteint_Txt, "", Ico_Finger)
                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' Combo mode: row No maps to its Vac through the saved combo text, and a row whose text
    ''' matches no Vac (IdPrs -1) is ignored. Otherwise the same limit and refresh chain as
    ''' Change_UpDoV_1.
    ''' </summary>
    Private Sub Change_UpDoV_2(No As Integer)
        If SaisieActive Then
            Dim ReqPrev As Integer
            If Klsgnt.Gnt_ExisteDansLst(GntId) Then
                Dim IdPrs As Integer = GntId.IdFromVacPrs(ComboTextBack(No))
                If IdPrs > -1 Then
                    ReqPrev = GntId.VacPrs(IdPrs).Requis
                    GntId.VacPrs(IdPrs).Requis = UpDoV(No).Value
                    If GntId.NbrDeReq - ReqPrev + GntId.VacPrs(IdPrs).Requis <= 20 Then

                        GntId.MisEnReq()
                        Klsgnt.Enreg_EltGnt(Klsgnt.Id_Gnt)

                        If ModAll Then
                            If OBase.LiDAllMax > 0 Then
                                If KlsAll.ModShared Then
                                    KlsAll.CptVisOtt_EstCptShared()
                                End If
                            End If

                            If Not MorfAll Is Nothing Then
                                MorfAll.Rafraichir_Session(False)
                            End If

                            If Not MorfLLa Is Nothing Then
                                MorfLLa.Rafraichir()
                            End If
                            If Not MorfDAS Is Nothing Then

                                MorfDAS.Montrer_GroupeMAD()
                            End If
                        Else
                            If OBase.LiDYllMax > 0 Then
                                If KlsYll.ModShared Then
                                    KlsYll.CptVisOtt_EstCptShared()
                                End If
                            End If
                            If Not MorfYll Is Nothing Then
                                MorfYll.Rafraichir_Session(False)
                            End If

                            If Not MorfLLy Is Nothing Then
                                MorfLLy.Rafraichir()
                            End If
                            If Not MorfDYS Is Nothing Then
                                MorfDYS.Montrer_GroupeMAD()
                            End If
                        End If

                        Rafraichir_ChartHrs()
                        FullScreen()
                        Dimmensionner()
                        If Not MorfDgt Is Nothing Then
                            MorfDgt.Montrer_VAptitudes()
                        End If

                    Else
                        GntId.VacPrs(IdPrs).Requis = ReqPrev
                        SaisieActive = False
                        UpDoV(No).Value = ReqPrev
                        SaisieActive = True
                        MonDial_Ok(Action_Cancelled_Txt, Le_Maximum_de_vac_est_atteint_Txt, "", Ico_Finger)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a sender to its slot through the names stored at creation; -1 when none matches.
    ''' </summary>
    Private Function Index_UpDoV(ByRef Sender As Object) As Integer
        For I = 0 To KlsVac.RangDerAct
            If UpDoV_Name(I) = Sender.name Then Return I
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The max spinner sets FacultatiMin = NbrDeReq - value. If it drops below the min spinner,
    ''' FacultatiMax takes the same value and the min spinner follows without re-entering its
    ''' handler. E.g. NbrDeReq 5, min 3 and max lowered to 2 give FacultatiMin 3, FacultatiMax 3 and
    ''' min shown 2. The entry is then saved and the search and dependent forms refreshed.
    ''' </summary>
    Private Sub UpDoMaxReq_ValueChanged(sender As Object, e As EventArgs) Handles UpDoMaxReq.ValueChanged
        If SaisieActive Then
            GntId.FacultatiMin = GntId.NbrDeReq - UpDoMaxReq.Value
            If UpDoMinReq.Value > UpDoMaxReq.Value Then
                GntId.FacultatiMax = GntId.FacultatiMin
                SaisieActive = False
                UpDoMinReq.Value = UpDoMaxReq.Value
                SaisieActive = True
            End If

            ' Written back to the list at Id_Gnt before Enreg_EltGnt saves that index.
            KlsGnt.lstGnt(KlsGnt.Id_Gnt) = GntId
            KlsGnt.Enreg_EltGnt(KlsGnt.Id_Gnt)

            Rafraichir_BttnMissOk()
            If ModAll Then
                If Not MorfQAS Is Nothing Then
                    MorfQAS.Actu_ValQuotas()
                End If
                If Not MorfAnt Is Nothing Then
                    MorfAnt.Colorer_Bttn_Che()
                End If

                If Not MorfAll Is Nothing Then
                    MorfAll.ColorAll_LblJrs(DebColAll, FinColAll)
                End If
            Else
                If Not MorfQYS Is Nothing Then
                    MorfQYS.Actu_ValQuotas()
                End If
                If Not MorfYnt Is Nothing Then
                    MorfYnt.Colorer_Bttn_Che()
                End If
                If Not MorfYll Is Nothing Then
                    MorfYll.ColorAll_LblJrs(DebColYll, FinColYll)
                End If
            End If
            Rafraichir_DeficitEtSurplus()
            Actu_CptShared()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the max handler: FacultatiMax = NbrDeReq - value, and raising the min above the
    ''' max pulls the max up and sets FacultatiMin to the same value.
    ''' </summary>
    Private Sub UpDoMinReq_ValueChanged(sender As Object, e As EventArgs) Handles UpDoMinReq.ValueChanged
        If SaisieActive Then
            GntId.FacultatiMax = GntId.NbrDeReq - UpDoMinReq.Value

            If UpDoMinReq.Value > UpDoMaxReq.Value Then
                GntId.FacultatiMin = GntId.FacultatiMax
                SaisieActive = False
                UpDoMaxReq.Value = UpDoMinReq.Value
                SaisieActive = True
            End If

            KlsGnt.lstGnt(KlsGnt.Id_Gnt) = GntId
            KlsGnt.Enreg_EltGnt(KlsGnt.Id_Gnt)

            Rafraichir_BttnMissOk()
            If ModAll Then
                If Not MorfQAS Is Nothing Then

                    MorfQAS.Actu_ValQuotas()
                End If
                If Not MorfAnt Is Nothing Then
                    MorfAnt.Colorer_Bttn_Che()
                End If
                If Not MorfAll Is Nothing Then
                    MorfAll.ColorAll_LblJrs(DebColAll, FinColAll)
                End If
            Else
                If Not MorfQYS Is Nothing Then

                    MorfQYS.Actu_ValQuotas()
                End If
                If Not MorfYnt Is Nothing Then
                    MorfYnt.Colorer_Bttn_Che()
                End If
                If Not MorfYll Is Nothing Then
                    MorfYll.ColorAll_LblJrs(DebColYll, FinColYll)
                End If
            End If
            Rafraichir_DeficitEtSurplus()
            Actu_CptShared()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the per-Kren columns, with the same sequence as BttnExtensBil2_Click.
    ''' </summary>
    Private Sub BttnExtensBil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnExtensBil1.Click
        If KlsVac.RangDerAct > -1 Then
            ExtensBil1Ok = Not ExtensBil1Ok
            If ExtensBil1Ok Or
            ExtensBil2Ok Then
                ComboReqVis_Redim(True)
                If Not GroupBilPrêt Then
                    Rafraichir_ValGroupBil()
                End If
            End If
            Dimmensionner()
        End If

    End Sub

    ''' <summary>
    ''' Creates the help form on first click as an MDI child of FormParent, then opens help entry 7.
    ''' </summary>
    Private Sub BttnMissOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnMissOk.Click
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent

        End If
        FormAID.Voir_Aide(7)
    End Sub

    ''' <summary>
    ''' FGntPrime mode: when CrenOk_PourPrs refuses this Vac for the entry, the spinner is forced to
    ''' 0 and a stored Requis above 0 is cleared through Change_UpDoV_1, which reads the spinner.
    ''' Combo mode: the change goes through Change_UpDoV_2 and the combos are rebuilt, since a count
    ''' of 0 drops the row and frees the Vac for the lists. Then the grid, range spinners, search
    ''' and dependent forms are refreshed.
    ''' </summary>
    Private Sub UpDoV_change(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim No As Integer
        If SaisieActive Then
            No = Index_UpDoV(sender)
            If No > -1 Then
                If My.Settings.FGntPrime Then
                    If ModAll Then
                        If KlsAll.CrenOk_PourPrs(GntId.NomGnt, GntId.VacPrs(No).NomPrs) Then
                            Change_UpDoV_1(No)
                        Else
                            ' The reset runs with the guard off so it does not re-enter this
                            ' handler.
                            SaisieActive = False
                            UpDoV(No).Value = 0
                            SaisieActive = True
                            If GntId.VacPrs(No).Requis > 0 Then
                                Change_UpDoV_1(No)
                            End If
                        End If
                    Else
                        If KlsYll.CrenOk_PourPrs(GntId.NomGnt, GntId.VacPrs(No).NomPrs) Then
                            Change_UpDoV_1(No)
                        Else
                            SaisieActive = False
                            UpDoV(No).Value = 0
                            SaisieActive = True
                            If GntId.VacPrs(No).Requis > 0 Then
                                Change_UpDoV_1(No)
                            End If
                        End If
                    End If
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
                If ModAll Then
                    If Not MorfQAS Is Nothing Then
                        MorfQAS.Actu_ValQuotas()
                    End If
                    If Not MorfAnt Is Nothing Then
                        MorfAnt.Colorer_Bttn_Che()
                    End If
                Else
                    If Not MorfQYS Is Nothing Then
                        MorfQYS.Actu_ValQuotas()
                    End If
                    If Not MorfYnt Is Nothing Then
                        MorfYnt.Colorer_Bttn_Che()
                    End If
                End If
                Rafraichir_DeficitEtSurplus()
            End If
        End If
    End Sub

#End Region

#Region "Ajout et Suppress Gnt"
    ''' <summary>
    ''' Adds the name typed in ComboGnt as a new entry when it is not blank and not already present.
    ''' The new index is found again by name, GntId reloaded from the list, and KlsBlq and KlsByk
    ''' told of the addition; their results decide whether the All and Yll views are rebuilt before
    ''' the other forms refresh their lists.
    ''' </summary>
    Private Sub BttnAjoutGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnAjoutGNT.Click
        Dim BlqVisible As Boolean
        Dim ByklVisible As Boolean

        With KlsGnt
            GntId.NomGnt = ComboGnt.Text.Trim
            If Not .Gnt_ExisteDansLst(GntId) Then
                If Not String.IsNullOrWhiteSpace(GntId.NomGnt.Trim) Then
                    Dim NomGntIni As String
                    NomGntIni = GntId.NomGnt
                    ' ajouter le nouvelleGNT :
                    .AjoutGnt(GntId)
                    ' Looked up by the name saved before AjoutGnt, so the index is found wherever
                    ' the list placed the entry.
                    .Id_Gnt = .Index_LstGnt(NomGntIni)
                    GntId = .lstGnt(.Id_Gnt)
                    GntId.IdLst = KlsGnt.Id_Gnt
                    BlqVisible = KlsBlq.GntAjout(KlsGnt.Id_Gnt)
                    ByklVisible = KlsByk.GntAjout(KlsGnt.Id_Gnt)
                    If Not MorfAll Is Nothing And BlqVisible Then
                        KlsAll.MisEnAll()
                        MorfAll.Montrer_Session()
                    End If
                    If Not MorfYll Is Nothing And ByklVisible Then
                        KlsYll.MisEnYll()
                        MorfYll.Montrer_Session()
                    End If

                    Rafraichir_ComboGnt()
                    Rafraichir(True)
                    If Not MorfLLa Is Nothing Then
                        MorfLLa.Rafraichir_ComboGnt()
                        MorfLLa.Rafraichir()
                    End If
                    If Not MorfLLy Is Nothing Then
                        MorfLLy.Rafraichir_ComboGnt()
                        MorfLLy.Rafraichir()
                    End If
                    If Not MorfPar Is Nothing Then
                        If MorfPar.ParEnCours = 21 Then
                            MorfPar.Rafraichir_ComboGnt()
                        End If

                    End If
                Else
                    MonDial_Ok("", FormDGT_Merci_de_renseigner_Txt, "", Ico_Information)
                End If

            Else
                MonDial_Ok("", FormGNT_Mission_existedéjà_Txt, Veuillez_Proposer_Un_Nom_Txt, Ico_Interdiction)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Deletes the current entry after confirmation, only when no task runs in KlsAll or KlsYll and
    ''' Est_GntPrime does not report it; with a task running the button is just disabled.
    ''' </summary>
    Private Sub BttnSupprGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnSupprGNT.Click
        Dim ByklVisible As Boolean
        Dim BlqVisible As Boolean

        If Not KlsAll.TachEnCours And Not KlsYll.TachEnCours Then
            If Not KlsGnt.Est_GntPrime(ComboGnt.Text) Then

                If MonDial_OkCancel("", COMForm_SuppressDe_Txt & " [ " & ComboGnt.Text & " ].",
                                    Veuillez_confirmer_Txt, Ico_ExclamaRouge) Then
                    ' KlsBlq and KlsByk are told with the index before RemoveAt shifts the later
                    ' entries down.
                    BlqVisible = KlsBlq.GntSupprim(KlsGnt.Id_Gnt)
                    ByklVisible = KlsByk.GntSupprim(KlsGnt.Id_Gnt)
                    KlsGnt.lstGnt.RemoveAt(KlsGnt.Id_Gnt)
                    ' If the last entry was removed the index steps back one: with 5 entries and
                    ' index 4, the count becomes 4 and the index 3.
                    If KlsGnt.Id_Gnt = KlsGnt.lstGnt.Count Then
                        KlsGnt.Id_Gnt = KlsGnt.lstGnt.Count - 1
                    End If
                    KlsGnt.Enreg_FiGnt()
                    GntId = KlsGnt.lstGnt(KlsGnt.Id_Gnt)
                    Rafraichir(True)
                    If Not MorfAll Is Nothing And BlqVisible Then
                        KlsAll.MisEnAll()
                        MorfAll.Montrer_Session()
                        MorfAll.Refresh_AllBttnPrs()
                    End If
                    If Not MorfYll Is Nothing And ByklVisible Then
                        KlsYll.MisEnYll()
                        MorfYll.Montrer_Session()
                        MorfYll.Refresh_AllBttnPrs()
                    End If
                    If Not MorfLLa Is Nothing Then
                        MorfLLa.Rafraichir_ComboGnt()
                        MorfLLa.Rafraichir()
                    End If
                    If Not MorfLLy Is Nothing Then
                        MorfLLy.Rafraichir_ComboGnt()
                        MorfLLy.Rafraichir()
                    End If
                    If Not MorfDAS Is Nothing Then
                        MorfDAS.Vaptitudes()
                    End If
                    If Not MorfDYS Is Nothing Then
                        MorfDYS.Vaptitudes()
                    End If
                    If Not MorfDgt Is Nothing Then
                        MorfDgt.VAptitudes()
                    End If
                    If Not MorfPar Is Nothing Then
                        If MorfPar.ParEnCours = 21 Then
                            MorfPar.Rafraichir_ComboGnt()
                        End If

                    End If

                End If
            End If
        Else
            BttnSupprGNT.Enabled = False
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Stops a running search before the form goes and clears the global MorfGnt, which other code
    ''' tests for Nothing before calling this form.
    ''' </summary>
    Private Sub Form_GNT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If TestEnCours Then
            TestEnCours = False
            TestDeFond.CancelAsync()
            TestDeFond.Dispose()
        End If

        MorfGnt = Nothing

    End Sub
    ''' <summary>
    ''' Setting Text raises this event again, so each rewrite is done with SaisieActive cleared. A
    ''' listed name selects that entry and reloads the form; any other name offers Add when not
    ''' blank and is cut to 10 characters.
    ''' </summary>
    Private Sub ComboGnt_TextChanged(sender As Object, e As EventArgs) Handles ComboGnt.TextChanged

        If SaisieActive Then
            SaisieActive = False
            ComboGnt.Text = ComboGnt.Text.Trim
            SaisieActive = True
            If ComboGnt.Items.Contains(ComboGnt.Text) Then
                GntId.NomGnt = ComboGnt.Text.Trim
                If KlsGnt.Est_GntPrime(GntId.NomGnt) Then
                    BttnSupprGNT.Visible = False
                Else
                    BttnSupprGNT.Visible = True
                End If
                BttnAjoutGNT.Visible = False
                KlsGnt.Id_Gnt = KlsGnt.Index_LstGnt(GntId.NomGnt)
                ' A name in the list that Index_LstGnt cannot find falls back to entry 0 and the
                ' list is rebuilt.
                If KlsGnt.Id_Gnt = -1 Then
                    KlsGnt.Id_Gnt = 0
                    Rafraichir_ComboGnt()
                End If
                GntId = KlsGnt.lstGnt(KlsGnt.Id_Gnt)
                Rafraichir(True)
            Else
                BttnAjoutGNT.Visible = Not String.IsNullOrWhiteSpace(ComboGnt.Text)
                BttnSupprGNT.Visible = False
                ' Select(10, 1) puts the caret at the end of the shortened text.
                If ComboGnt.Text.Length > 10 Then
                    SaisieActive = False
                    ComboGnt.Text = ComboGnt.Text.Substring(0, 10).Trim
                    ComboGnt.Select(10, 1)
                    SaisieActive = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Steps to the next entry for which Est_IdUtil is True, wrapping from the last index to 0;
    ''' e.g. with 4 entries and index 3 the next one tried is 0. ExtensHOk is forced on for the
    ''' entry shown.
    ''' </summary>
    Private Sub BttnAvanceGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnGNTSuiv.Click
        Dim IdOld As Integer = KlsGnt.Id_Gnt
        If KlsGnt.lstGnt.Count > 1 Then
            KlsGnt.Id_Gnt = KlsGnt.Id_Gnt + 1
            If KlsGnt.Id_Gnt > KlsGnt.lstGnt.Count - 1 Then
                KlsGnt.Id_Gnt = 0
            End If
            ' Stops after a full turn back to IdOld when no other entry is usable; nothing then
            ' changes.
            While Not KlsGnt.Est_IdUtil(KlsGnt.Id_Gnt) And IdOld <> KlsGnt.Id_Gnt
                KlsGnt.Id_Gnt = KlsGnt.Id_Gnt + 1
                If KlsGnt.Id_Gnt > KlsGnt.lstGnt.Count - 1 Then
                    KlsGnt.Id_Gnt = 0
                End If
            End While

            If IdOld <> KlsGnt.Id_Gnt Then
                GntId = KlsGnt.lstGnt(KlsGnt.Id_Gnt)
                ExtensHOk = True
                Rafraichir(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of BttnAvanceGNT_Click, stepping backward and wrapping from 0 to the last index.
    ''' </summary>
    Private Sub BttnReculeGNT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnGNTPréc.Click
        Dim IdOld As Integer = KlsGnt.Id_Gnt
        If KlsGnt.lstGnt.Count > 1 Then
            KlsGnt.Id_Gnt = KlsGnt.Id_Gnt - 1
            If KlsGnt.Id_Gnt < 0 Then
                KlsGnt.Id_Gnt = KlsGnt.lstGnt.Count - 1
            End If

            While Not KlsGnt.Est_IdUtil(KlsGnt.Id_Gnt) And IdOld <> KlsGnt.Id_Gnt
                KlsGnt.Id_Gnt = KlsGnt.Id_Gnt - 1
                If KlsGnt.Id_Gnt < 0 Then
                    KlsGnt.Id_Gnt = KlsGnt.lstGnt.Count - 1
                End If
            End While

            If IdOld <> KlsGnt.Id_Gnt Then
                GntId = KlsGnt.lstGnt(KlsGnt.Id_Gnt)
                ExtensHOk = True
                Rafraichir(False)
            End If

        End If

    End Sub

#Region "Change Palette Couleur"
#Region "MAJ Thèmes"
    ''' <summary>
    ''' Stores MonThème in the theme list at Id_Thème, saves it, and recolours only the area named
    ''' by ControlNameSelected. For the form, CheckVoW is recoloured too, since its plain colours
    ''' come from the form's.
    ''' </summary>
    Private Sub MAJ_Thème()

        With QlsClr
            .lstClr(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)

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
#End Region


#Region "Changer les Couleurs pour le Thème"
    ''' <summary>
    ''' After a palette choice, writes ChoiCoul into the background or foreground slot (by CoulForB)
    ''' of MonThème for the area last clicked, in the A or Y set chosen by ModAll. The CheckVoW slot
    ''' is the same in both modes.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If ModAll Then
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.BCoulFormGntModA.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.BCoulFormGntModAPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.BCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.FCoulFormGntModA.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.FCoulFormGntModAPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.FCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            End If
        Else
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.BCoulFormGntModY.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.BCoulFormGntModYPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.BCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.FCoulFormGntModY.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.FCoulFormGntModYPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.FCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            End If
        End If
        If Not ControlNameSelected = "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Same as PAL1_TSMI_Click with the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If ModAll Then
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.BCoulFormGntModA.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.BCoulFormGntModAPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.BCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.FCoulFormGntModA.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.FCoulFormGntModAPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.FCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            End If
        Else
            If CoulForB Then
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.BCoulFormGntModY.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.BCoulFormGntModYPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.BCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            Else
                Select Case ControlNameSelected
                    Case "Form_Gnt"
                        MonThème.FCoulFormGntModY.Init(ChoiCoul)
                    Case "Panel_Gnt"
                        MonThème.FCoulFormGntModYPanel.Init(ChoiCoul)
                    Case "ModeVow"
                        MonThème.FCoulFormCopOptionVow.Init(ChoiCoul)
                End Select
            End If
        End If
        If Not ControlNameSelected = "" Then
            MAJ_Thème()
        End If
    End Sub

    ''' <summary>
    ''' Records the position in KlsGnt on each move and clears RecalFormGnt.
    ''' </summary>
    Private Sub Form_GNT_Move(sender As Object, e As EventArgs) Handles Me.Move
        RecalFormGnt = False
        KlsGnt.OldFormPosX = Me.Location.X
        KlsGnt.OldFormPosY = Me.Location.Y
    End Sub


    'ModeVoW et Facultatives
    Public Sub Colorer_GroupeVow()
        ' CheckVoW takes the theme's VoW colours while the flexible flag of the current mode is
        ' on, else the plain scheme of the form.
        With CheckVoW
            If ModAll And GntId.ModAVoW Or Not ModAll And GntId.ModYVoW Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopOptionVow
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopOptionVow
            Else
                If My.Settings.WhitBG Then
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                Else
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End If
            End If
            CheckVoW.Show()
        End With

        'For Mod Flexible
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
    ''' Caption above the rows follows the flexible flag of the current mode.
    ''' </summary>
    Public Sub Rafraichir_LblReq()
        With Lbl_Req
            If ModAll And GntId.ModAVoW Or Not ModAll And GntId.ModYVoW Then
                .Text = FormGNT_Activité_Max_Txt
            Else
                Lbl_Req.Text = Tâches_requises_Txt
            End If
        End With
    End Sub

    ''' <summary>
    ''' Restores the caller's SaisieActive instead of forcing True, so it can run inside a guarded
    ''' section without reopening it.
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
    ''' Loads CheckVoW without running its handler, then refreshes the layout that depends on it.
    ''' </summary>
    Public Sub Rafraichir_CheckVow()
        SaisieActive = False
        If ModAll Then
            CheckVoW.Checked = GntId.ModAVoW
        Else
            CheckVoW.Checked = GntId.ModYVoW
        End If
        SaisieActive = True
        Rafraichir_OptionVow()
    End Sub

    ''' <summary>
    ''' MorfPar is refreshed only when its ParEnCours is 25.
    ''' </summary>
    Public Sub Rafraichir_DeficitEtSurplus()
        If Not MorfDgt Is Nothing Then
            MorfDgt.Rafraichir_DeficEtSurplus(False)
        End If
        If Not MorfPar Is Nothing Then
            If MorfPar.ParEnCours = 25 Then
                MorfPar.Rafraichir_GroupMaxMin(MorfPar.LastIdComboBlq)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Recomputes the shared counts of the current mode when it is shared, and refreshes MorfAtt or
    ''' MorfYtt when open.
    ''' </summary>
    Public Sub Actu_CptShared()

        If ModAll Then
            With KlsAll
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If Not MorfAtt Is Nothing Then
                        MorfAtt.Rafraichir_CptVisOtt()
                    End If
                End If
            End With
        Else
            With KlsYll
                If .ModShared Then
                    .CptVisOtt_EstCptShared()
                    If Not MorfYtt Is Nothing Then
                        MorfYtt.Rafraichir_CptVisOtt()
                    End If
                End If
            End With

        End If
    End Sub


    ''' <summary>
    ''' Stores the flexible flag of the current mode, writes GntId back and saves, then redoes the
    ''' layout and the search before updating the other forms. Form_AIN.Ouvrir_MEMDistrib runs only
    ''' when MorfDAS or MorfDYS is open and My_Settings_OptaVAD or My_Settings_OptyVAD is on for
    ''' that mode.
    ''' </summary>
    Private Sub CheckVoW_CheckedChanged(sender As Object, e As EventArgs) Handles CheckVoW.CheckedChanged
        If SaisieActive Then
            If ModAll Then
                GntId.ModAVoW = CheckVoW.Checked
            Else
                GntId.ModYVoW = CheckVoW.Checked
            End If
            ' Written back to the list at Id_Gnt before Enreg_EltGnt saves that index.
            KlsGnt.lstGnt(KlsGnt.Id_Gnt) = GntId
            KlsGnt.Enreg_EltGnt(KlsGnt.Id_Gnt)
            Rafraichir_OptionVow()
            Rafraichir_BttnMissOk()

            If ModAll Then
                If Not MorfAll Is Nothing Then
                    MorfAll.ColorAll_LblJrs(DebColAll, FinColAll)
                End If
                If Not MorfAnt Is Nothing Then
                    MorfAnt.Colorer_Bttn_Che()
                End If
                If Not MorfDAS Is Nothing Then
                    If My_Settings_OptaVAD Then
                        Form_AIN.Ouvrir_MEMDistrib()
                    End If
                End If
            Else
                If Not MorfYll Is Nothing Then
                    MorfYll.ColorAll_LblJrs(DebColYll, FinColYll)
                End If
                If Not MorfYnt Is Nothing Then
                    MorfYnt.Colorer_Bttn_Che()
                End If
                If Not MorfDYS Is Nothing Then
                    If My_Settings_OptyVAD Then
                        Form_AIN.Ouvrir_MEMDistrib()
                    End If
                End If
            End If
            Rafraichir_DeficitEtSurplus()
            If ModAll And My_Settings_OptaVAD Or
                Not ModAll And My_Settings_OptyVAD Then
                If Not MorfDgt Is Nothing Then
                    MorfDgt.Rafraichir_BttnAttribuées()
                    MorfDgt.Montrer_VAptitudes()
                    MorfDgt.Dimensionner()
                    MorfDgt.BullAide_ParfaitEcart()

                End If
            End If
            If Not MorfCop Is Nothing Then
                MorfCop.FlexiTest()
            End If
            If ModAll Then
                If Not MorfQAS Is Nothing Then
                    MorfQAS.Rafraichir()
                End If
            Else
                If Not MorfQYS Is Nothing Then
                    MorfQYS.Rafraichir()
                End If
            End If
            Actu_CptShared()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' The three MouseDown handlers remember which area was last clicked, for the palette menu
    ''' handlers and MAJ_Thème.
    ''' </summary>
    Private Sub CheckVoW_MouseDown(sender As Object, e As MouseEventArgs) Handles CheckVoW.MouseDown
        ControlNameSelected = "ModeVow"
    End Sub

    Private Sub Form_GNT_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_Gnt"
    End Sub

    Private Sub PanelJour_MouseDown(sender As Object, e As MouseEventArgs) Handles PanelJour.MouseDown
        ControlNameSelected = "Panel_Gnt"
    End Sub


#End Region

    ''' <summary>
    ''' Toggles the right-hand part of the form; ignored when there is no Vac.
    ''' </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtensH.Click
        If KlsVac.RangDerAct > -1 Then
            ExtensHOk = Not ExtensHOk
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the rows part of the form; ignored when there is no Vac.
    ''' </summary>
    Private Sub BttnExtensV_Click(sender As Object, e As EventArgs) Handles BttnExtensV.Click
        If KlsVac.RangDerAct > -1 Then
            ExtensVOk = Not ExtensVOk
            Dimmensionner()
        End If
    End Sub

    ''' <summary>
    ''' Switches between label rows and combo rows. The constructor creates only one of these kinds
    ''' of row, so after the flip Form_AIN.RedimFormMorf_Gnt is called.
    ''' </summary>
    Private Sub BttnDilat_Click(sender As Object, e As EventArgs) Handles BttnRedim.Click

        My.Settings.FGntPrime = Not My.Settings.FGntPrime
        Form_AIN.RedimFormMorf_Gnt()
    End Sub

End Class
