''' <summary>
''' Shows and edits, for each active task, a maximum and a minimum quota on the current column, the
''' one at index DernKoall - PremKoall of each quota entry in KlsQta.LstQuo. Construire builds
''' everything: it snapshots which tasks are shown, creates the controls, applies texts, colours and
''' size, and places the window. Rafraichir then loads the check boxes, the theoretical bounds and
''' the spinner values. The spinner handlers clamp user input to KlsAll's theoretical bounds, keep
''' min ≤ max, save the edited entry and refresh the gap indicators. The shared SaisieActive flag is
''' cleared around every programmatic change so that the ValueChanged and CheckedChanged handlers
''' only react to user edits.
''' </summary>
Public Class Morf_QAS
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Draws a sunken 3D edge over the whole client area on every repaint, giving the tool
        ' window its inset frame.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, ClientSize.Width, ClientSize.Height, Border3DStyle.SunkenOuter)
    End Sub

    ''' <summary>
    ''' Balloon tooltip for the buttons and bound labels; stays Nothing while tooltips are turned
    ''' off in settings.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    ''' <summary> BullAide_init() : </summary>
    Public Sub BullAide_init()
        ' Disposes any earlier tooltip first, so repeated calls after a settings change do not
        ' stack several ToolTip components on the same controls.
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                .BackColor = Color.LemonChiffon
                .AutoPopDelay = 5000 '5 secondes
                .InitialDelay = 1000 '1 seconde
                .ReshowDelay = 500 '0,5 sec
                .IsBalloon = True
                .SetToolTip(Bttn_CalerMax, LBase.CaleQuotas_Txt)
                .SetToolTip(Bttn_CalerMin, LBase.CaleQuotas_Txt)
                .SetToolTip(Bttn_BloraMax, LBase.EtenQuotas_Txt)
                .SetToolTip(Bttn_BloraMin, LBase.EtenQuotas_Txt)
                .SetToolTip(LblEcartQuotMax, LBase.EcartQuotas_Aid_Txt)
                .SetToolTip(LblEcartQuotMin, LBase.EcartQuotas_Aid_Txt)
                ' Relies on Creer_GroupeTask having already filled the label arrays up to
                ' RangDerAct; calling this earlier would pass Nothing controls to SetToolTip.
                For i As Integer = 0 To BBase.Klsvac.RangDerAct
                    .SetToolTip(LblTheoMax(i), LBase.LblTheoQuotaMin_Aid)
                    .SetToolTip(LblTheoMin(i), LBase.LblTheoQuotaMax_Aid)
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' When False, the ValueChanged and CheckedChanged handlers return at once; every routine that
    ''' sets a spinner or check box from code turns it off first and back on afterwards.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Records the last clicked element ("Form_QAS" on a form click); the palette menu handlers use
    ''' it to decide what to recolour, and MAJ_Thème resets it to empty.
    ''' </summary>
    Private ControlNameSelected As String

    Private CheckQuotaMin As CheckBox
    Private CheckQuotaMax As CheckBox
    ''' <summary>
    ''' All per-task arrays hold 20 slots, so Klsvac.RangDerAct must stay at 19 or below or the
    ''' construction loops will index past the end.
    ''' </summary>
    Private LblNomDeTask(0 To 19) As Label
    Private LblTheoMax(0 To 19) As Label
    Private LblTheoMin(0 To 19) As Label
    Private LblInfEgal(0 To 19) As Label
    Private LblSupEgal(0 To 19) As Label
    Private LblEcartQuotMax As Label
    Private LblEcartQuotMin As Label

    ''' <summary>
    ''' Snapshot of KlsAll.PEC_VakApt taken when the controls are built; it decides which task
    ''' columns are visible and take a horizontal slot.
    ''' </summary>
    Private PECVacRep(0 To 19) As Boolean
    Private UpDoQuotaMin(0 To 19) As NumericUpDown
    Private UpDoQuotaMax(0 To 19) As NumericUpDown
    ''' <summary>
    ''' Control names of the spinners, stored so a handler can find a spinner's task index by
    ''' comparing sender.name.
    ''' </summary>
    Private UpDoQuotaMin_Name(0 To 19) As String
    Private UpDoQuotaMax_Name(0 To 19) As String
    Private LblQuotaZon As Label

    Private Bttn_BloraMax As Button
    Private Bttn_BloraMin As Button
    Private Bttn_CalerMax As Button
    Private Bttn_CalerMin As Button

    ''' <summary>
    ''' Number of visible task columns placed so far; after Creer_GroupeTask it equals the count of
    ''' shown tasks and sets the extended window width.
    ''' </summary>
    Private PosX_DerNo As Integer
    Private Lar_Bord As Integer
    Private LocX_NomsDeTask As Integer
    Private DebY_GroupRep As Integer
    'LblNomDeTask
    Private Ecart_NomsDeTask As Integer
    Private Lar_LblNomDeTask As Integer
    'LblQuotaZon
    Private EcarDeLblQuotaZon As Integer
    Private Lar_LblPlusExtens As Integer
    Private InterLin As Integer
    'Couple LblTheoMax, UpDoQuotaMax
    Private Lar_UpDoQuo As Integer
    Private Hau_UpDoQuo As Integer
    Private Lar_TheoMax As Integer
    Private Lar_Sig As Integer
    Private Ecart_LblUpDo As Integer
    Private PosX_UpDo As Integer
    'CheckQuotaMax et CheckQuotaMin
    Private LarCheckQ As Integer
    Private HauCheckQ As Integer
    'Les 4 boutons
    Private LarBttn As Integer
    Private HauBttn As Integer

    Private SubEcart As Integer
    Private SubIndex As Integer
    'BttnQuotaMin BttnQuotaMax
    Private BttnQuot_Lar As Integer
    Private BttnQuot_Hau As Integer

    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer

    Private CoeffAff As Single

    Public Sub InitDim()
        ' All sizes scale with CoeffDistAff; the examples below use CoeffDistAff = 1.
        Lar_Bord = CInt(8.0F * CoeffDistAff)
        InterLin = CInt(5.0F * CoeffDistAff)
        'LblQuotaZon
        Lar_LblPlusExtens = CInt(220 * CoeffDistAff)
        EcarDeLblQuotaZon = CInt(10 * CoeffDistAff)
        'LblNomDeTask
        Lar_LblNomDeTask = CInt(130 * CoeffDistAff)
        ' Horizontal step between task columns: label width plus a 4-pixel gap, 134 at scale 1.
        Ecart_NomsDeTask = Lar_LblNomDeTask + 4
        'Couple LblTheoMax UpDoQuotaMax
        Lar_UpDoQuo = CInt(50 * CoeffDistAff)
        Hau_UpDoQuo = CInt(20 * CoeffDistAff)
        Lar_TheoMax = CInt(40 * CoeffDistAff)
        Lar_Sig = CInt(20 * CoeffDistAff)
        Ecart_LblUpDo = CInt(25 * CoeffDistAff)
        ' Offset of the spinner inside a task column; at scale 1 it is 130 - 50 - 40 - 20 - 25 +
        ' 26 = 21.
        PosX_UpDo = CInt(Lar_LblNomDeTask - Lar_UpDoQuo - Lar_TheoMax - Lar_Sig - Ecart_LblUpDo + Lar_LblNomDeTask / 5)
        'CheckQuotaMax CheckQuotaMin
        LarCheckQ = CInt(180 * CoeffDistAff)
        HauCheckQ = CInt(25 * CoeffDistAff)
        'Bttn_CalerMax Bttn_BloraMax Bttn_BloraMin Bttn_CalerMin
        LarBttn = CInt((Lar_LblPlusExtens - 4) / 2)
        HauBttn = CInt(26 * CoeffDistAff)
        ' Vertical nudge that centres a spinner against its button row: Fix((26 - 20) / 2) - 2 = 1
        ' at scale 1.
        SubEcart = CInt(Fix((HauBttn - Hau_UpDoQuo) / 2) - 2)
    End Sub

    ''' <summary> Bttn_Paint3D() : </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' sender is late-bound, so this handler works for any control that exposes Width and
        ' Height; it gives the flat-style buttons a raised edge.
        ControlPaint.DrawBorder3D(e.Graphics, 0, 0, sender.Width, sender.Height, Border3DStyle.Raised)
    End Sub

    Public Sub New()
        InitializeComponent()

        ' The button drawn in the designer gets the same raised edge as the buttons created at run
        ' time.
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D

        TailleFont7 = CInt(7 * CoeffDistAff)
        TailleFont8 = CInt(8 * CoeffDistAff)
        TailleFont9 = CInt(9 * CoeffDistAff)
        TailleFont10 = CInt(10 * CoeffDistAff)
        TailleFont11 = CInt(11 * CoeffDistAff)
        TailleFont12 = CInt(12 * CoeffDistAff)
        TailleFont13 = CInt(13 * CoeffDistAff)
        ' InitDim must run before Creer_GroupeTask, because every layout position there is
        ' computed from these scaled sizes.
        InitDim()
        ' Kept hidden until the caller has run Construire and decided to show it.
        Me.Visible = False
    End Sub

    ''' <summary> INIT_PECVacRep() : </summary>
    Public Sub INIT_PECVacRep()
        ' Takes a snapshot of which tasks are shown; Creer_GroupeTask and ColorAll_LblNomDeTask
        ' read only this copy, not the live KlsAll values.
        For i As Integer = 0 To Klsvac.RangDerAct
            PECVacRep(i) = KlsAll.PEC_VakApt(i)
        Next
    End Sub
    ''' <summary> PECVacRep_Changed() : </summary>
    Public Function PECVacRep_Changed() As Boolean
        For i As Integer = 0 To Klsvac.RangDerAct
            If PECVacRep(i) <> KlsAll.PEC_VakApt(i) Then Return True
        Next
        Return False
    End Function

    ''' <summary> Index_UpDoQuoMin() : </summary>
    Private Function Index_UpDoQuoMin(ByRef Sender As Object) As Integer
        ' Returns the task index whose max-min spinner name equals the sender's name, or -1 if
        ' none matches; because the names are "UpDoQMin_" & i, a match at i is spinner i.
        For i As Integer = 0 To Klsvac.RangDerAct
            If UpDoQuotaMin_Name(i) = Sender.name Then Return i
        Next
        Return -1
    End Function

    Private Sub Morf_QAS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the global reference, so other code testing BBase.MorfQAS IsNot Nothing sees that
        ' the window is gone.
        BBase.MorfQAS = Nothing
    End Sub

    ''' <summary> Index_UpDoQuoMax() : </summary>
    Private Function Index_UpDoQuoMax(ByRef Sender As Object) As Integer
        For i As Integer = 0 To Klsvac.RangDerAct
            If UpDoQuotaMax_Name(i) = Sender.name Then Return i
        Next
        Return -1
    End Function

    ''' <summary> UpDoQuotaMin_Change() -> UpDoQuotaMin : .ValueChanged </summary>
    Private Sub UpDoQuotaMin_Change(sender As Object, e As EventArgs)
        ' Ignores value changes made from code, such as the clamps below or Rafraichir_UpDoQuotas.
        If Not SaisieActive Then Exit Sub
        Dim idx_VakSvg As Integer = Index_UpDoQuoMin(sender)
        If idx_VakSvg > -1 Then
            ' Converts the on-screen task index to the index of its entry in KlsQta.LstQuo; -1
            ' means the task has no quota entry and nothing is stored.
            Dim idx_VakLstQuo As Integer = Klsvac.IdAptDansLstVak(idx_VakSvg)
            If idx_VakLstQuo > -1 Then
                ' The minimum may not exceed the theoretical maximum. For example, with
                ' TheoQuotaMax 12, typing 15 snaps the spinner back to 12 without re-entering this
                ' handler.
                Dim TreshMax As Integer = KlsAll.TheoQuotaMax(idx_VakLstQuo)
                If UpDoQuotaMin(idx_VakSvg).Value > TreshMax Then
                    SaisieActive = False
                    UpDoQuotaMin(idx_VakSvg).Value = TreshMax
                    SaisieActive = True
                End If
                ' Only the current column's slot is written; the other columns of the entry keep
                ' their values.
                KlsQta.LstQuo(idx_VakLstQuo).QuotaMin(DernKoall - PremKoall) = UpDoQuotaMin(idx_VakSvg).Value
                ' Keeps min ≤ max by raising the stored maximum to the new minimum. For example,
                ' min 12 against max 10 sets max to 12 and reloads its spinner with the flag off.
                If UpDoQuotaMax(idx_VakSvg).Value < UpDoQuotaMin(idx_VakSvg).Value Then
                    KlsQta.LstQuo(idx_VakLstQuo).QuotaMax(DernKoall - PremKoall) = UpDoQuotaMin(idx_VakSvg).Value
                    Rafraichir_UpDoQuotaMax(idx_VakSvg)
                End If
                ' Saves just this one quota entry, not the whole file.
                KlsQta.Enreg_EltQuo(KlsQta.LstQuo.Item(idx_VakLstQuo))

                ' Lets the other form update its button colouring from the new quotas.
                If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()

                Colorer_UpDoQuotas(idx_VakSvg)
                Rafraichir_BttnQuotas()
            End If
        End If
    End Sub

    ''' <summary> UpDoQuotaMax_Change() -> UpDoQuotaMax : .ValueChanged </summary>
    Private Sub UpDoQuotaMax_Change(sender As Object, e As EventArgs)
        If Not SaisieActive Then Exit Sub
        Dim idx_VakSvg As Integer = Index_UpDoQuoMax(sender)
        If idx_VakSvg > -1 Then
            Dim idx_VakLstQuo As Integer = Klsvac.IdAptDansLstVak(idx_VakSvg)
            If idx_VakLstQuo > -1 Then
                ' The maximum is clamped first down to TheoQuotaMax, then up to TheoQuotaMin, so
                ' it always ends within the theoretical range.
                Dim TreshMax As Integer = KlsAll.TheoQuotaMax(idx_VakLstQuo)
                If UpDoQuotaMax(idx_VakSvg).Value > TreshMax Then
                    SaisieActive = False
                    UpDoQuotaMax(idx_VakSvg).Value = TreshMax
                    SaisieActive = True
                End If
                ' The variable is reused here to hold the lower bound.
                TreshMax = KlsAll.TheoQuotaMin(idx_VakLstQuo)
                If UpDoQuotaMax(idx_VakSvg).Value < TreshMax Then
                    SaisieActive = False
                    UpDoQuotaMax(idx_VakSvg).Value = TreshMax
                    SaisieActive = True
                End If
                KlsQta.LstQuo(idx_VakLstQuo).QuotaMax(DernKoall - PremKoall) = UpDoQuotaMax(idx_VakSvg).Value
                ' Keeps min ≤ max by pulling the stored minimum down to the new maximum and
                ' reloading the min spinner.
                If UpDoQuotaMax(idx_VakSvg).Value < UpDoQuotaMin(idx_VakSvg).Value Then
                    KlsQta.LstQuo(idx_VakLstQuo).QuotaMin(DernKoall - PremKoall) = UpDoQuotaMax(idx_VakSvg).Value
                    Rafraichir_UpDoQuotaMin(idx_VakSvg)
                End If
                KlsQta.Enreg_EltQuo(KlsQta.LstQuo.Item(idx_VakLstQuo))

                If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()

                Colorer_UpDoQuotas(idx_VakSvg)
                Rafraichir_BttnQuotas()
            End If
        End If
    End Sub

