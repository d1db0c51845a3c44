Public Class Form_QAS
    ''' <summary>
    ''' Rebuilt by BullAide_init and left Nothing when the InfoBulles setting is off.
    ''' </summary>
    Private BullAide As ToolTip = Nothing
    ''' <summary>
    ''' Gate for every change handler: while False, the handlers exit at once. Methods lower it
    ''' around their own assignments to Value or Checked, and Construire keeps it False until the
    ''' form is fully built.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Set to "Form_QAS" by a mouse press on the bare form surface; the palette menu handlers act
    ''' only on that value, and MAJ_Thème clears it afterwards.
    ''' </summary>
    Private ControlNameSelected As String
    Private CheckQuotaMin As CheckBox
    Private CheckQuotaMax As CheckBox
    ''' <summary>
    ''' Arrays declared with (19) hold 20 elements, indices 0 to 19; every loop runs 0 to
    ''' OBase.ClsVac.RangDerAct, so that value has to stay at or below 19.
    ''' </summary>
    Private LblNomDeTask(19) As Label
    Private LblTheoMax(19) As Label
    Private LblTheoMin(19) As Label
    Private LblInfEgal(19) As Label
    Private LblSupEgal(19) As Label
    Private LblEcartQuotMax As Label
    Private LblEcartQuotMin As Label
    ''' <summary>
    ''' Snapshot of OBase.ClsAll.PEC_VacApt per row, taken when the form is built; it decides each
    ''' row's visibility and whether the row takes a column slot.
    ''' </summary>
    Private PECVacRep(19) As Boolean
    Private UpDoQuotaMin(19) As NumericUpDown
    Private UpDoQuotaMax(19) As NumericUpDown
    ''' <summary>
    ''' Control names recorded at creation, so a change handler can turn its sender back into a row
    ''' index.
    ''' </summary>
    Private UpDoQuotaMin_Name(19) As String
    Private UpDoQuotaMax_Name(19) As String
    Private LblQuotaZon As Label
    Private Bttn_BloraMax As Button
    Private Bttn_BloraMin As Button
    Private Bttn_CalerMax As Button
    Private Bttn_CalerMin As Button
    ''' <summary>
    ''' Number of visible columns placed so far; Creer_GroupeTask uses it as the next slot index and
    ''' Dimensionner uses its final value for the form width.
    ''' </summary>
    Private PosX_DerNo As Integer
    Private Lar_Bord As Integer
    Private LocX_NomsDeTask As Integer
    Private DebY_GroupRep As Integer
    Private Ecart_NomsDeTask As Integer
    Private Lar_LblNomDeTask As Integer
    Private EcarDeLblQuotaZon As Integer
    Private Lar_LblPlusExtens As Integer
    Private InterLin As Integer
    Private Lar_UpDoQuo As Integer
    Private Hau_UpDoQuo As Integer
    Private Lar_TheoMax As Integer
    Private Lar_Sig As Integer
    Private Ecart_LblUpDo As Integer
    Private LarCheckQ As Integer
    Private HauCheckQ As Integer
    Private LarBttn As Integer
    Private HauBttn As Integer
    Private PosX_UpDo As Integer
    ''' <summary>
    ''' Vertical offset that centres an up-down box against the taller Caler/Prorata button on the
    ''' same line.
    ''' </summary>
    Private SubEcart As Integer
    ''' <summary>
    ''' Scratch value shared by both indicator-colouring methods: the state part (0, 1 or 2) of an
    ''' image index.
    ''' </summary>
    Private SubIndex As Integer
    Private BttnQuot_Lar As Integer
    Private BttnQuot_Hau As Integer
    ''' <summary>
    ''' Font sizes scaled by OBase.CoeffDistAff, filled once in the constructor.
    ''' </summary>
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer
    Private CoeffAff As Single
    ''' <summary>
    ''' Redraws a sunken 3D frame around the whole client area on every paint.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, ClientSize.Width, ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub

    Public Sub BullAide_init()
        ' Disposes of any earlier tooltip, so repeated calls do not leave several tooltips
        ' attached to the same controls.
        If BullAide IsNot Nothing Then BullAide.Dispose()

        BullAide = Nothing

        ' Needs Creer_GroupeTask to have run first, because it attaches texts to the buttons and
        ' labels created there.
        If My.Settings.InfoBulles = True Then
            BullAide = New ToolTip
            With BullAide

                .BackColor = Color.LemonChiffon

                ' Delays are in milliseconds: a tip stays 5 s, appears after 1 s, and takes 0.5 s
                ' to move to a neighbouring control.
                .AutoPopDelay = 5000

                .InitialDelay = 1000

                .ReshowDelay = 500

                .IsBalloon = True

                .SetToolTip(Bttn_CalerMax, LBase.CaleQuotas_Txt)

                .SetToolTip(Bttn_CalerMin, LBase.CaleQuotas_Txt)

                .SetToolTip(Bttn_BloraMax, LBase.EtenQuotas_Txt)

                .SetToolTip(Bttn_BloraMin, LBase.EtenQuotas_Txt)

                .SetToolTip(LblEcartQuotMax, LBase.EcartQuotas_Aid_Txt)

                .SetToolTip(LblEcartQuotMin, LBase.EcartQuotas_Aid_Txt)

                ' LblTheoMax shows the theoretical minimum and LblTheoMin the theoretical maximum
                ' (see Rafraichir_LblTheoQuotas), which is why each gets the help text named after
                ' the other bound.
                For I As Integer = 0 To OBase.ClsVac.RangDerAct
                    .SetToolTip(LblTheoMax(I), LBase.LblTheoQuotaMin_Aid)

                    .SetToolTip(LblTheoMin(I), LBase.LblTheoQuotaMax_Aid)
                Next


            End With

        End If
    End Sub

    ''' <summary>
    ''' Every layout size is scaled by OBase.CoeffDistAff and converted to Integer on assignment. At
    ''' a coefficient of 1: name labels 130 wide with a 134 pitch, up-downs 50x20, theoretical
    ''' labels 40, sign labels 20 and gap 25.
    ''' </summary>
    Public Sub InitDim()

        Lar_Bord = 8 * OBase.CoeffDistAff
        InterLin = 5 * OBase.CoeffDistAff
        Lar_LblPlusExtens = 220 * OBase.CoeffDistAff
        EcarDeLblQuotaZon = 10 * OBase.CoeffDistAff
        Lar_LblNomDeTask = 130 * OBase.CoeffDistAff
        ' Column pitch is the label width plus a fixed 4 px, which is not scaled.
        Ecart_NomsDeTask = Lar_LblNomDeTask + 4
        Lar_UpDoQuo = 50 * OBase.CoeffDistAff
        Hau_UpDoQuo = 20 * OBase.CoeffDistAff
        Lar_TheoMax = 40 * OBase.CoeffDistAff
        Lar_Sig = 20 * OBase.CoeffDistAff
        Ecart_LblUpDo = 25 * OBase.CoeffDistAff
        ' Offset of the up-down from its column's left edge. At a coefficient of 1: 130 - 50 - 40
        ' - 20 - 25 + 26 = 21. The up-down, gap and theoretical label (50 + 25 + 40) then end at
        ' 136.
        PosX_UpDo = Lar_LblNomDeTask - Lar_UpDoQuo - Lar_TheoMax - Lar_Sig - Ecart_LblUpDo + (Lar_LblNomDeTask / 5)
        LarCheckQ = 180 * OBase.CoeffDistAff
        HauCheckQ = 25 * OBase.CoeffDistAff
        ' Two buttons share the left column with a 4 px gap: (220 - 4) / 2 = 108 at a coefficient
        ' of 1.
        LarBttn = (Lar_LblPlusExtens - 4) / 2
        HauBttn = 26 * OBase.CoeffDistAff
        ' At a coefficient of 1: Truncate((26 - 20) / 2) - 2 = 1, so each up-down sits 1 px below
        ' the top of the button on its line.
        SubEcart = Math.Truncate((HauBttn - Hau_UpDoQuo) / 2) - 2

    End Sub
    ''' <summary>
    ''' Reads Width and Height from sender by late binding. It is hooked to BttnExtens and to the
    ''' four buttons made in Creer_GroupeTask to draw a raised frame over their flat style.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' InitializeComponent must come first so BttnExtens exists. Fonts and dimensions are fixed
    ''' here, before Creer_GroupeTask reads them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D

        'DÉFINIR LA CORRESPONDANCE DE TAILLE POLICE/APPLI
        TailleFont7 = 7 * OBase.CoeffDistAff
        ' VB converts each scaled size to Integer, e.g. 10 * 0.8 = 8.
        TailleFont8 = 8 * OBase.CoeffDistAff
        TailleFont9 = 9 * OBase.CoeffDistAff
        TailleFont10 = 10 * OBase.CoeffDistAff
        TailleFont11 = 11 * OBase.CoeffDistAff
        TailleFont12 = 12 * OBase.CoeffDistAff
        TailleFont13 = 13 * OBase.CoeffDistAff

        'DÉFINIR LA DISPOSITION SELON TYPE D'ÉCRAN
        InitDim()

        ' Nothing in this class shows the form again; Construire only positions it.
        Me.Visible = False
    End Sub

    'DÉFINIR LES VACATIONS A VISUALISER
    Public Sub INIT_PECVacRep()
        ' Must run before Creer_GroupeTask, since visibility and column placement of every row
        ' read this snapshot.
        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            PECVacRep(I) = OBase.ClsAll.PEC_VacApt(I)

        Next
    End Sub
    'VERIFIER LA MODIFICATION DE VAC REPRESENTEES
    Public Function PECVacRep_Changed() As Boolean
        ' Returns True at the first row whose current PEC_VacApt differs from the snapshot, which
        ' tells the caller that the built layout no longer matches; False when all rows match or
        ' there are none.
        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            If PECVacRep(I) <> OBase.ClsAll.PEC_VacApt(I) Then Return True

        Next

        Return False
    End Function

    Private Function Index_UpDoQuoMin(ByRef Sender As Object) As Integer

        ' Linear search by control name through the late-bound Sender.name; -1 when no row control
        ' matches.
        For I As Integer = 0 To OBase.ClsVac.RangDerAct
            If UpDoQuotaMin_Name(I) = Sender.name Then Return I
        Next

        Return -1
    End Function

    Private Function Index_UpDoQuoMax(ByRef Sender As Object) As Integer

        ' Same search for the maximum boxes; -1 when no match.
        For I As Integer = 0 To OBase.ClsVac.RangDerAct
            If UpDoQuotaMax_Name(I) = Sender.name Then Return I
        Next

        Return -1
    End Function

    Private Sub UpDoQuotaMin_Change(sender As Object, e As EventArgs)
        ' Programmatic changes made while the flag is down end here, which stops the clamps below
        ' from re-entering this handler.
        If SaisieActive = False Then Exit Sub

        Dim I As Integer

        Dim J As Integer

        'VÉRIFICATION DE SAISIE
        I = Index_UpDoQuoMin(sender)

        ' A sender that is not one of this form's minimum boxes is ignored.
        If I < 0 Then Exit Sub

        '' VALEUR À SAISR DANS LE TABLEAU DES QUOTAS (ARTICULATION)
        J = OBase.ClsVac.IdAptDansLstVac(I)

        ' A row with no list entry has nothing to store into.
        If J < 0 Then Exit Sub

        Dim VarAux As Integer

        ' A minimum is only capped above, by the theoretical maximum. If TheoQuotaMax is 12 and 15
        ' is typed, the box shows 12 and 12 is stored.
        VarAux = OBase.ClsAll.TheoQuotaMax(J)

        If UpDoQuotaMin(I).Value > VarAux Then

            SaisieActive = False

            UpDoQuotaMin(I).Value = VarAux

            SaisieActive = True

        End If

        ' Every edit in this form goes to one column slot, DernKoall - PremKoall; for example,
        ' PremKoall 3 and DernKoall 5 write slot 2.
        OBase.ClsQta.LstQuo(J).QuotaMin(OBase.DernKoall - OBase.PremKoall) = UpDoQuotaMin(I).Value

        ' Keeps max >= min. With the minimum now 12 and the maximum box showing 10, the stored
        ' maximum becomes 12 and its box is redrawn from storage.
        If UpDoQuotaMax(I).Value < UpDoQuotaMin(I).Value Then

            OBase.ClsQta.LstQuo(J).QuotaMax(OBase.DernKoall - OBase.PremKoall) = UpDoQuotaMin(I).Value

            Rafraichir_UpDoQuotaMax(I)

        End If

        ' Saves only this row's element rather than the whole quota set.
        OBase.ClsQta.Enreg_EltQuo(OBase.ClsQta.LstQuo(J))

        ' Another open form recolours its buttons from the updated quotas.
        If OBase.FormANT IsNot Nothing Then OBase.FormANT.Colorer_Bttn_Che()

        Colorer_UpDoQuotas(I)

        Rafraichir_BttnQuotas()


    End Sub

    Private Sub UpDoQuotaMax_Change(sender As Object, e As EventArgs)
        If SaisieActive = False Then Exit Sub

        Dim I As Integer

        Dim J As Integer

        'VÉRIFICATION DE SAISIE
        I = Index_UpDoQuoMax(sender)

        ' A sender that is not one of this form's maximum boxes is ignored.
        If I < 0 Then Exit Sub

        '' VALEUR À SAISR DANS LE TABLEAU DES QUOTAS (ARTICULATION)
        J = OBase.ClsVac.IdAptDansLstVac(I)

        If J < 0 Then Exit Sub

        Dim VarAux As Integer

        ' The maximum is clamped into [TheoQuotaMin, TheoQuotaMax]. With bounds 4 and 12, typing
        ' 15 gives 12 and typing 2 gives 4; the lower clamp is applied last.
        VarAux = OBase.ClsAll.TheoQuotaMax(J)

        If UpDoQuotaMax(I).Value > VarAux Then

            SaisieActive = False

            UpDoQuotaMax(I).Value = VarAux

            SaisieActive = True

        End If

        VarAux = OBase.ClsAll.TheoQuotaMin(J)

        If UpDoQuotaMax(I).Value < VarAux Then

            SaisieActive = False

            UpDoQuotaMax(I).Value = VarAux

            SaisieActive = True

        End If

        ' Stored in the same column slot used by the minimum handler.
        OBase.ClsQta.LstQuo(J).QuotaMax(OBase.DernKoall - OBase.PremKoall) = UpDoQuotaMax(I).Value


        ' Keeps min <= max by pulling the stored minimum down to the new maximum and redrawing its
        ' box.
        If UpDoQuotaMax(I).Value < UpDoQuotaMin(I).Value Then

            OBase.ClsQta.LstQuo(J).QuotaMin(OBase.DernKoall - OBase.PremKoall) = UpDoQuotaMax(I).Value

            Rafraichir_UpDoQuotaMin(I)

        End If

        OBase.ClsQta.Enreg_EltQuo(OBase.ClsQta.LstQuo(J))

        If OBase.FormANT IsNot Nothing Then OBase.FormANT.Colorer_Bttn_Che()

        Colorer_UpDoQuotas(I)

        Rafraichir_BttnQuotas()

    End Sub


    ''' <summary>
    ''' Only the indicator of an enabled option is recoloured; a disabled one keeps its last image
    ''' but is hidden by Rafraichir_CheckQuotaMax or Rafraichir_CheckQuotaMin.
    ''' </summary>
    Private Sub Rafraichir_BttnQuotas()
        'RAFRAÎCHIR
        If My.Settings.OptaQuotaMax = True Then

            Colorer_BttnQuotaMax()

        End If

        If My.Settings.OptaQuotaMin = True Then

            Colorer_BttnQuotaMin()

        End If
    End Sub

    ''' <summary>
    ''' Mirrors the OptaQuotaMax setting: bold text when on, italic when off. The two buttons, the
    ''' indicator, the gap label and every maximum box are enabled or shown only when on.
    ''' </summary>
    Private Sub Rafraichir_CheckQuotaMax()

        If My.Settings.OptaQuotaMax = True Then

            CheckQuotaMax.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Bold)

        Else

            CheckQuotaMax.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)

        End If

        Bttn_BloraMax.Enabled = My.Settings.OptaQuotaMax

        Bttn_CalerMax.Enabled = My.Settings.OptaQuotaMax

        BttnQuotaMax.Visible = My.Settings.OptaQuotaMax

        LblEcartQuotMax.Visible = My.Settings.OptaQuotaMax

        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            UpDoQuotaMax(I).Enabled = My.Settings.OptaQuotaMax

        Next

    End Sub

    Private Sub MAJ_Thème()

        ' Writes the edited theme into the colour list at the current theme slot, then saves it.
        OBase.QlsClr.lstClr(OBase.QlsClr.Id_Thème) = OBase.MonThème

        OBase.QlsClr.Enreg_EltClr(OBase.MonThème)

        ' Repaints this form and the other open forms only when the palette was opened after a
        ' click on this form.
        Select Case ControlNameSelected

            Case "Form_QAS"

                Me.Colorer_Me

                If OBase.FormDgt IsNot Nothing Then OBase.FormDgt.Colorer_Me()

                If OBase.FormDAS IsNot Nothing Then OBase.FormDAS.Colorer_Me()

                If OBase.FormRAS IsNot Nothing Then OBase.FormRAS.Colorer_Me()


        End Select

        ' Cleared so the next palette choice needs a fresh click on the form.
        ControlNameSelected = ""

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A cancelled palette dialog ends here with no change. CoulForB chooses whether the picked
    ''' colour replaces the background or the text colour.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click
        Form_AIN.OpenDialogPAL1()
        ' PaletteOk is read from Form_AIN after the dialog closes.
        If Not Form_AIN.PaletteOk Then Exit Sub

        If OBase.CoulForB = True Then
            Select Case ControlNameSelected

                Case "Form_QAS"

                    OBase.MonThème.BCoulFormDgtModA.Init(OBase.ChoiCoul)

            End Select


        Else
            Select Case ControlNameSelected

                Case "Form_QAS"

                    OBase.MonThème.FCoulFormDgtModA.Init(OBase.ChoiCoul)

            End Select
        End If
        ' With no selected control nothing is saved or repainted.
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub

    ''' <summary>
    ''' Same flow as PAL1_TSMI_Click, through the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click
        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If OBase.CoulForB = True Then
            Select Case ControlNameSelected

                Case "Form_QAS"

                    OBase.MonThème.BCoulFormDgtModA.Init(OBase.ChoiCoul)

            End Select


        Else
            Select Case ControlNameSelected

                Case "Form_QAS"

                    OBase.MonThème.FCoulFormDgtModA.Init(OBase.ChoiCoul)

            End Select
        End If
        If ControlNameSelected <> "" Then MAJ_Thème()
    End Sub


    ''' <summary>
    ''' Clicks on child controls do not raise the form's own MouseDown, so only a press on the bare
    ''' form surface selects it for the palette menu.
    ''' </summary>
    Private Sub Form_QAS_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ControlNameSelected = "Form_QAS"

    End Sub
    ''' <summary>
    ''' Same as Rafraichir_CheckQuotaMax for the minimum side, with regular rather than bold text
    ''' when on.
    ''' </summary>
    Private Sub Rafraichir_CheckQuotaMin()

        If My.Settings.OptaQuotaMin = True Then

            CheckQuotaMin.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)

        Else

            CheckQuotaMin.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)

        End If

        Bttn_BloraMin.Enabled = My.Settings.OptaQuotaMin

        Bttn_CalerMin.Enabled = My.Settings.OptaQuotaMin

        BttnQuotaMin.Visible = My.Settings.OptaQuotaMin

        LblEcartQuotMin.Visible = My.Settings.OptaQuotaMin

        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            UpDoQuotaMin(I).Enabled = My.Settings.OptaQuotaMin

        Next

    End Sub


    Private Sub BttnQuotaMax_Click(sender As Object, e As EventArgs) Handles BttnQuotaMax.Click
        If OBase.FormAID Is Nothing Then
            OBase.FormAID = New Form_AID
            ' The help form is created once as an MDI child and reused on later clicks.
            OBase.FormAID.MdiParent = OBase.FormParent
        End If
        ' Both indicator buttons open help topic 13.
        OBase.FormAID.Voir_Aide(13)
    End Sub

    Private Sub Form_QAS_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub BttnQuotaMin_Click(sender As Object, e As EventArgs) Handles BttnQuotaMin.Click
        If OBase.FormAID Is Nothing Then
            OBase.FormAID = New Form_AID
            OBase.FormAID.MdiParent = OBase.FormParent
        End If
        OBase.FormAID.Voir_Aide(13)
    End Sub
    ''' <summary>
    ''' Syncs both checkboxes with the settings without letting their change handlers write back,
    ''' then applies enable states.
    ''' </summary>
    Public Sub Rafraichir_CheckQuotas()
        ' Assigning Checked raises CheckedChanged, which would otherwise store the value again.
        SaisieActive = False

        CheckQuotaMax.Checked = My.Settings.OptaQuotaMax

        CheckQuotaMin.Checked = My.Settings.OptaQuotaMin

        Rafraichir_CheckQuotaMax()

        Rafraichir_CheckQuotaMin()

        SaisieActive = True

    End Sub

    Private Sub CheckQuotaMin_change(ByVal sender As Object, ByVal e As EventArgs)
        If SaisieActive = False Then Exit Sub

        ' While ClsAll.TachEnCours is set, the toggle is refused: the box is reset with the gate
        ' lowered, and nothing is stored or propagated.
        If OBase.ClsAll.TachEnCours = True Then

            SaisieActive = False

            CheckQuotaMin.Checked = My.Settings.OptyQuotaMin

            SaisieActive = True

        Else

            ' The checkbox becomes the setting, and the enable state of the minimum controls
            ' follows.
            My.Settings.OptaQuotaMin = CheckQuotaMin.Checked

            Rafraichir_CheckQuotaMin()

            If OBase.FormANT IsNot Nothing Then OBase.FormANT.Colorer_Bttn_Che()

            ' Keeps the other form's copy of these checkboxes in step.
            If OBase.FormCop IsNot Nothing Then OBase.FormCop.Rafraichir_CheckQuotas()


        End If
    End Sub

    Private Sub Form_QAS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Clears the shared reference so a later opening creates a new instance instead of using
        ' this disposed one.
        OBase.FormQAS = Nothing

    End Sub

    Private Sub BttnExtens_Click_1(sender As Object, e As EventArgs) Handles BttnExtens.Click

        ' With no rows there is nothing to extend or collapse.
        If OBase.ClsVac.RangDerAct > -1 Then
            OBase.QASExtens = Not OBase.QASExtens

            ' The position is saved before Form_AIN reopens the window, and Construire reads it
            ' back to place the new window at the same spot.
            OBase.MemQASLocX = Me.Location.X

            OBase.MemQASLocY = Me.Location.Y

            ' The window is rebuilt rather than resized, so Dimensionner runs again with the
            ' toggled QASExtens.
            Form_AIN.Ouvrir_QAS()
        End If


    End Sub
    Private Sub BttnExtens_Click(sender As Object, e As EventArgs) Handles BttnExtens.Click

    End Sub

    Private Sub CheckQuotaMax_change(ByVal sender As Object, ByVal e As EventArgs)
        If SaisieActive = False Then Exit Sub

        ' Same refusal and propagation rules as CheckQuotaMin_change, for the maximum option.
        If OBase.ClsAll.TachEnCours = True Then

            SaisieActive = False

            CheckQuotaMax.Checked = My.Settings.OptyQuotaMax

            SaisieActive = True

        Else

            My.Settings.OptaQuotaMax = CheckQuotaMax.Checked

            Rafraichir_CheckQuotaMax()

            If OBase.FormANT IsNot Nothing Then OBase.FormANT.Colorer_Bttn_Che()

            If OBase.FormCop IsNot Nothing Then OBase.FormCop.Rafraichir_CheckQuotas()

        End If
    End Sub

    ''' <summary>
    ''' Attached through AddHandler without parameters, which VB allows as a relaxed delegate. For
    ''' each row it copies the current allocation total into the maximum at the current column.
    ''' </summary>
    Private Sub Bttn_CalerMax_Clicked()

        Dim JSloc As Integer


        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            JSloc = OBase.ClsVac.IdAptDansLstVac(I)

            ' Skips rows whose list index is missing (-1) or past the end of LstQuo.
            If JSloc > -1 And JSloc < OBase.ClsQta.LstQuo.Count Then

                With OBase.ClsQta.LstQuo(JSloc)

                    ' Then keeps min <= max: an allocation of 7 with a stored minimum of 9 leaves
                    ' both at 7.
                    .QuotaMax(OBase.DernKoall - OBase.PremKoall) = OBase.ClsAll.VAttribAll_SurZon(JSloc)

                    If .QuotaMax(OBase.DernKoall - OBase.PremKoall) < .QuotaMin(OBase.DernKoall - OBase.PremKoall) Then

                        .QuotaMin(OBase.DernKoall - OBase.PremKoall) = .QuotaMax(OBase.DernKoall - OBase.PremKoall)

                    End If

                End With

            End If

        Next

        If OBase.FormANT IsNot Nothing Then OBase.FormANT.Colorer_Bttn_Che()

        ' Several elements may have changed, so the whole quota set is saved.
        OBase.ClsQta.Enreg_FiQuo()

        ' Rafraichir also reclamps against the theoretical bounds and reloads the boxes.
        Rafraichir()

    End Sub

    ''' <summary>
    ''' Mirror of Bttn_CalerMax_Clicked: the allocation total becomes the minimum, and the maximum
    ''' is raised if it would be lower.
    ''' </summary>
    Private Sub Bttn_CalerMin_Clicked()

        Dim JSloc As Integer


        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            JSloc = OBase.ClsVac.IdAptDansLstVac(I)

            If JSloc > -1 And JSloc < OBase.ClsQta.LstQuo.Count Then

                With OBase.ClsQta.LstQuo(JSloc)

                    .QuotaMin(OBase.DernKoall - OBase.PremKoall) = OBase.ClsAll.VAttribAll_SurZon(JSloc)

                    If .QuotaMax(OBase.DernKoall - OBase.PremKoall) < .QuotaMin(OBase.DernKoall - OBase.PremKoall) Then

                        .QuotaMax(OBase.DernKoall - OBase.PremKoall) = .QuotaMin(OBase.DernKoall - OBase.PremKoall)

                    End If

                End With

            End If

        Next

        If OBase.FormANT IsNot Nothing Then OBase.FormANT.Colorer_Bttn_Che()

        OBase.ClsQta.Enreg_FiQuo()

        Rafraichir()

    End Sub


    ''' <summary>
    ''' Prorates the maximum at the current column to the other column slots. The boxes show only
    ''' the current slot, which is left unchanged, so the file is saved without a screen refresh.
    ''' </summary>
    Private Sub Bttn_BloraMax_Clicked()

        Dim V_Rep, JSloc As Integer

        ' Zero-based position of the current column; the value at that slot is taken as the total
        ' for V_Rep + 1 columns.
        V_Rep = OBase.DernKoall - OBase.PremKoall

        'DOUBLE-BOUCLE POUR SAISIR TOUTES LES VACATIONS


        For I As Integer = 0 To OBase.ClsVac.RangDerAct


            JSloc = OBase.ClsVac.IdAptDansLstVac(I)


            ' Same bounds guard as the Caler buttons.
            If JSloc > -1 And JSloc < OBase.ClsQta.LstQuo.Count Then

                ' Columns before the current one; this loop is empty when V_Rep is 0.
                For J As Integer = 0 To V_Rep - 1

                    ' Each column J gets value * (J + 1) / (V_Rep + 1). With V_Rep = 2 and 9
                    ' stored, columns 0 and 1 get 3 and 6, and columns 3 and 4 get 12 and 15.
                    OBase.ClsQta.LstQuo(JSloc).QuotaMax(J) = OBase.ClsQta.LstQuo(JSloc).QuotaMax(V_Rep) * (J + 1) / (V_Rep + 1)

                Next


                ' Columns after the current one, up to 99, so QuotaMax must have at least 100
                ' slots.
                For J As Integer = V_Rep + 1 To 99

                    OBase.ClsQta.LstQuo(JSloc).QuotaMax(J) = OBase.ClsQta.LstQuo(JSloc).QuotaMax(V_Rep) * (J + 1) / (V_Rep + 1)

                Next

            End If

        Next

        OBase.ClsQta.Enreg_FiQuo()

    End Sub

    ''' <summary>
    ''' Same proration as Bttn_BloraMax_Clicked, applied to QuotaMin.
    ''' </summary>
    Private Sub Bttn_BloraMin_Clicked()

        Dim V_Rep, JSloc As Integer

        V_Rep = OBase.DernKoall - OBase.PremKoall

        'DOUBLE-BOUCLE POUR SAISIR TOUTES LES VACATIONS


        For I As Integer = 0 To OBase.ClsVac.RangDerAct


            JSloc = OBase.ClsVac.IdAptDansLstVac(I)


            If JSloc > -1 And JSloc < OBase.ClsQta.LstQuo.Count Then

                For J As Integer = 0 To V_Rep - 1

                    OBase.ClsQta.LstQuo(JSloc).QuotaMin(J) = OBase.ClsQta.LstQuo(JSloc).QuotaMin(V_Rep) * (J + 1) / (V_Rep + 1)

                Next


                For J As Integer = V_Rep + 1 To 99

                    ' Uses the same (J + 1) / (V_Rep + 1) ratio of the current slot as the maximum
                    ' side.
                    OBase.ClsQta.LstQuo(JSloc).QuotaMin(J) = OBase.ClsQta.LstQuo(JSloc).QuotaMin(V_Rep) * (J + 1) / (V_Rep + 1)

                Next

            End If

        Next

        OBase.ClsQta.Enreg_FiQuo()

    End Sub

    ''' <summary>
    ''' Shows the theoretical bounds and pulls the stored quotas of the current column inside them,
    ''' saving only what changed. The maximum line reads "QuotaMax ≥ TheoQuotaMin" and the minimum
    ''' line reads "QuotaMin ≤ TheoQuotaMax".
    ''' </summary>
    Public Sub Rafraichir_LblTheoQuotas()

        ' A is TheoQuotaMax and B is TheoQuotaMin; No remembers the last row changed.
        Dim A, B, No As Integer

        Dim NbDiff As Integer = 0

        Dim IsEnrSobre As Boolean

        'POUR CHAQUE LIGNE VACATION AFFICHÉE
        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            ' Reset per row so that each changed row counts once, even if both its quotas moved.
            IsEnrSobre = False

            'CALCULER LA MIN ET LE MAX 
            A = OBase.ClsAll.TheoQuotaMax(OBase.ClsVac.IdAptDansLstVac(I))

            B = OBase.ClsAll.TheoQuotaMin(OBase.ClsVac.IdAptDansLstVac(I))

            'RAFRAICHIR L'AFFICHAGE DES QUOTAS THÉO MAX
            LblTheoMax(I).Text = B.ToString

            ' The stored maximum is forced into [B, A], with the upper bound tested first. With A
            ' = 12 and B = 4, a maximum of 20 becomes 12 and a maximum of 1 becomes 4.
            If OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMax(OBase.DernKoall - OBase.PremKoall) > A Then

                OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMax(OBase.DernKoall - OBase.PremKoall) = A

                IsEnrSobre = True

                No = I

            Else

                If OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMax(OBase.DernKoall - OBase.PremKoall) < B Then

                    OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMax(OBase.DernKoall - OBase.PremKoall) = B

                    IsEnrSobre = True

                    No = I

                End If

            End If

            'RAFRAICHIR L'AFFICHAGE DES QUOTAS THÉO MIN
            LblTheoMin(I).Text = A.ToString

            ' The minimum is only capped at A; there is no lower bound.
            If OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMin(OBase.DernKoall - OBase.PremKoall) > A Then

                OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMin(OBase.DernKoall - OBase.PremKoall) = A

                IsEnrSobre = True

                No = I

            End If

            If IsEnrSobre = True Then NbDiff = NbDiff + 1

        Next


        ' Two or more changed rows save the whole set, exactly one saves that row's element, and
        ' none writes nothing.
        If NbDiff > 1 Then OBase.ClsQta.Enreg_FiQuo() Else If NbDiff > 0 Then OBase.ClsQta.Enreg_EltQuo(OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(No)))

    End Sub

    Public Sub ColorAll_LblNomDeTask()

        'POUR CHAQUE LIGNE VACATION AFFICHÉE
        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            'COLORIER SI NÉCESSAIRE

            If PECVacRep(I) = True Then

                ' Only visible rows get their colour from OBase.ColorPoints; hidden rows keep
                ' default colours.
                With LblNomDeTask(I)
                    .BackColor = OBase.ColorPoints(I)

                    .ForeColor = Color.Black

                End With

            End If

        Next

    End Sub


    Public Sub Creer_GroupeTask()

        'MATTRISER REPÈRES GROUPE TACHES

        LocX_NomsDeTask = Lar_Bord + Lar_LblPlusExtens + EcarDeLblQuotaZon

        ' Reset before the row loop; it counts visible columns. The columns start at Lar_Bord +
        ' Lar_LblPlusExtens + EcarDeLblQuotaZon, which is 238 at a coefficient of 1.
        PosX_DerNo = 0

        ' Size shared by both indicator buttons and, widened by 14, by their gap labels.
        BttnQuot_Lar = 30 * OBase.CoeffDistAff

        BttnQuot_Hau = 24 * OBase.CoeffDistAff

        BttnQuotaMax.Size() = New Size(BttnQuot_Lar, BttnQuot_Hau)

        BttnQuotaMin.Size() = New Size(BttnQuot_Lar, BttnQuot_Hau)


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

            ' Leaves room for BttnExtens and 4 px at the right end of the left column.
            .Size = New Size(Lar_LblPlusExtens - BttnExtens.Width - 4, OBase.LblLLC_Hau)

            .Name = "LblQuotaZon"

            .TextAlign = ContentAlignment.MiddleLeft
        End With

        Me.Controls.Add(LblQuotaZon)

        ' BttnExtens is right-aligned to the left column and raised by one line gap above the
        ' title label.
        BttnExtens.Location = New Point(Lar_Bord + Lar_LblPlusExtens - BttnExtens.Width, LblQuotaZon.Location.Y - InterLin)

        CheckQuotaMax = New CheckBox

        With CheckQuotaMax

            ' Each later control in the left column takes its Y from the one above, so the
            ' creation order here sets the layout.
            .Location = New Point(Lar_Bord + 4, LblQuotaZon.Location.Y + LblQuotaZon.Size.Height + 2 * InterLin + 15)

            .Size = New Size(LarCheckQ, HauCheckQ)

            .Name = "CheckQMax"

            .TextAlign = ContentAlignment.MiddleLeft

        End With

        ' Handlers are attached before SaisieActive is raised, and they stay inert until
        ' Construire finishes.
        AddHandler CheckQuotaMax.CheckedChanged, AddressOf CheckQuotaMax_change

        Me.Controls.Add(CheckQuotaMax)

        Bttn_CalerMax = New Button

        With Bttn_CalerMax

            .Location = New Point(LblQuotaZon.Location.X, CheckQuotaMax.Location.Y + CheckQuotaMax.Size.Height + InterLin)

            .Size = New Size(LarBttn, HauBttn)

            .FlatStyle = FlatStyle.Flat

            .Name = "CalerMax"

            .Font = New Font("Courier New", TailleFont9)

            .TextAlign = ContentAlignment.MiddleCenter

            .BackColor = Color.Gainsboro

            .ForeColor = Color.Black

        End With

        ' The click is taken through MouseClick, so only a mouse click triggers it.
        AddHandler Bttn_CalerMax.MouseClick, AddressOf Bttn_CalerMax_Clicked

        AddHandler Bttn_CalerMax.Paint, AddressOf Bttn_Paint3D

        Me.Controls.Add(Bttn_CalerMax)

        Bttn_BloraMax = New Button

        With Bttn_BloraMax

            ' Right-aligned in the left column: 8 + 220 - 108 = 120 at a coefficient of 1, leaving
            ' 4 px after the Caler button at 8 to 116.
            .Location = New Point(LblQuotaZon.Location.X + Lar_LblPlusExtens - LarBttn, Bttn_CalerMax.Location.Y)

            .Size = New Size(LarBttn, HauBttn)

            .FlatStyle = FlatStyle.Flat

            .Name = "ProraMax"

            .Font = New Font("Courier New", TailleFont9)

            .TextAlign = ContentAlignment.MiddleCenter

            .BackColor = Color.Gainsboro

            .ForeColor = Color.Black

        End With

        AddHandler Bttn_BloraMax.MouseClick, AddressOf Bttn_BloraMax_Clicked

        AddHandler Bttn_BloraMax.Paint, AddressOf Bttn_Paint3D

        Me.Controls.Add(Bttn_BloraMax)

        CheckQuotaMin = New CheckBox

        With CheckQuotaMin

            ' The minimum block repeats the maximum block two line gaps lower.
            .Location = New Point(CheckQuotaMax.Location.X, Bttn_BloraMax.Location.Y + Bttn_BloraMax.Size.Height + 2 * InterLin)

            .Size = New Size(LarCheckQ, HauCheckQ)

            .Name = "CheckQMin"

            .TextAlign = ContentAlignment.MiddleLeft

        End With

        AddHandler CheckQuotaMin.CheckedChanged, AddressOf CheckQuotaMin_change

        Me.Controls.Add(CheckQuotaMin)

        Bttn_CalerMin = New Button

        With Bttn_CalerMin

            .Location = New Point(Bttn_CalerMax.Location.X, CheckQuotaMin.Location.Y + CheckQuotaMin.Size.Height + InterLin)

            .Size = New Size(LarBttn, HauBttn)

            .FlatStyle = FlatStyle.Flat

            .Name = "CalerMin"

            .Font = New Font("Courier New", TailleFont9)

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

            .Font = New Font("Courier New", TailleFont9)

            .TextAlign = ContentAlignment.MiddleCenter

            .BackColor = Color.Gainsboro

            .ForeColor = Color.Black

        End With

        AddHandler Bttn_BloraMin.MouseClick, AddressOf Bttn_BloraMin_Clicked

        AddHandler Bttn_BloraMin.Paint, AddressOf Bttn_Paint3D

        Me.Controls.Add(Bttn_BloraMin)

        ' Integer division: 108 \ 4 = 27, so the indicator starts a quarter of a button width into
        ' the Prorata button; Math.Round does not change an integer.
        BttnQuotaMax.Location() = New Point(Bttn_BloraMax.Location.X + Math.Round(LarBttn \ 4), CheckQuotaMax.Location.Y - 2)

        ' Each gap label sits 5 px right of its indicator, on the checkbox line.
        LblEcartQuotMax.Location() = New Point(BttnQuotaMax.Location.X + BttnQuotaMax.Size.Width + 5, CheckQuotaMax.Location.Y)

        BttnQuotaMin.Location() = New Point(BttnQuotaMax.Location.X, CheckQuotaMin.Location.Y - 2)

        LblEcartQuotMin.Location() = New Point(LblEcartQuotMax.Location.X, CheckQuotaMin.Location.Y)

        ' Hidden rows are still created, so every array index up to RangDerAct refers to a
        ' control; they do not advance PosX_DerNo and share the slot of the next visible row.
        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            LblNomDeTask(I) = New Label

            With LblNomDeTask(I)
                .AutoSize = False

                ' At a coefficient of 1 the third visible column starts at 238 + 134 * 2 = 506.
                .Location = New Point(LocX_NomsDeTask + (Ecart_NomsDeTask * PosX_DerNo), LblQuotaZon.Location.Y)

                .Size = New Size(Lar_LblNomDeTask, OBase.LblLLC_Hau)

                .Name = "NomVac_" & I

                .TextAlign = ContentAlignment.MiddleCenter

                ' The column title is the quota element's NomQuo, looked up through the row's list
                ' index.
                .Text = OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).NomQuo

                .Font = New Font("Century", TailleFont12, FontStyle.Regular)

                .Visible = PECVacRep(I)
            End With

            Me.Controls.Add(LblNomDeTask(I))

            '''QUOTA MAX

            UpDoQuotaMax(I) = New NumericUpDown

            With UpDoQuotaMax(I)

                .AutoSize = False

                .Font = New Font("Microsoft Sans Serif", TailleFont10)

                ' The maximum box lines up with the Caler/Prorata maximum buttons, shifted down by
                ' SubEcart.
                .Location = New Point(LblNomDeTask(I).Location.X + PosX_UpDo, Bttn_CalerMax.Location.Y + SubEcart)

                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)

                .TextAlign = HorizontalAlignment.Center

                .Name = "UpDoQMax_" & I

                ' Recorded for Index_UpDoQuoMax, which maps a sender back to row I.
                UpDoQuotaMax_Name(I) = .Name

                ' The range is 0 to 999 (Minimum keeps its default of 0); Rafraichir_UpDoQuotas
                ' skips stored values outside it.
                .Maximum = 999

                .Visible = PECVacRep(I)

            End With

            Me.Controls.Add(UpDoQuotaMax(I))

            ' Values are loaded later by Rafraichir_UpDoQuotas with the gate lowered, so this
            ' handler reacts only to user edits.
            AddHandler UpDoQuotaMax(I).ValueChanged, AddressOf UpDoQuotaMax_Change

            LblTheoMax(I) = New Label

            With LblTheoMax(I)

                .AutoSize = False

                .Location = New Point(UpDoQuotaMax(I).Location.X + Lar_UpDoQuo + Ecart_LblUpDo, UpDoQuotaMax(I).Location.Y)

                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)

                .Name = "TheoMax_" & I

                .TextAlign = ContentAlignment.MiddleLeft

                .Font = New Font("Century", TailleFont13, FontStyle.Regular)

                .Visible = PECVacRep(I)

            End With

            Me.Controls.Add(LblTheoMax(I))

            LblSupEgal(I) = New Label

            With LblSupEgal(I)

                .AutoSize = False

                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)

                ' The sign sits directly left of the theoretical label, using 20 of the 25 px gap
                ' after the up-down.
                .Location = New Point(LblTheoMax(I).Location.X - Lar_Sig, LblTheoMax(I).Location.Y)

                .Name = "Sup_" & I

                .TextAlign = ContentAlignment.MiddleCenter

                .Font = New Font("Century", TailleFont12, FontStyle.Regular)

                .Visible = PECVacRep(I)

                .BackColor = Color.Transparent

                .ForeColor = Color.Black

                .Text = "≥"

            End With

            Me.Controls.Add(LblSupEgal(I))

            ''QUOTA MIN
            UpDoQuotaMin(I) = New NumericUpDown

            With UpDoQuotaMin(I)

                .AutoSize = False

                .Font = New Font("Microsoft Sans Serif", TailleFont10)

                ' Same X as the maximum box, on the line of the minimum buttons.
                .Location = New Point(UpDoQuotaMax(I).Location.X, Bttn_CalerMin.Location.Y + SubEcart)

                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)

                .TextAlign = HorizontalAlignment.Center

                .Name = "UpDoQMin_" & I

                UpDoQuotaMin_Name(I) = .Name

                .Maximum = 999

                .Visible = PECVacRep(I)

            End With

            Me.Controls.Add(UpDoQuotaMin(I))

            AddHandler UpDoQuotaMin(I).ValueChanged, AddressOf UpDoQuotaMin_Change


            LblTheoMin(I) = New Label

            With LblTheoMin(I)

                .AutoSize = False

                ' Shares the X of the maximum line's theoretical label so both values line up.
                .Location = New Point(LblTheoMax(I).Location.X, UpDoQuotaMin(I).Location.Y)

                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)

                .Name = "TheoMin_" & I

                .TextAlign = ContentAlignment.MiddleLeft

                .Font = New Font("Century", TailleFont12, FontStyle.Bold)

                .Visible = PECVacRep(I)

            End With

            Me.Controls.Add(LblTheoMin(I))

            LblInfEgal(I) = New Label

            With LblInfEgal(I)

                .AutoSize = False

                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)

                .Location = New Point(LblTheoMin(I).Location.X - Lar_Sig, LblTheoMin(I).Location.Y)

                .Name = "Inf_" & I

                .TextAlign = ContentAlignment.MiddleCenter

                .Font = New Font("Century", TailleFont12, FontStyle.Regular)

                .Visible = PECVacRep(I)

                .BackColor = Color.Transparent

                .ForeColor = Color.Black

                .Text = "≤"

            End With

            Me.Controls.Add(LblInfEgal(I))

            ' Only visible rows use up a column slot; Dimensionner later reads the final count.
            If PECVacRep(I) = True Then PosX_DerNo = PosX_DerNo + 1

        Next

    End Sub

    Public Sub IniLang_QuotaZon()

        ' One column when both bounds are equal; otherwise the count is DernKoall - PremKoall + 1,
        ' e.g. 3 for columns 3 to 5.
        If OBase.PremKoall = OBase.DernKoall Then

            LblQuotaZon.Text = LBase.PourUneCol_Txt

        Else

            LblQuotaZon.Text = LBase.Lbl_pour_Txt & (OBase.DernKoall - OBase.PremKoall + 1).ToString & LBase.COMForm_Colonnes_Txt

        End If

    End Sub

    Public Sub IniLang()

        ' Items 0 and 1 of the context menu are the two palette entries handled by PAL1_TSMI and
        ' PAL2_TSMI.
        ContextMS_QAS.Items(0).Text = LBase.COMForm_Palette1_Txt

        ContextMS_QAS.Items(1).Text = LBase.COMForm_Palette2_Txt

        ' Without FormQYS the title depends on ModAll. With FormQYS this form always takes the
        ' planning title and also sets FormQYS's title to the model one.
        If OBase.FormQYS Is Nothing Then

            If OBase.ModAll Then

                Me.Text = "  " & LBase.QuotaZone_Txt

            Else

                Me.Text = " " & LBase.QuotaZone_Txt & "   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"

            End If

        Else

            Me.Text = " " & LBase.QuotaZone_Txt & "   [ " & LBase.Form_AIN_MenuPlanning_txt & " ]"

            OBase.FormQYS.Text = " " & LBase.QuotaZone_Txt & "   [ " & LBase.Form_AIN_MenuModèle_txt & " ]"

        End If

        IniLang_QuotaZon()

        CheckQuotaMin.Text = LBase.QuotaMin_Txt

        CheckQuotaMax.Text = LBase.QuotaMax_Txt

        Bttn_CalerMin.Text = LBase.Form_AIN_Copier_Txt

        Bttn_CalerMax.Text = LBase.Form_AIN_Copier_Txt

        Bttn_BloraMin.Text = LBase.Form_AIN_Prorat_Txt

        Bttn_BloraMax.Text = LBase.Form_AIN_Prorat_Txt

    End Sub


    Private Sub Colorer_BttnQuotaMax()

        ' Shows the gap from ClsAll.EcartQuotaMax; a negative gap picks state 0, otherwise state
        ' 1.
        Dim EcartQuota As Integer = OBase.ClsAll.EcartQuotaMax

        LblEcartQuotMax.Text = EcartQuota.ToString

        If EcartQuota < 0 Then

            SubIndex = 0

        Else

            SubIndex = 1

        End If

        With BttnQuotaMax

            ' The image list holds groups of three per display scale: below 0.78 uses 0–2, below
            ' 0.84 uses 3–5, below 0.9 uses 6–8, and otherwise 9–11. A coefficient of 0.8 with a
            ' gap of -2 gives image 3.
            If OBase.CoeffDistAff < 0.78 Then

                .ImageIndex = SubIndex

            ElseIf OBase.CoeffDistAff < 0.84 Then

                .ImageIndex = SubIndex + 3

            ElseIf OBase.CoeffDistAff < 0.9 Then

                .ImageIndex = SubIndex + 6

            Else

                .ImageIndex = SubIndex + 9

            End If

        End With

    End Sub

    Private Sub Colorer_BttnQuotaMin()

        Dim EcartQuota As Integer = OBase.ClsAll.EcartQuotaMin

        ' An excessive minimum wins over the gap: state 2 if QuotaMinTrop is set, 0 if the gap is
        ' positive, else 1. At a coefficient of 1, a gap of 3 without excess gives image 9.
        Dim QuotaMinTrop As Boolean = OBase.ClsAll.QuotaMinTrop

        LblEcartQuotMin.Text = EcartQuota.ToString

        If EcartQuota > 0 Or QuotaMinTrop = True Then

            If QuotaMinTrop = True Then

                SubIndex = 2

            Else

                SubIndex = 0

            End If

        Else

            SubIndex = 1

        End If

        With BttnQuotaMin

            If OBase.CoeffDistAff < 0.78 Then

                .ImageIndex = SubIndex

            ElseIf OBase.CoeffDistAff < 0.84 Then

                .ImageIndex = SubIndex + 3

            ElseIf OBase.CoeffDistAff < 0.9 Then

                .ImageIndex = SubIndex + 6

            Else

                .ImageIndex = SubIndex + 9

            End If

        End With

    End Sub

    Public Sub Colorer_LblQuotaThéo()

        'POUR CHAQUE LIGNE VACATION AFFICHÉE
        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            'COLORER
            With LblTheoMax(I)
                .BackColor = Color.Transparent

                .ForeColor = Color.Black
            End With


            'COLORER
            With LblTheoMin(I)
                .BackColor = Color.Transparent

                .ForeColor = Color.Black

            End With

        Next

    End Sub

    Public Sub Colorer_Me()

        ' The background picture is used only when WhitBG is on and ExceptDistrib is off; labels
        ' and checkboxes turn transparent so it shows through.
        If My.Settings.WhitBG = True And My.Settings.ExceptDistrib = False Then

            ' My.Settings.NoBGa selects the picture from OBase.BGList.
            Me.BackgroundImage = OBase.BGList(My.Settings.NoBGa)

            Me.BackgroundImageLayout = ImageLayout.Stretch

            LblQuotaZon.BackColor = Color.Transparent

            CheckQuotaMin.BackColor = Color.Transparent

            CheckQuotaMax.BackColor = Color.Transparent


        Else

            ' Otherwise the theme colours apply, and the same controls copy the form's back
            ' colour.
            Me.BackgroundImage = Nothing

            Me.BackColor = OBase.QlsClr.ThèmEnCours.BCoulFormDgtModA

            Me.ForeColor = OBase.QlsClr.ThèmEnCours.FCoulFormDgtModA

            LblQuotaZon.BackColor = Me.BackColor

            CheckQuotaMin.BackColor = Me.BackColor

            CheckQuotaMax.BackColor = Me.BackColor

        End If

        'COLORER
        With LblEcartQuotMax
            .BackColor = Color.Transparent

            .ForeColor = Color.Black
        End With

        'COLORER
        With LblEcartQuotMin
            .BackColor = Color.Transparent

            .ForeColor = Color.Black
        End With

        ' The gap labels and theoretical labels are transparent on black in both modes.
        Colorer_LblQuotaThéo()

    End Sub

    Public Sub Dimensionner()
        Dim A As Integer


        ' Extended width runs through the last visible column: 238 + 134 * 3 + 8 + 12 = 660 for
        ' three columns at a coefficient of 1.
        If OBase.QASExtens = True And OBase.ClsVac.RangDerAct > -1 Then

            BttnExtens.ImageIndex = 0

            A = LocX_NomsDeTask + (Ecart_NomsDeTask * PosX_DerNo) + Lar_Bord + 12

        Else

            BttnExtens.ImageIndex = 1

            ' The collapsed width keeps only the left column plus a margin; at a coefficient of 1
            ' that is 238 + 2 * 8 = 254.
            If OBase.CoeffDistAff > 1 Then

                A = LocX_NomsDeTask + 16

            Else

                A = LocX_NomsDeTask + (2 * Lar_Bord)

            End If

        End If

        ' The height ends 52 px below the lowest buttons, which must already be placed by
        ' Creer_GroupeTask.
        Dim B As Integer = Bttn_BloraMin.Location.Y + Bttn_BloraMin.Height + 52

        Me.Size = New Size(A, B)

        ' The maximum size and fixed border stop the user from resizing past the computed layout.
        Me.MaximumSize = New Size(A, B)

        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

    End Sub

    Public Sub Colorer_UpDoQuotas(No As Integer)

        ' A white background marks rows where minimum and maximum are equal; WhiteSmoke marks rows
        ' where they differ.
        If UpDoQuotaMax(No).Value = UpDoQuotaMin(No).Value Then

            UpDoQuotaMax(No).BackColor = Color.White

            UpDoQuotaMin(No).BackColor = Color.White

        Else

            UpDoQuotaMax(No).BackColor = Color.WhiteSmoke

            UpDoQuotaMin(No).BackColor = Color.WhiteSmoke

        End If

    End Sub

    Public Sub Rafraichir_UpDoQuotaMin(No As Integer)
        SaisieActive = False

        ' Lowers the gate so reloading from storage does not trigger a save. The stored value must
        ' lie within 0 to 999, since a NumericUpDown rejects values outside its range.
        UpDoQuotaMin(No).Value = OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(No)).QuotaMin(OBase.DernKoall - OBase.PremKoall)

        SaisieActive = True
    End Sub

    Public Sub Rafraichir_UpDoQuotaMax(No As Integer)
        SaisieActive = False

        UpDoQuotaMax(No).Value = OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(No)).QuotaMax(OBase.DernKoall - OBase.PremKoall)

        SaisieActive = True

    End Sub

    Public Sub Rafraichir_UpDoQuotas()
        SaisieActive = False

        Dim VarAux As Integer

        For I As Integer = 0 To OBase.ClsVac.RangDerAct

            ' A stored value outside the box's range is skipped, and the box keeps its previous
            ' value.
            VarAux = OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMin(OBase.DernKoall - OBase.PremKoall)

            If VarAux >= UpDoQuotaMin(I).Minimum And VarAux <= UpDoQuotaMin(I).Maximum Then

                UpDoQuotaMin(I).Value = VarAux

            End If


            VarAux = OBase.ClsQta.LstQuo(OBase.ClsVac.IdAptDansLstVac(I)).QuotaMax(OBase.DernKoall - OBase.PremKoall)

            If VarAux >= UpDoQuotaMax(I).Minimum And VarAux <= UpDoQuotaMax(I).Maximum Then

                UpDoQuotaMax(I).Value = VarAux

            End If

            Colorer_UpDoQuotas(I)

        Next

        SaisieActive = True
    End Sub

    Public Sub Actu_ValQuotas()

        ' Clamps storage first, so the boxes loaded next already show bounded values.
        Rafraichir_LblTheoQuotas()

        Rafraichir_UpDoQuotas()

        ' Indicators come last because they depend on the totals after the clamps and reloads.
        Rafraichir_BttnQuotas()

    End Sub

    Public Sub Rafraichir()
        ' Checkbox state and enable flags are refreshed before the values.
        Rafraichir_CheckQuotas()

        Actu_ValQuotas()
    End Sub


    Public Sub Construire()

        SaisieActive = False

        ' Order matters: the snapshot feeds control creation, and the controls must exist before
        ' texts, tooltips, colours and sizing.
        INIT_PECVacRep()

        Creer_GroupeTask()

        ColorAll_LblNomDeTask()

        IniLang()

        ' BullAide_init repeats this check, so both conditions are the same test.
        If My.Settings.InfoBulles = True Then BullAide_init()

        Me.Colorer_Me


        ' Needs PosX_DerNo and the button positions set by Creer_GroupeTask.
        Me.Dimensionner()


        ' Without FormQYS the form goes back to its remembered position.
        If OBase.FormQYS Is Nothing Then

            Me.Location = New Point(OBase.MemQASLocX, OBase.MemQASLocY)

        Else

            If OBase.ModAll = True Then

                Me.Location = New Point(OBase.MemQASLocX, OBase.MemQASLocY)

                ' In ModAll mode FormQYS is placed directly below this form and shown.
                OBase.FormQYS.Location = New Point(OBase.MemQASLocX, OBase.MemQASLocY + Me.Size.Height)

                OBase.FormQYS.Show()

            Else

                ' Otherwise this form goes directly below FormQYS.
                Me.Location = New Point(OBase.FormQYS.Location.X, OBase.FormQYS.Location.Y + OBase.FormQYS.Size.Height)

            End If

        End If

        ' From here on, user edits reach the change handlers.
        SaisieActive = True

    End Sub

End Class