#Region "HANDLERS DES MENUS DU FORM"
    ''' <summary> MAJ_Thème() </summary>
    Private Sub MAJ_Thème()
        ' Writes the edited theme back into the colour list at the current theme's slot before
        ' saving it.
        With QlsClr
            .lstClr.Item(.Id_Thème) = MonThème
        End With
        QlsClr.Enreg_EltClr(MonThème)
        ' Recolours only when the form itself was the clicked target, and then also recolours the
        ' sibling forms that are open.
        Select Case ControlNameSelected
            Case "Form_QAS"
                Colorer_Me()

                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_Me()
                If MorfDAS IsNot Nothing Then MorfDAS.Colorer_Me()
                If MorfRAS IsNot Nothing Then MorfRAS.Colorer_Me()
        End Select
        ControlNameSelected = ""
        Refresh()
    End Sub

    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click

        ' The palette dialog leaves its result in PaletteOk and ChoiCoul; a cancelled dialog
        ' changes nothing.
        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        ' CoulForB selects whether the chosen colour replaces the background or the foreground of
        ' the form colour pair.
        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_QAS"
                    MonThème.BCoulFormDgtModA.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_QAS"
                    MonThème.FCoulFormDgtModA.Init(ChoiCoul)
            End Select
        End If

        ' With nothing selected, the theme is neither saved nor redrawn.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_QAS"
                    MonThème.BCoulFormDgtModA.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_QAS"
                    MonThème.FCoulFormDgtModA.Init(ChoiCoul)
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary> Morf_QAS_MouseDown() : </summary>
    Private Sub Morf_QAS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ControlNameSelected = "Form_QAS"
    End Sub
#End Region

    Private Sub Rafraichir_BttnQuotas()
        ' Updates each gap indicator only while its quota option is on; a disabled option leaves
        ' the old image and text in place.
        If My.Settings.OptaQuotaMax Then Colorer_BttnQuotaMax()
        If My.Settings.OptaQuotaMin Then Colorer_BttnQuotaMin()
    End Sub

    ''' <summary> BttnQuotaMax_Click() : </summary>
    Private Sub BttnQuotaMax_Click(sender As Object, e As EventArgs) Handles BttnQuotaMax.Click
        ' Creates the help form on first use inside the FormParent MDI container and reuses it
        ' afterwards.
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(13)
    End Sub

    ''' <summary> BttnQuotaMin_Click() : </summary>
    Private Sub BttnQuotaMin_Click(sender As Object, e As EventArgs) Handles BttnQuotaMin.Click
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(13)
    End Sub

    Private Sub Rafraichir_CheckQuotaMax()
        If My.Settings.OptaQuotaMax Then
            ' The font marks the option state, bold when on and italic when off; the buttons,
            ' indicator and spinners follow the same setting.
            CheckQuotaMax.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Bold)
        Else
            CheckQuotaMax.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)
        End If
        Bttn_BloraMax.Enabled = My.Settings.OptaQuotaMax
        Bttn_CalerMax.Enabled = My.Settings.OptaQuotaMax
        BttnQuotaMax.Visible = My.Settings.OptaQuotaMax
        LblEcartQuotMax.Visible = My.Settings.OptaQuotaMax
        ' Assumes the spinner arrays were filled by Creer_GroupeTask up to RangDerAct.
        For i As Integer = 0 To Klsvac.RangDerAct
            UpDoQuotaMax(i).Enabled = My.Settings.OptaQuotaMax
        Next
    End Sub

    Private Sub Rafraichir_CheckQuotaMin()
        If My.Settings.OptaQuotaMin Then
            CheckQuotaMin.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
        Else
            CheckQuotaMin.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)
        End If
        Bttn_BloraMin.Enabled = My.Settings.OptaQuotaMin
        Bttn_CalerMin.Enabled = My.Settings.OptaQuotaMin
        BttnQuotaMin.Visible = My.Settings.OptaQuotaMin
        LblEcartQuotMin.Visible = My.Settings.OptaQuotaMin
        For i As Integer = 0 To Klsvac.RangDerAct
            UpDoQuotaMin(i).Enabled = My.Settings.OptaQuotaMin
        Next
    End Sub

    Public Sub Rafraichir_CheckQuotas()
        ' Setting Checked from code raises CheckedChanged; clearing the flag keeps that from
        ' writing settings back.
        SaisieActive = False
        CheckQuotaMax.Checked = My.Settings.OptaQuotaMax
        CheckQuotaMin.Checked = My.Settings.OptaQuotaMin
        Rafraichir_CheckQuotaMax()
        Rafraichir_CheckQuotaMin()

        SaisieActive = True
    End Sub

    ''' <summary> CheckQuotaMin_change() -> CheckQuotaMin : .CheckedChanged </summary>
    Private Sub CheckQuotaMin_change(sender As Object, e As EventArgs)
        If SaisieActive Then
            ' While KlsAll reports a task in progress, the click is undone by resetting the box
            ' from settings with the handler suppressed.
            If KlsAll.TachEnCours Then
                SaisieActive = False
                CheckQuotaMin.Checked = My.Settings.OptyQuotaMin
                SaisieActive = True
            Else
                ' Stores the new option, updates this form's controls and notifies the other open
                ' forms that show the same option.
                My.Settings.OptaQuotaMin = CheckQuotaMin.Checked
                Rafraichir_CheckQuotaMin()
                If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()
                If MorfCop IsNot Nothing Then MorfCop.Rafraichir_CheckQuotas()
            End If
        End If
    End Sub

    ''' <summary> BttnExtens_Click() : </summary>
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click
        ' Toggling is only allowed when at least one task exists. The current location is
        ' remembered so the rebuilt window opens in the same place.
        If Klsvac.RangDerAct > -1 Then
            QASExtens = Not QASExtens
            MemQASLocX = Me.Location.X
            MemQASLocY = Me.Location.Y
            ' The window is rebuilt by the main form; Dimensionner then picks the extended or
            ' compact width from QASExtens.
            Form_AIN.Ouvrir_QAS()
        End If
    End Sub

    ''' <summary> CheckQuotaMax_change() -> CheckQuotaMax : .CheckedChanged </summary>
    Private Sub CheckQuotaMax_change(sender As Object, e As EventArgs)
        If SaisieActive Then
            If KlsAll.TachEnCours Then
                SaisieActive = False
                CheckQuotaMax.Checked = My.Settings.OptyQuotaMax
                SaisieActive = True
            Else
                My.Settings.OptaQuotaMax = CheckQuotaMax.Checked
                Rafraichir_CheckQuotaMax()
                If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()
                If MorfCop IsNot Nothing Then MorfCop.Rafraichir_CheckQuotas()
            End If
        End If
    End Sub

    ''' <summary> Bttn_CalerMax_Clicked() -> Bttn_CalerMax : .MouseClick </summary>
    Private Sub Bttn_CalerMax_Clicked()
        Dim idxQua As Integer
        For Quota As Integer = 0 To Klsvac.RangDerAct
            ' Each shown task is mapped to its quota entry; an index that is -1 or past the end of
            ' LstQuo skips the task.
            idxQua = Klsvac.IdAptDansLstVak(Quota)
            If idxQua > -1 And idxQua < KlsQta.LstQuo.Count Then
                With KlsQta.LstQuo.Item(idxQua)
                    ' Copies the value currently allocated on the zone into the maximum for the
                    ' current column, then lowers the minimum if it would now exceed the maximum.
                    .QuotaMax(DernKoall - PremKoall) = KlsAll.VAttribAll_SurZon(idxQua)
                    If .QuotaMax(DernKoall - PremKoall) < .QuotaMin(DernKoall - PremKoall) Then .QuotaMin(DernKoall - PremKoall) = .QuotaMax(DernKoall - PremKoall)
                End With
            End If
        Next
        If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()
        ' Several entries may have changed, so the whole quota file is saved and the whole form
        ' refreshed.
        KlsQta.Enreg_FiQuo()

        Rafraichir()
    End Sub

    ''' <summary> Bttn_CalerMin_Clicked() -> Bttn_CalerMin : .MouseClick </summary>
    Private Sub Bttn_CalerMin_Clicked()
        Dim idxQua As Integer
        For Quota As Integer = 0 To Klsvac.RangDerAct
            idxQua = Klsvac.IdAptDansLstVak(Quota)
            If idxQua > -1 And idxQua < KlsQta.LstQuo.Count Then
                With KlsQta.LstQuo.Item(idxQua)
                    ' Mirror of Bttn_CalerMax_Clicked: the allocated value becomes the minimum,
                    ' and the maximum is raised when it falls below it.
                    .QuotaMin(DernKoall - PremKoall) = KlsAll.VAttribAll_SurZon(idxQua)
                    If .QuotaMax(DernKoall - PremKoall) < .QuotaMin(DernKoall - PremKoall) Then .QuotaMax(DernKoall - PremKoall) = .QuotaMin(DernKoall - PremKoall)
                End With
            End If
        Next
        If MorfAnt IsNot Nothing Then MorfAnt.Colorer_Bttn_Che()

        KlsQta.Enreg_FiQuo()

        Rafraichir()
    End Sub

    ''' <summary> Bttn_BloraMax_Clicked() -> Bttn_BloraMax : .MouseClick </summary>
    Private Sub Bttn_BloraMax_Clicked()
        Dim idxQua As Integer
        ' Index of the current column, used as the reference slot for prorating.
        Dim idxLstMoo As Integer = DernKoall - PremKoall
        For Quota As Integer = 0 To Klsvac.RangDerAct
            idxQua = Klsvac.IdAptDansLstVak(Quota)
            If idxQua > -1 And idxQua < KlsQta.LstQuo.Count Then
                ' Fills every other column in proportion to its column count. For example, with
                ' the reference at index 2 and a value of 30, index 0 gets 30·1/3 = 10, index 1
                ' gets 20, index 3 gets 40, and so on up to index 99.
                For i As Integer = 0 To idxLstMoo - 1
                    KlsQta.LstQuo(idxQua).QuotaMax(i) = (KlsQta.LstQuo(idxQua).QuotaMax(idxLstMoo) * (i + 1)) / (idxLstMoo + 1)
                Next
                ' The reference slot itself is skipped, so its value is kept.
                For i As Integer = idxLstMoo + 1 To 99
                    KlsQta.LstQuo(idxQua).QuotaMax(i) = (KlsQta.LstQuo(idxQua).QuotaMax(idxLstMoo) * (i + 1)) / (idxLstMoo + 1)
                Next
            End If
        Next
        KlsQta.Enreg_FiQuo()
    End Sub

    ''' <summary> Bttn_BloraMin_Clicked() -> Bttn_BloraMin : .MouseClick </summary>
    Private Sub Bttn_BloraMin_Clicked()
        Dim idxQua As Integer
        ' Same proportional spread as Bttn_BloraMax_Clicked, applied to the minimum quotas.
        Dim idxLstMoo As Integer = DernKoall - PremKoall
        For Quota As Integer = 0 To Klsvac.RangDerAct
            idxQua = Klsvac.IdAptDansLstVak(Quota)
            If idxQua > -1 And idxQua < KlsQta.LstQuo.Count Then
                For i As Integer = 0 To idxLstMoo - 1
                    KlsQta.LstQuo(idxQua).QuotaMin(i) = (KlsQta.LstQuo(idxQua).QuotaMin(idxLstMoo) * (i + 1)) / (idxLstMoo + 1)
                Next
                For i As Integer = idxLstMoo + 1 To 99
                    KlsQta.LstQuo(idxQua).QuotaMin(i) = (KlsQta.LstQuo(idxQua).QuotaMin(idxLstMoo) * (i + 1)) / (idxLstMoo + 1)
                Next
            End If
        Next
        KlsQta.Enreg_FiQuo()
    End Sub

    ''' <summary> ColorAll_LblNomDeTask() : </summary>
    Public Sub ColorAll_LblNomDeTask()
        For i As Integer = 0 To Klsvac.RangDerAct
            ' Only shown tasks get their per-index point colour; hidden labels keep their default
            ' colours.
            If PECVacRep(i) Then
                With LblNomDeTask(i)
                    .BackColor = ColorPoints(i)
                    .ForeColor = Color.Black
                End With
            End If
        Next
    End Sub

    ''' <summary> Creer_GroupeTask() : </summary>
    Public Sub Creer_GroupeTask()
        ' Task columns start to the right of the left panel: 8 + 220 + 10 = 238 at scale 1.
        LocX_NomsDeTask = Lar_Bord + Lar_LblPlusExtens + EcarDeLblQuotaZon
        PosX_DerNo = 0
        BttnQuot_Lar = CInt(30 * CoeffDistAff)
        BttnQuot_Hau = CInt(24 * CoeffDistAff)
        BttnQuotaMax.Size = New Size(BttnQuot_Lar, BttnQuot_Hau)
        BttnQuotaMin.Size = New Size(BttnQuot_Lar, BttnQuot_Hau)
        LblEcartQuotMax = New Label
        With LblEcartQuotMax
            .AutoSize = False
            .Font = New Font("Century", TailleFont12, FontStyle.Regular)
            .Size = New Size(BttnQuot_Lar + 14, BttnQuot_Hau)
            .Name = "LblQuotaMax"
            .TextAlign = ContentAlignment.MiddleRight
        End With
        Me.Controls.Add(LblEcartQuotMax)
        LblEcartQuotMin = New Label
        With LblEcartQuotMin
            .AutoSize = False
            .Font = New Font("Century", TailleFont12, FontStyle.Regular)
            .Size = New Size(BttnQuot_Lar + 14, BttnQuot_Hau)
            .Name = "LblQuotamin"
            .TextAlign = ContentAlignment.MiddleRight
        End With
        Me.Controls.Add(LblEcartQuotMin)

        LblQuotaZon = New Label
        With LblQuotaZon
            .AutoSize = False
            .Font = New Font("Century", TailleFont12, FontStyle.Regular)
            .Location = New Point(Lar_Bord, Lar_Bord + 6)
            ' The zone label leaves room at its right for BttnExtens, which is placed flush with
            ' the panel's right edge just below.
            .Size = New Size(Lar_LblPlusExtens - BttnExtens.Width - 4, LblLLC_Hau)
            .Name = "LblQuotaZon"
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(LblQuotaZon)

        BttnExtens.Location = New Point(Lar_Bord + Lar_LblPlusExtens - BttnExtens.Width, LblQuotaZon.Location.Y - InterLin)

        CheckQuotaMax = New CheckBox
        With CheckQuotaMax
            ' The fixed 15-pixel offset is not scaled, unlike the surrounding spacing.
            .Location = New Point(Lar_Bord + 4, LblQuotaZon.Location.Y + LblQuotaZon.Size.Height + 2 * InterLin + 15)
            .Size = New Size(LarCheckQ, HauCheckQ)
            .Name = "CheckQMax"
            .Text = "Quota Maximum :"
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(CheckQuotaMax)
        AddHandler CheckQuotaMax.CheckedChanged, AddressOf CheckQuotaMax_change

        Bttn_CalerMax = New Button
        With Bttn_CalerMax
            .Location = New Point(LblQuotaZon.Location.X, CheckQuotaMax.Location.Y + CheckQuotaMax.Size.Height + InterLin)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "CalerMax"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        ' A handler with no parameters is accepted through relaxed delegate conversion, so the
        ' button reacts to a mouse click without using the event arguments.
        AddHandler Bttn_CalerMax.MouseClick, AddressOf Bttn_CalerMax_Clicked
        AddHandler Bttn_CalerMax.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CalerMax)
        Bttn_BloraMax = New Button
        With Bttn_BloraMax
            ' The prorate button sits right-aligned in the panel, sharing the row of the copy
            ' button.
            .Location = New Point(LblQuotaZon.Location.X + Lar_LblPlusExtens - LarBttn, Bttn_CalerMax.Location.Y)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "ProraMax"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_BloraMax.MouseClick, AddressOf Bttn_BloraMax_Clicked
        AddHandler Bttn_BloraMax.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloraMax)
        CheckQuotaMin = New CheckBox
        With CheckQuotaMin
            .Location = New Point(CheckQuotaMax.Location.X, Bttn_BloraMax.Location.Y + Bttn_BloraMax.Size.Height + 2 * InterLin)
            .Size = New Size(LarCheckQ, HauCheckQ)
            .Name = "CheckQMin"
            .Text = "Quota Minimum :"
            .TextAlign = ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(CheckQuotaMin)
        AddHandler CheckQuotaMin.CheckedChanged, AddressOf CheckQuotaMin_change

        Bttn_CalerMin = New Button
        With Bttn_CalerMin
            .Location = New Point(Bttn_CalerMax.Location.X, CheckQuotaMin.Location.Y + CheckQuotaMin.Size.Height + InterLin)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "CalerMin"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_CalerMin.MouseClick, AddressOf Bttn_CalerMin_Clicked
        AddHandler Bttn_CalerMin.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CalerMin)
        Bttn_BloraMin = New Button
        With Bttn_BloraMin
            .Location = New Point(Bttn_BloraMax.Location.X, Bttn_CalerMin.Location.Y)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = FlatStyle.Flat
            .Name = "ProraMin"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_BloraMin.MouseClick, AddressOf Bttn_BloraMin_Clicked
        AddHandler Bttn_BloraMin.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloraMin)

        ' The indicator button sits a quarter of a button width into the right column; at scale 1,
        ' 108 \ 4 = 27.
        BttnQuotaMax.Location = New Point(Bttn_BloraMax.Location.X + Math.Round(CDec(LarBttn \ 4)), CheckQuotaMax.Location.Y - 2)
        LblEcartQuotMax.Location = New Point(BttnQuotaMax.Location.X + BttnQuotaMax.Size.Width + 5, CheckQuotaMax.Location.Y)

        BttnQuotaMin.Location = New Point(BttnQuotaMax.Location.X, CheckQuotaMin.Location.Y - 2)
        LblEcartQuotMin.Location = New Point(LblEcartQuotMax.Location.X, CheckQuotaMin.Location.Y)

        ' Controls are created for every task, shown or not; hidden ones are invisible and share
        ' the X position of the next shown task, because PosX_DerNo only advances for shown tasks.
        For i As Integer = 0 To Klsvac.RangDerAct
            LblNomDeTask(i) = New Label
            With LblNomDeTask(i)
                .AutoSize = False
                .Location = New Point(LocX_NomsDeTask + Ecart_NomsDeTask * PosX_DerNo, LblQuotaZon.Location.Y)
                .Size = New Size(Lar_LblNomDeTask, LblLLC_Hau)
                .Name = "NomVac_" & CStr(i)
                .TextAlign = ContentAlignment.MiddleCenter
                ' Assumes every task maps to a valid LstQuo entry; an index of -1 here would
                ' throw.
                .Text = KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).NomQuo
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(i)
            End With
            Me.Controls.Add(LblNomDeTask(i))

            UpDoQuotaMax(i) = New NumericUpDown
            With UpDoQuotaMax(i)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
                ' The max spinner lines up with the copy/prorate button row for maxima, shifted by
                ' SubEcart so it sits vertically centred.
                .Location = New Point(LblNomDeTask(i).Location.X + PosX_UpDo, Bttn_CalerMax.Location.Y + SubEcart)
                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)
                .TextAlign = System.Windows.Forms.HorizontalAlignment.Center
                .Name = "UpDoQMax_" & CStr(i)
                UpDoQuotaMax_Name(i) = .Name
                ' The Minimum keeps its default of 0, so spinner values range from 0 to 999.
                .Maximum = 999
                .Visible = PECVacRep(i)
            End With
            Me.Controls.Add(UpDoQuotaMax(i))
            AddHandler UpDoQuotaMax(i).ValueChanged, AddressOf UpDoQuotaMax_Change
            LblTheoMax(i) = New Label
            With LblTheoMax(i)
                .AutoSize = False
                ' The bound label sits one gap right of the spinner, with the comparison sign
                ' label filling the Lar_Sig strip just before it.
                .Location = New Point(UpDoQuotaMax(i).Location.X + Lar_UpDoQuo + Ecart_LblUpDo, UpDoQuotaMax(i).Location.Y)
                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)
                .Name = "TheoMax_" & CStr(i)
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(i)
            End With
            Me.Controls.Add(LblTheoMax(i))
            LblSupEgal(i) = New Label
            With LblSupEgal(i)
                .AutoSize = False
                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)
                .Location = New Point(LblTheoMax(i).Location.X - Lar_Sig, LblTheoMax(i).Location.Y)
                .Name = "Sup_" & CStr(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(i)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Text = ChrW(8805) '"≥"
            End With
            Me.Controls.Add(LblSupEgal(i))
            UpDoQuotaMin(i) = New NumericUpDown
            With UpDoQuotaMin(i)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
                .Location = New Point(UpDoQuotaMax(i).Location.X, Bttn_CalerMin.Location.Y + SubEcart)
                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)
                .TextAlign = System.Windows.Forms.HorizontalAlignment.Center
                .Name = "UpDoQMin_" & CStr(i)
                UpDoQuotaMin_Name(i) = .Name
                .Maximum = 999
                .Visible = PECVacRep(i)
            End With
            Me.Controls.Add(UpDoQuotaMin(i))
            AddHandler UpDoQuotaMin(i).ValueChanged, AddressOf UpDoQuotaMin_Change
            LblTheoMin(i) = New Label
            With LblTheoMin(i)
                .AutoSize = False
                .Location = New Point(LblTheoMax(i).Location.X, UpDoQuotaMin(i).Location.Y)
                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)
                .Name = "TheoMin_" & CStr(i)
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Font("Century", TailleFont12, FontStyle.Bold)
                .Visible = PECVacRep(i)
            End With
            Me.Controls.Add(LblTheoMin(i))
            LblInfEgal(i) = New Label
            With LblInfEgal(i)
                .AutoSize = False
                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)
                .Location = New Point(LblTheoMin(i).Location.X - Lar_Sig, LblTheoMin(i).Location.Y)
                .Name = "Inf_" & CStr(i)
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(i)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Text = ChrW(8804) '"≤"
            End With
            Me.Controls.Add(LblInfEgal(i))
            ' Only shown tasks consume a column slot, so the extended width fits exactly the
            ' visible columns.
            If PECVacRep(i) Then PosX_DerNo = PosX_DerNo + 1
        Next
    End Sub

    Public Sub IniLang_QuotaZon()
        ' The text shows a column count, so PremKoall 2 to DernKoall 4 displays 3 columns.
        If PremKoall = DernKoall Then
            LblQuotaZon.Text = LBase.PourUneCol_Txt
        Else
            LblQuotaZon.Text = LBase.Lbl_pour_Txt & (DernKoall - PremKoall + 1).ToString & LBase.COMForm_Colonnes_Txt
        End If
    End Sub

    ''' <summary> IniLang() : </summary>
    Public Sub IniLang()

        ContextMS_QAS.Items.Item(0).Text = COMForm_Palette1_Txt
        ContextMS_QAS.Items.Item(1).Text = COMForm_Palette2_Txt

        ' With no companion window, the title depends on ModAll; with one, both titles are set so
        ' the two windows can be told apart.
        If MorfQYS Is Nothing Then
            If ModAll Then
                Me.Text = "  " & LBase.QuotaZone_Txt
            Else
                Me.Text = " " & LBase.QuotaZone_Txt & "   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
            End If
        Else
            Me.Text = " " & LBase.QuotaZone_Txt & "   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"
            MorfQYS.Text = " " & LBase.QuotaZone_Txt & "   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"
        End If
        IniLang_QuotaZon()

        CheckQuotaMin.Text = LBase.QuotaMin_Txt
        CheckQuotaMax.Text = LBase.QuotaMax_Txt
        Bttn_CalerMin.Text = LBase.Form_AIN_Copier_Txt
        Bttn_CalerMax.Text = LBase.Form_AIN_Copier_Txt
        Bttn_BloraMin.Text = LBase.Form_AIN_Prorat_Txt
        Bttn_BloraMax.Text = LBase.Form_AIN_Prorat_Txt
    End Sub

    ''' <summary> Colorer_BttnQuotaMax() : </summary>
    Private Sub Colorer_BttnQuotaMax()
        ' A negative gap selects image 0 and zero or more selects image 1 within the size band.
        Dim Ecart As Integer = KlsAll.EcartQuotaMax

        LblEcartQuotMax.Text = Ecart.ToString
        If Ecart < 0 Then
            SubIndex = 0
        Else
            SubIndex = 1
        End If
        With BttnQuotaMax
            ' Each display-scale band holds three images, so the band's offset is 0, 3, 6 or 9.
            ' For example, CoeffDistAff 0.8 with a gap of -2 gives ImageIndex 3.
            If CoeffDistAff < 0.78 Then
                .ImageIndex = SubIndex
            Else
                If CoeffDistAff < 0.84 Then
                    .ImageIndex = SubIndex + 3
                Else
                    If CoeffDistAff < 0.9 Then
                        .ImageIndex = SubIndex + 6
                    Else
                        .ImageIndex = SubIndex + 9
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary> Colorer_BttnQuotaMin() : </summary>
    Private Sub Colorer_BttnQuotaMin()
        Dim Ecart As Integer = KlsAll.EcartQuotaMin
        Dim TropBas As Boolean = KlsAll.QuotaMinTrop

        LblEcartQuotMin.Text = Ecart.ToString
        ' An excessive minimum takes precedence: it selects image 2 whatever the gap; otherwise a
        ' positive gap selects 0 and zero or less selects 1. For example, a gap of 3 at scale 0.95
        ' gives 0 + 9 = 9.
        If Ecart > 0 Or TropBas Then
            If TropBas Then
                SubIndex = 2
            Else
                SubIndex = 0
            End If
        Else
            SubIndex = 1
        End If
        With BttnQuotaMin
            If CoeffDistAff < 0.78 Then
                .ImageIndex = SubIndex
            Else
                If CoeffDistAff < 0.84 Then
                    .ImageIndex = SubIndex + 3
                Else
                    If CoeffDistAff < 0.9 Then
                        .ImageIndex = SubIndex + 6
                    Else
                        .ImageIndex = SubIndex + 9
                    End If
                End If
            End If
        End With
    End Sub

    Public Sub Colorer_LblQuotaThéo()
        For i As Integer = 0 To Klsvac.RangDerAct
            With LblTheoMax(i)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With LblTheoMin(i)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
        Next
    End Sub

    ''' <summary> Colorer_Me() : </summary>
    Public Sub Colorer_Me()
        ' A stretched background image is used only when WhitBG is on and ExceptDistrib is off;
        ' otherwise the theme colours are applied.
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            BackgroundImage = BGList(My.Settings.NoBGa)
            BackgroundImageLayout = ImageLayout.Stretch
            LblQuotaZon.BackColor = Color.Transparent
            CheckQuotaMin.BackColor = Color.Transparent
            CheckQuotaMax.BackColor = Color.Transparent
        Else
            BackgroundImage = Nothing
            BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModA
            ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModA

            ' Copies the theme colour onto these child controls explicitly, so they match the form
            ' background.
            LblQuotaZon.BackColor = BackColor
            CheckQuotaMin.BackColor = BackColor
            CheckQuotaMax.BackColor = BackColor
        End If

        With LblEcartQuotMax
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
        End With
        With LblEcartQuotMin
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
        End With
        Colorer_LblQuotaThéo()
    End Sub

    ''' <summary> Dimensionner() : </summary>
    Public Sub Dimensionner()
        Dim Width As Integer
        Dim Height As Integer

        ' The extended width fits every visible task column. For example, three columns at scale 1
        ' give 238 + 134·3 + 8 + 12 = 660.
        If QASExtens And Klsvac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            Width = LocX_NomsDeTask + Ecart_NomsDeTask * PosX_DerNo + Lar_Bord + 12
        Else
            BttnExtens.ImageIndex = 1
            ' The compact width shows only the left panel; above scale 1 a fixed 16-pixel margin
            ' is used instead of the scaled border.
            If CoeffDistAff > 1.0F Then
                Width = LocX_NomsDeTask + 16
            Else
                Width = LocX_NomsDeTask + 2 * Lar_Bord
            End If
        End If
        ' The height is taken from the bottom of the last button row, so Creer_GroupeTask must
        ' have placed the buttons first.
        Height = Bttn_BloraMin.Location.Y + Bttn_BloraMin.Height + 52
        Me.Size = New Size(Width, Height)
        ' Setting MaximumSize to the same size, together with the fixed border, keeps the user
        ' from resizing the window.
        Me.MaximumSize = New Size(Width, Height)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
    End Sub

    ''' <summary> Colorer_UpDoQuotas() : </summary>
    Public Sub Colorer_UpDoQuotas(No As Integer)

        ' A white background marks a task whose minimum and maximum are equal; otherwise both
        ' spinners turn light grey.
        If UpDoQuotaMax(No).Value = UpDoQuotaMin(No).Value Then
            UpDoQuotaMax(No).BackColor = Color.White
            UpDoQuotaMin(No).BackColor = Color.White
        Else
            UpDoQuotaMax(No).BackColor = Color.WhiteSmoke
            UpDoQuotaMin(No).BackColor = Color.WhiteSmoke
        End If

    End Sub

    ''' <summary> Rafraichir_UpDoQuotaMin() : </summary>
    Public Sub Rafraichir_UpDoQuotaMin(No As Integer)
        SaisieActive = False
        ' Reloads one spinner from the stored current-column minimum without firing the change
        ' handler.
        UpDoQuotaMin(No).Value = KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(No)).QuotaMin(DernKoall - PremKoall)
        SaisieActive = True
    End Sub

    ''' <summary> Rafraichir_UpDoQuotaMax() : </summary>
    Public Sub Rafraichir_UpDoQuotaMax(No As Integer)
        SaisieActive = False
        UpDoQuotaMax(No).Value = KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(No)).QuotaMax(DernKoall - PremKoall)
        SaisieActive = True
    End Sub

    ''' <summary> Rafraichir_UpDoQuotas() : </summary>
    Public Sub Rafraichir_UpDoQuotas()
        Dim Val As Integer

        SaisieActive = False
        For i As Integer = 0 To Klsvac.RangDerAct
            Val = KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMin(DernKoall - PremKoall)
            ' A stored value outside the spinner's range is skipped, since assigning it would
            ' throw; the spinner then keeps its previous value.
            If Val >= UpDoQuotaMin(i).Minimum And Val <= UpDoQuotaMin(i).Maximum Then
                UpDoQuotaMin(i).Value = Val
            End If
            Val = KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMax(DernKoall - PremKoall)
            If Val >= UpDoQuotaMax(i).Minimum And Val <= UpDoQuotaMax(i).Maximum Then
                UpDoQuotaMax(i).Value = Val
            End If
            ' Recolours after both values are loaded, so the equality test uses the new pair.
            Colorer_UpDoQuotas(i)
        Next
        SaisieActive = True
    End Sub

    ''' <summary> Rafraichir_LblTheoQuotas() : </summary>
    Public Sub Rafraichir_LblTheoQuotas()
        Dim TheoMax As Integer
        Dim TheoMin As Integer
        Dim No As Integer
        Dim NbrChange As Integer = 0
        Dim QuoChange As Boolean

        For i As Integer = 0 To Klsvac.RangDerAct
            QuoChange = False
            TheoMax = KlsAll.TheoQuotaMax(Klsvac.IdAptDansLstVak(i))
            TheoMin = KlsAll.TheoQuotaMin(Klsvac.IdAptDansLstVak(i))

            With LblTheoMax(i)
                .Text = TheoMin.ToString
                ' The stored maximum is clamped into the theoretical range: lowered to TheoMax if
                ' above it, raised to TheoMin if below it.
                If KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMax(DernKoall - PremKoall) > TheoMax Then
                    KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMax(DernKoall - PremKoall) = TheoMax
                    QuoChange = True
                    No = i
                Else
                    If KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMax(DernKoall - PremKoall) < TheoMin Then
                        KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMax(DernKoall - PremKoall) = TheoMin
                        QuoChange = True
                        No = i
                    End If
                End If
            End With

            With LblTheoMin(i)
                .Text = TheoMax.ToString
                ' The stored minimum is only capped by the theoretical maximum; a minimum below
                ' TheoMin is left as it is.
                If KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMin(DernKoall - PremKoall) > TheoMax Then
                    KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(i)).QuotaMin(DernKoall - PremKoall) = TheoMax
                    QuoChange = True
                    No = i
                End If
            End With

            If QuoChange Then NbrChange = NbrChange + 1
        Next
        ' With several corrected tasks the whole file is saved; with exactly one, only the entry
        ' at No, the last task corrected, is saved.
        If NbrChange > 1 Then
            KlsQta.Enreg_FiQuo()
        Else
            If NbrChange > 0 Then KlsQta.Enreg_EltQuo(KlsQta.LstQuo.Item(Klsvac.IdAptDansLstVak(No)))
        End If
    End Sub

    Public Sub Actu_ValQuotas()
        ' Stored quotas are clamped before the spinners are reloaded from them, and the indicators
        ' are updated last from the settled values.
        Rafraichir_LblTheoQuotas()
        Rafraichir_UpDoQuotas()
        Rafraichir_BttnQuotas()
    End Sub

    Public Sub Rafraichir()
        Rafraichir_CheckQuotas()
        Actu_ValQuotas()
    End Sub

    Public Sub Construire()
        ' Keeps every handler inactive while controls are created and filled; the flag is turned
        ' on only at the end.
        SaisieActive = False
        ' The snapshot must come before Creer_GroupeTask, which uses it for visibility and column
        ' count.
        INIT_PECVacRep()
        Creer_GroupeTask()
        ColorAll_LblNomDeTask()
        IniLang()
        ' The tooltip setup needs the buttons and labels created above.
        If My.Settings.InfoBulles Then BullAide_init()
        Colorer_Me()
        'Il faut Dimensionner après avoir déterminer la liste des Vaks Affichés
        Dimensionner()
        ' With a companion window in ModAll mode, this form goes to the saved position and the
        ' companion is shown just below it; otherwise this form is stacked below the companion.
        If MorfQYS IsNot Nothing Then
            If ModAll Then
                'Positionner les valeurs sauvées
                Me.Location = New Point(MemQASLocX, MemQASLocY)
                MorfQYS.Location = New Point(MemQASLocX, MemQASLocY + Me.Size.Height)
                MorfQYS.Show()
            Else
                Me.Location = New Point(MorfQYS.Location.X, MorfQYS.Location.Y + MorfQYS.Size.Height)
            End If
        Else
            'Positionner les valeurs sauvées
            Me.Location = New Point(MemQASLocX, MemQASLocY)
        End If
        SaisieActive = True
    End Sub

    Private Sub Morf_QAS_Load(sender As Object, e As EventArgs) Handles Me.Load
    End Sub
End Class
