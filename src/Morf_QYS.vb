' Builds, at run time, a panel for editing a minimum and a maximum quota for each active entry, at
' the slot of the last column of a range (index DernKoyll - PremKoyll). Construire must run first:
' it takes a snapshot of which entries are shown, creates the controls, applies text, colours and
' size, and places the form. Rafraichir then loads the settings and the stored values into the
' controls. User edits go through the ValueChanged and CheckedChanged handlers. These clamp each
' value against the theoretical bounds from KlsYll, keep min ≤ max, write into KlsQty.LstQuo and
' save. SaisieActive is the shared guard: while it is False those handlers ignore events, so
' values set by code are not treated as user edits.
Option Explicit On
Public Class Morf_QYS

    ''' <summary>
    ''' Holds Nothing while tooltips are off; BullAide_init disposes any previous instance before it
    ''' builds a new one.
    ''' </summary>
    Private BullAide As ToolTip = Nothing

    ''' <summary>
    ''' Guard read by every change handler; code that sets a control value turns it off, sets the
    ''' value, then turns it back on.
    ''' </summary>
    Private SaisieActive As Boolean
    ''' <summary>
    ''' Set to "Form_QYS" by a mouse-down on the form background; the palette handlers act only when
    ''' it holds that value, and MAJ_Thème clears it afterwards.
    ''' </summary>
    Private ControlNameSelected As String

    Private CheckQuotaMin As CheckBox
    Private CheckQuotaMax As CheckBox

    ''' <summary>
    ''' Every per-entry array has 20 slots (indices 0 to 19), so each loop up to Klsvac.RangDerAct
    ''' relies on that value being 19 or less.
    ''' </summary>
    Private LblNomDeTask(19) As Label

    Private LblTheoMax(19) As Label
    Private LblTheoMin(19) As Label

    Private LblInfEgal(19) As Label
    Private LblSupEgal(19) As Label

    Private LblEcartQuotMax As Label
    Private LblEcartQuotMin As Label

    ''' <summary>
    ''' Snapshot of KlsYll.PEC_VakApt taken by INIT_PECVacRep; it decides which per-entry controls
    ''' are visible and which ones take a horizontal slot in the layout.
    ''' </summary>
    Private PECVacRep(19) As Boolean

    Private UpDoQuotaMin(19) As NumericUpDown
    Private UpDoQuotaMax(19) As NumericUpDown

    ''' <summary>
    ''' Control names recorded at creation so that the shared change handlers can map a sender back
    ''' to its row index.
    ''' </summary>
    Private UpDoQuotaMin_Name(19) As String
    Private UpDoQuotaMax_Name(19) As String

    Private LblQuotaZon As Label

    Private Bttn_BloraMax As Button
    Private Bttn_BloraMin As Button
    Private Bttn_CalerMax As Button
    Private Bttn_CalerMin As Button

    ''' <summary>
    ''' Number of visible columns laid out so far; Creer_GroupeTask uses it as the column slot, and
    ''' Dimensionner uses it to compute the extended width.
    ''' </summary>
    Private PosX_DerNo As Integer

    ''' <summary>
    ''' Layout distances in pixels; most are scaled by CoeffDistAff in InitDim and stored as
    ''' Integer, so fractional results are rounded.
    ''' </summary>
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
    Private SubEcart As Integer
    Private SubIndex As Integer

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

    ''' <summary>
    ''' Draws a sunken 3D border around the whole client area on each repaint.
    ''' </summary>
    Private Sub Form_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height), Border3DStyle.SunkenOuter)
    End Sub

    ''' <summary>
    ''' Reads the per-entry labels and the buttons, so it must run after Creer_GroupeTask; when
    ''' InfoBulles is off it leaves BullAide as Nothing, and no tooltips are shown.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose() : BullAide = Nothing
        If My.Settings.InfoBulles Then
            BullAide = New ToolTip
            With BullAide
                .BackColor = Color.LemonChiffon
                .AutoPopDelay = 5000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True
                .SetToolTip(Bttn_CalerMax, CaleQuotas_Txt)
                .SetToolTip(Bttn_CalerMin, CaleQuotas_Txt)
                .SetToolTip(Bttn_BloraMax, EtenQuotas_Txt)
                .SetToolTip(Bttn_BloraMin, EtenQuotas_Txt)
                .SetToolTip(LblEcartQuotMax, EcartQuotas_Aid_Txt)
                .SetToolTip(LblEcartQuotMin, EcartQuotas_Aid_Txt)
                ' Covers only the rows created by Creer_GroupeTask, from 0 to RangDerAct.
                For Ivk = 0 To Klsvac.RangDerAct
                    .SetToolTip(LblTheoMax(Ivk), LblTheoQuotaMin_Aid)
                    .SetToolTip(LblTheoMin(Ivk), LblTheoQuotaMax_Aid)
                Next
            End With
        End If
    End Sub
    ''' <summary>
    ''' Computes every scaled size once. With CoeffDistAff = 1 you get LarBttn = (220 - 4) / 2 =
    ''' 108, PosX_UpDo = 130 - 50 - 40 - 20 - 25 + 26 = 21 and SubEcart = Truncate(6 / 2) - 2 = 1.
    ''' </summary>
    Public Sub InitDim()
        Lar_Bord = 8 * CoeffDistAff
        InterLin = 5 * CoeffDistAff
        Lar_LblPlusExtens = 220 * CoeffDistAff
        EcarDeLblQuotaZon = 10 * CoeffDistAff
        Lar_LblNomDeTask = 130 * CoeffDistAff
        ' The 4-pixel gap between columns is not scaled, so columns sit closer together, in
        ' relative terms, at large scales.
        Ecart_NomsDeTask = Lar_LblNomDeTask + 4

        Lar_UpDoQuo = 50 * CoeffDistAff
        Hau_UpDoQuo = 20 * CoeffDistAff
        Lar_TheoMax = 40 * CoeffDistAff
        Lar_Sig = 20 * CoeffDistAff
        Ecart_LblUpDo = 25 * CoeffDistAff

        ' Horizontal offset of each NumericUpDown from the left edge of its column label. It is
        ' chosen so that the up-down, the gap and the theoretical label together fit under the
        ' name label.
        PosX_UpDo = Lar_LblNomDeTask - Lar_UpDoQuo - Lar_TheoMax - Lar_Sig - Ecart_LblUpDo + (Lar_LblNomDeTask / 5)

        LarCheckQ = 180 * CoeffDistAff
        HauCheckQ = 25 * CoeffDistAff

        ' Two buttons sit side by side in the left block and share its width, with a 4-pixel gap.
        LarBttn = (Lar_LblPlusExtens - 4) / 2
        HauBttn = 26 * CoeffDistAff
        ' Vertical offset that centres a 20-pixel-high up-down on a 26-pixel-high button row; the
        ' result is 1 at scale 1.
        SubEcart = Math.Truncate((HauBttn - Hau_UpDoQuo) / 2) - 2
    End Sub

    ''' <summary>
    ''' Shared Paint handler that draws a raised border. Sender is used late-bound for Width and
    ''' Height, so it must be a control.
    ''' </summary>
    Private Sub Bttn_Paint3D(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        System.Windows.Forms.ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub


    ''' <summary>
    ''' Only computes font sizes and dimensions and hides the form; no quota controls exist until
    ''' Construire calls Creer_GroupeTask.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        AddHandler Me.BttnExtens.Paint, AddressOf Bttn_Paint3D

        ' Font sizes are stored as Integer, so a fractional scale rounds them; for example 0.8 × 9
        ' = 7.2 becomes 7.
        TailleFont7 = 7 * CoeffDistAff
        TailleFont8 = 8 * CoeffDistAff
        TailleFont9 = 9 * CoeffDistAff
        TailleFont10 = 10 * CoeffDistAff
        TailleFont11 = 11 * CoeffDistAff
        TailleFont12 = 12 * CoeffDistAff
        TailleFont13 = 13 * CoeffDistAff

        InitDim()

        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Must run before Creer_GroupeTask, because visibility and column placement are read from this
    ''' snapshot.
    ''' </summary>
    Public Sub INIT_PECVacRep()
        For Ivk = 0 To Klsvac.RangDerAct
            PECVacRep(Ivk) = KlsYll.PEC_VakApt(Ivk)
        Next
    End Sub

    ''' <summary>
    ''' Returns True at the first row whose current KlsYll.PEC_VakApt value differs from the
    ''' snapshot, which signals that the layout built from the snapshot no longer matches; with no
    ''' rows it returns False.
    ''' </summary>
    Public Function PECVacRep_Changed() As Boolean
        For Ivk = 0 To Klsvac.RangDerAct
            If PECVacRep(Ivk) <> KlsYll.PEC_VakApt(Ivk) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Finds the row by comparing the stored names with the late-bound Sender.name; it returns -1
    ''' when no row matches, and the handler then does nothing.
    ''' </summary>
    Private Function Index_UpDoQuoMin(ByRef Sender) As Integer
        For Ivk = 0 To Klsvac.RangDerAct
            If UpDoQuotaMin_Name(Ivk) = Sender.name Then Return Ivk
        Next
        Return -1
    End Function
    Private Function Index_UpDoQuoMax(ByRef Sender) As Integer
        For Ivk = 0 To Klsvac.RangDerAct
            If UpDoQuotaMax_Name(Ivk) = Sender.name Then Return Ivk
        Next
        Return -1
    End Function

    ''' <summary>
    ''' For a user edit of a minimum, the value is capped at TheoQuotaMax and stored in the
    ''' last-column slot. The stored maximum is raised if it is now smaller, then only this element
    ''' is saved. Example: with a theoretical max of 12 and an entry of 15, the control is reset to
    ''' 12 and 12 is stored; a stored max of 10 becomes 12 and its control is reloaded.
    ''' </summary>
    Private Sub UpDoQuotaMin_Change(ByVal sender As Object, ByVal e As System.EventArgs)
        If SaisieActive Then

            Dim NumUpDo = Index_UpDoQuoMin(sender)
            If NumUpDo > -1 Then
                ' Maps the row index to an index in KlsQty.LstQuo; -1 means there is no matching
                ' element, and the edit is ignored.
                Dim NumApt As Integer = Klsvac.IdAptDansLstVak(NumUpDo)
                If NumApt > -1 Then
                    Dim QuotTheoMax As Integer = KlsYll.TheoQuotaMax(NumApt)
                    If UpDoQuotaMin(NumUpDo).Value > QuotTheoMax Then
                        ' The guard is turned off so that writing the capped value does not
                        ' re-enter this handler as a second edit.
                        SaisieActive = False
                        UpDoQuotaMin(NumUpDo).Value = QuotTheoMax
                        SaisieActive = True
                    End If
                    KlsQty.LstQuo(NumApt).QuotaMin(DernKoyll - PremKoyll) = Convert.ToInt32(UpDoQuotaMin(NumUpDo).Value)

                    ' The check compares the two controls, but the new maximum is written to
                    ' storage first; Rafraichir_UpDoQuotaMax then copies it back into the control
                    ' with the guard off.
                    If UpDoQuotaMax(NumUpDo).Value < UpDoQuotaMin(NumUpDo).Value Then
                        KlsQty.LstQuo(NumApt).QuotaMax(DernKoyll - PremKoyll) = Convert.ToInt32(UpDoQuotaMin(NumUpDo).Value)
                        Rafraichir_UpDoQuotaMax(NumUpDo)
                    End If

                    ' Saves only the edited element; the two-way adjustment above means both of
                    ' its bounds are already consistent.
                    KlsQty.Enreg_EltQuo(KlsQty.LstQuo(NumApt))
                    If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()

                    Colorer_UpDoQuotas(NumUpDo)
                    Rafraichir_BttnQuotas()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' For a maximum, the value is capped at TheoQuotaMax first and then raised to TheoQuotaMin, so
    ''' the lower bound wins when the two conflict. Example: with a theoretical max of 10, a
    ''' theoretical min of 4 and an entry of 2, the control becomes 4. If the result falls below the
    ''' minimum, the minimum is pulled down to match.
    ''' </summary>
    Private Sub UpDoQuotaMax_Change(ByVal sender As Object, ByVal e As System.EventArgs)
        If SaisieActive Then
            Dim NumUpDo = Index_UpDoQuoMax(sender)

            If NumUpDo > -1 Then
                Dim NumApt As Integer = Klsvac.IdAptDansLstVak(NumUpDo)
                If NumApt > -1 Then
                    Dim Quotth As Integer = KlsYll.TheoQuotaMax(NumApt)
                    If UpDoQuotaMax(NumUpDo).Value > Quotth Then
                        SaisieActive = False
                        UpDoQuotaMax(NumUpDo).Value = Quotth
                        SaisieActive = True
                    End If
                    Quotth = KlsYll.TheoQuotaMin(NumApt)
                    If UpDoQuotaMax(NumUpDo).Value < Quotth Then
                        SaisieActive = False
                        UpDoQuotaMax(NumUpDo).Value = Quotth
                        SaisieActive = True
                    End If

                    ' Stored only at index DernKoyll - PremKoyll; the other slots are filled by
                    ' the prorate buttons.
                    KlsQty.LstQuo(NumApt).QuotaMax(DernKoyll - PremKoyll) = Convert.ToInt32(UpDoQuotaMax(NumUpDo).Value)
                    If UpDoQuotaMax(NumUpDo).Value < UpDoQuotaMin(NumUpDo).Value Then
                        KlsQty.LstQuo(NumApt).QuotaMin(DernKoyll - PremKoyll) = Convert.ToInt32(UpDoQuotaMax(NumUpDo).Value)
                        Rafraichir_UpDoQuotaMin(NumUpDo)
                    End If
                    KlsQty.Enreg_EltQuo(KlsQty.LstQuo(NumApt))
                    If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()

                    Colorer_UpDoQuotas(NumUpDo)
                    Rafraichir_BttnQuotas()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Updates the status indicators only for the options that are switched on; an indicator whose
    ''' option is off keeps its old image and text.
    ''' </summary>
    Private Sub Rafraichir_BttnQuotas()
        If My.Settings.OptyQuotaMax Then Colorer_BttnQuotaMax()
        If My.Settings.OptyQuotaMin Then Colorer_BttnQuotaMin()
    End Sub

    ''' <summary>
    ''' Writes the edited theme into the colour list at the current theme index and saves it. When
    ''' the form itself was the target, it recolours this form and any of the other open forms that
    ''' share the colour pair.
    ''' </summary>
    Private Sub MAJ_Thème()
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)

        ' Only the form background can be selected here, so any other value saves the theme
        ' without recolouring.
        Select Case ControlNameSelected
            Case "Form_QYS"
                Colorer_Me()
                If MorfDgt IsNot Nothing Then MorfDgt.Colorer_Me()
                If MorfDYS IsNot Nothing Then MorfDYS.Colorer_Me()
                If MorfRYS IsNot Nothing Then MorfRYS.Colorer_Me()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the palette dialog and stops if no colour was accepted. CoulForB picks whether
    ''' ChoiCoul goes to the background or the foreground colour of the selected target.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click

        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_QYS"
                    MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_QYS"
                    MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If

        ' A palette choice made without first clicking the form changes nothing and saves nothing.
        If ControlNameSelected <> "" Then MAJ_Thème()

    End Sub

    ''' <summary>
    ''' Same sequence as the first palette item, through the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_QYS"
                    MonThème.BCoulFormDgtModY.Init(ChoiCoul)
            End Select
        Else
            Select Case ControlNameSelected
                Case "Form_QYS"
                    MonThème.FCoulFormDgtModY.Init(ChoiCoul)
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()

    End Sub

    ''' <summary>
    ''' A click on the form background, rather than on a child control, is what makes the form the
    ''' target of the context-menu palettes.
    ''' </summary>
    Private Sub Morf_QYS_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ControlNameSelected = "Form_QYS"
    End Sub

    ''' <summary>
    ''' Bold text marks the option as on and italic marks it as off; the copy and prorate buttons,
    ''' the indicator, the gap label and every maximum up-down follow the setting.
    ''' </summary>
    Private Sub Rafraichir_CheckQuotaMax()
        If My.Settings.OptyQuotaMax Then
            CheckQuotaMax.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Bold)
        Else
            CheckQuotaMax.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)
        End If
        Bttn_BloraMax.Enabled = My.Settings.OptyQuotaMax
        Bttn_CalerMax.Enabled = My.Settings.OptyQuotaMax
        BttnQuotaMax.Visible = My.Settings.OptyQuotaMax
        LblEcartQuotMax.Visible = My.Settings.OptyQuotaMax

        For Ivk = 0 To Klsvac.RangDerAct
            UpDoQuotaMax(Ivk).Enabled = My.Settings.OptyQuotaMax
        Next

    End Sub

    ''' <summary>
    ''' Both help buttons open the same help page; the help form is created on first use as an MDI
    ''' child of FormParent and then reused.
    ''' </summary>
    Private Sub BttnQuotaMax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnQuotaMax.Click
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(13)
    End Sub

    Private Sub BttnQuotaMin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BttnQuotaMin.Click
        If FormAID Is Nothing Then
            FormAID = New Form_AID
            FormAID.MdiParent = FormParent
        End If
        FormAID.Voir_Aide(13)
    End Sub

    ''' <summary>
    ''' Same as the maximum version, except that "on" is shown as regular text instead of bold.
    ''' </summary>
    Private Sub Rafraichir_CheckQuotaMin()
        If My.Settings.OptyQuotaMin Then
            CheckQuotaMin.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
        Else
            CheckQuotaMin.Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Italic)
        End If

        Bttn_BloraMin.Enabled = My.Settings.OptyQuotaMin
        Bttn_CalerMin.Enabled = My.Settings.OptyQuotaMin
        BttnQuotaMin.Visible = My.Settings.OptyQuotaMin
        LblEcartQuotMin.Visible = My.Settings.OptyQuotaMin

        For Ivk = 0 To Klsvac.RangDerAct
            UpDoQuotaMin(Ivk).Enabled = My.Settings.OptyQuotaMin
        Next
    End Sub

    ''' <summary>
    ''' Turns off the guard while it sets Checked, so that the CheckedChanged handlers do not write
    ''' the settings back or notify other forms.
    ''' </summary>
    Public Sub Rafraichir_CheckQuotas()
        SaisieActive = False
        CheckQuotaMax.Checked = My.Settings.OptyQuotaMax
        CheckQuotaMin.Checked = My.Settings.OptyQuotaMin
        Rafraichir_CheckQuotaMax()
        Rafraichir_CheckQuotaMin()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' While KlsYll.TachEnCours is True, the tick is put back to the stored setting, so the option
    ''' cannot change. Otherwise the setting is saved and this panel, MorfYnt's buttons and
    ''' MorfCop's checkboxes are updated.
    ''' </summary>
    Private Sub CheckQuotaMin_change(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SaisieActive Then
            If KlsYll.TachEnCours Then
                SaisieActive = False
                CheckQuotaMin.Checked = My.Settings.OptyQuotaMin
                SaisieActive = True
            Else
                My.Settings.OptyQuotaMin = CheckQuotaMin.Checked
                Rafraichir_CheckQuotaMin()
                If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
                If MorfCop IsNot Nothing Then MorfCop.Rafraichir_CheckQuotas()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the global reference so that other code sees the form as closed.
    ''' </summary>
    Private Sub Morf_QYS_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        MorfQYS = Nothing
    End Sub

    ''' <summary>
    ''' Does nothing when there are no active entries. Otherwise it toggles the extended layout,
    ''' remembers the current position and hands reopening to Form_AIN.Ouvrir_QYS.
    ''' </summary>
    Private Sub BttnExtens_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BttnExtens.Click
        If Klsvac.RangDerAct > -1 Then
            QYSExtens = Not QYSExtens
            MemQYSLocX = Me.Location.X
            MemQYSLocY = Me.Location.Y
            Form_AIN.Ouvrir_QYS()
        End If
    End Sub

    Private Sub CheckQuotaMax_change(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SaisieActive Then
            If KlsYll.TachEnCours Then
                SaisieActive = False
                CheckQuotaMax.Checked = My.Settings.OptyQuotaMax
                SaisieActive = True
            Else
                My.Settings.OptyQuotaMax = CheckQuotaMax.Checked
                Rafraichir_CheckQuotaMax()
                If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
                If MorfCop IsNot Nothing Then MorfCop.Rafraichir_CheckQuotas()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces each entry's last-column maximum with KlsYll.VAttribAll_SurZon, lowering the
    ''' minimum if needed, and saves the whole file. Rafraichir then clamps the new values against
    ''' the theoretical bounds and redisplays them.
    ''' </summary>
    Private Sub Bttn_CalerMax_Clicked()
        Dim NumApt As Integer
        For Ivk = 0 To Klsvac.RangDerAct
            NumApt = Klsvac.IdAptDansLstVak(Ivk)
            ' The Count check skips indices that the list cannot hold, as well as -1.
            If NumApt > -1 And NumApt < KlsQty.LstQuo.Count Then
                With KlsQty.LstQuo(NumApt)
                    .QuotaMax(DernKoyll - PremKoyll) = KlsYll.VAttribAll_SurZon(NumApt)
                    If .QuotaMax(DernKoyll - PremKoyll) < .QuotaMin(DernKoyll - PremKoyll) Then .QuotaMin(DernKoyll - PremKoyll) = .QuotaMax(DernKoyll - PremKoyll)
                End With
            End If
        Next
        If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
        KlsQty.Enreg_FiQuo()
        Rafraichir()
    End Sub
    ''' <summary>
    ''' Mirror of the maximum copy: sets the minimum from VAttribAll_SurZon and raises the maximum
    ''' if it is now smaller.
    ''' </summary>
    Private Sub Bttn_CalerMin_Clicked()
        Dim NumApt As Integer
        For Ivk = 0 To Klsvac.RangDerAct
            NumApt = Klsvac.IdAptDansLstVak(Ivk)
            If NumApt > -1 And NumApt < KlsQty.LstQuo.Count Then
                With KlsQty.LstQuo(NumApt)
                    .QuotaMin(DernKoyll - PremKoyll) = KlsYll.VAttribAll_SurZon(NumApt)
                    If .QuotaMax(DernKoyll - PremKoyll) < .QuotaMin(DernKoyll - PremKoyll) Then .QuotaMax(DernKoyll - PremKoyll) = .QuotaMin(DernKoyll - PremKoyll)
                End With
            End If
        Next
        If MorfYnt IsNot Nothing Then MorfYnt.Colorer_Bttn_Che()
        KlsQty.Enreg_FiQuo()
        Rafraichir()
    End Sub

    ''' <summary>
    ''' Spreads the last-column maximum linearly over every other slot, with slot i = round(last ×
    ''' (i + 1) / (DerColLng + 1)) and midpoints rounded to even. Example: DerColLng = 3 and last =
    ''' 10 give slots 0 to 2 = 2, 5, 8 and slot 4 = 12. Slot DerColLng keeps its value, so the
    ''' displayed controls need no refresh.
    ''' </summary>
    Private Sub Bttn_BloraMax_Clicked()
        Dim NumApt As Integer
        Dim DerColLng = DernKoyll - PremKoyll
        For Ivk = 0 To Klsvac.RangDerAct
            NumApt = Klsvac.IdAptDansLstVak(Ivk)
            If NumApt > -1 And NumApt < KlsQty.LstQuo.Count Then
                For Ivc = 0 To DerColLng - 1
                    KlsQty.LstQuo(NumApt).QuotaMax(Ivc) = Math.Round(KlsQty.LstQuo(NumApt).QuotaMax(DerColLng) * (Ivc + 1) / (DerColLng + 1), MidpointRounding.ToEven)
                Next
                ' Slots after the last column, up to index 99, are extrapolated with the same
                ' ratio, so QuotaMax must hold at least 100 values; with a single column
                ' (DerColLng = 0) this gives last × (i + 1).
                For Ivc = DerColLng + 1 To 99
                    KlsQty.LstQuo(NumApt).QuotaMax(Ivc) = Math.Round(KlsQty.LstQuo(NumApt).QuotaMax(DerColLng) * (Ivc + 1) / (DerColLng + 1), MidpointRounding.ToEven)
                Next
            End If
        Next
        KlsQty.Enreg_FiQuo()
    End Sub

    ''' <summary>
    ''' Same proportional spread and extrapolation as the maximum version, applied to QuotaMin.
    ''' </summary>
    Private Sub Bttn_BloraMin_Clicked()
        Dim NumApt As Integer
        Dim DerColLng = DernKoyll - PremKoyll
        For Ivk = 0 To Klsvac.RangDerAct
            NumApt = Klsvac.IdAptDansLstVak(Ivk)
            If NumApt > -1 And NumApt < KlsQty.LstQuo.Count Then
                For Ivc = 0 To DerColLng - 1
                    KlsQty.LstQuo(NumApt).QuotaMin(Ivc) = Math.Round(KlsQty.LstQuo(NumApt).QuotaMin(DerColLng) * (Ivc + 1) / (DerColLng + 1), MidpointRounding.ToEven)
                Next
                For Ivc = DerColLng + 1 To 99
                    KlsQty.LstQuo(NumApt).QuotaMin(Ivc) = Math.Round(KlsQty.LstQuo(NumApt).QuotaMin(DerColLng) * (Ivc + 1) / (DerColLng + 1), MidpointRounding.ToEven)
                Next
            End If
        Next
        KlsQty.Enreg_FiQuo()
    End Sub
    ''' <summary>
    ''' Gives each shown name label the colour at its row index in ColorPoints; hidden rows keep
    ''' their default colours.
    ''' </summary>
    Public Sub ColorAll_LblNomDeTask()
        For Ivk = 0 To Klsvac.RangDerAct
            If PECVacRep(Ivk) Then
                With LblNomDeTask(Ivk)
                    .BackColor = ColorPoints(Ivk)
                    .ForeColor = Color.Black
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates the left block: the zone label, the extend button, the two checkboxes with their
    ''' copy and prorate buttons, and the indicators with their gap labels. It then adds one column
    ''' of controls per row. Each call adds a new set of controls to Me.Controls.
    ''' </summary>
    Public Sub Creer_GroupeTask()
        'Créer l'entete des labels NomdeTask
        LocX_NomsDeTask = Lar_Bord + Lar_LblPlusExtens + EcarDeLblQuotaZon
        ' Resets the column counter so that the first visible column starts right after the left
        ' block.
        PosX_DerNo = 0

        BttnQuot_Lar = 30 * CoeffDistAff
        BttnQuot_Hau = 24 * CoeffDistAff
        BttnQuotaMax.Size = New Size(BttnQuot_Lar, BttnQuot_Hau)
        BttnQuotaMin.Size = New Size(BttnQuot_Lar, BttnQuot_Hau)

        LblEcartQuotMax = New Label
        With LblEcartQuotMax
            .AutoSize = False
            .Font = New Font("Century", TailleFont12, FontStyle.Regular)
            .Size = New Size(BttnQuot_Lar + 14, BttnQuot_Hau)
            .Name = "LblQuotaMax"
            .TextAlign = Drawing.ContentAlignment.MiddleRight
        End With
        Me.Controls.Add(LblEcartQuotMax)

        LblEcartQuotMin = New Label
        With LblEcartQuotMin
            .AutoSize = False
            .Font = New Font("Century", TailleFont12, FontStyle.Regular)
            .Size = New Size(BttnQuot_Lar + 14, BttnQuot_Hau)
            .Name = "LblQuotamin"
            .TextAlign = Drawing.ContentAlignment.MiddleRight
        End With
        Me.Controls.Add(LblEcartQuotMin)


        LblQuotaZon = New Label
        With LblQuotaZon
            .AutoSize = False
            .Font = New Font("Century", TailleFont12, FontStyle.Regular)
            .Location = New Point(Lar_Bord, Lar_Bord + 6)
            .Size = New Size(Lar_LblPlusExtens, LblLLC_Hau)
            .Name = "LblQuotaZon"
            .TextAlign = Drawing.ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(LblQuotaZon)

        ' The extend button is right-aligned in the left block and raised by one line gap above
        ' the zone label.
        BttnExtens.Location = New System.Drawing.Point(Lar_Bord + Lar_LblPlusExtens - BttnExtens.Width, LblQuotaZon.Location.Y - InterLin)

        CheckQuotaMax = New CheckBox
        With CheckQuotaMax
            ' The fixed 15 pixels below are not scaled, unlike the InterLin gaps.
            .Location = New Point(Lar_Bord + 4, LblQuotaZon.Location.Y + LblQuotaZon.Size.Height + 2 * InterLin + 15)
            .Size = New Size(LarCheckQ, HauCheckQ)
            .Name = "CheckQMax"
            .Text = "Quota Maximum :"
            .TextAlign = Drawing.ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(CheckQuotaMax)
        AddHandler CheckQuotaMax.CheckedChanged, AddressOf CheckQuotaMax_change

        Bttn_CalerMax = New Button
        With Bttn_CalerMax
            .Location = New Point(LblQuotaZon.Location.X, CheckQuotaMax.Location.Y + CheckQuotaMax.Size.Height + InterLin)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "CalerMax"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = Drawing.ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_CalerMax.MouseClick, AddressOf Bttn_CalerMax_Clicked
        AddHandler Bttn_CalerMax.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_CalerMax)

        Bttn_BloraMax = New Button
        With Bttn_BloraMax
            .Location = New Point(LblQuotaZon.Location.X + Lar_LblPlusExtens - LarBttn, Bttn_CalerMax.Location.Y)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "ProraMax"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = Drawing.ContentAlignment.MiddleCenter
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
            .TextAlign = Drawing.ContentAlignment.MiddleLeft
        End With
        Me.Controls.Add(CheckQuotaMin)
        AddHandler CheckQuotaMin.CheckedChanged, AddressOf CheckQuotaMin_change

        Bttn_CalerMin = New Button
        With Bttn_CalerMin
            .Location = New Point(Bttn_CalerMax.Location.X, CheckQuotaMin.Location.Y + CheckQuotaMin.Size.Height + InterLin)
            .Size = New Size(LarBttn, HauBttn)
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "CalerMin"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = Drawing.ContentAlignment.MiddleCenter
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
            .FlatStyle = Windows.Forms.FlatStyle.Flat
            .Name = "ProraMin"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = Drawing.ContentAlignment.MiddleCenter
            .BackColor = Color.Gainsboro
            .ForeColor = Color.Black
        End With
        AddHandler Bttn_BloraMin.MouseClick, AddressOf Bttn_BloraMin_Clicked
        AddHandler Bttn_BloraMin.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(Bttn_BloraMin)

        ' The indicator sits a quarter of a button width inside the prorate column, 2 pixels above
        ' the checkbox row, and the gap label follows it 5 pixels to the right.
        BttnQuotaMax.Location = New Point(CInt(Bttn_BloraMax.Location.X + Math.Round(LarBttn \ 4)), CheckQuotaMax.Location.Y - 2)
        LblEcartQuotMax.Location = New Point(BttnQuotaMax.Location.X + BttnQuotaMax.Size.Width + 5, CheckQuotaMax.Location.Y)

        BttnQuotaMin.Location = New Point(BttnQuotaMax.Location.X, CheckQuotaMin.Location.Y - 2)
        LblEcartQuotMin.Location = New Point(LblEcartQuotMax.Location.X, CheckQuotaMin.Location.Y)


        ' Controls are created for hidden rows too; they stay invisible and share the X position
        ' of the next visible column, because PosX_DerNo does not advance for them.
        For Ivk = 0 To Klsvac.RangDerAct
            LblNomDeTask(Ivk) = New Label
            With LblNomDeTask(Ivk)
                .AutoSize = False
                .Location = New Point(LocX_NomsDeTask + Ecart_NomsDeTask * PosX_DerNo, LblQuotaZon.Location.Y)
                .Size = New Size(Lar_LblNomDeTask, LblLLC_Hau)
                .Name = "NomVac_" & Ivk
                .TextAlign = Drawing.ContentAlignment.MiddleCenter
                ' Uses the mapped index without the -1 check that the handlers make, so every row
                ' must map to an existing LstQuo element when this runs.
                .Text = KlsQty.LstQuo(Klsvac.IdAptDansLstVak(Ivk)).NomQuo
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(Ivk)
            End With
            Me.Controls.Add(LblNomDeTask(Ivk))

            UpDoQuotaMax(Ivk) = New NumericUpDown
            With UpDoQuotaMax(Ivk)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
                ' Vertically aligned with the maximum button row through SubEcart, and offset
                ' inside the column by PosX_UpDo.
                .Location = New Point(LblNomDeTask(Ivk).Location.X + PosX_UpDo, Bttn_CalerMax.Location.Y + SubEcart)
                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)
                .TextAlign = HorizontalAlignment.Center
                .Name = "UpDoQMax_" & Ivk
                UpDoQuotaMax_Name(Ivk) = .Name
                ' Only the Maximum is set; the Minimum stays at the NumericUpDown default of 0,
                ' and Rafraichir_UpDoQuotas skips stored values outside that range.
                .Maximum = 999
                .Visible = PECVacRep(Ivk)
            End With
            Me.Controls.Add(UpDoQuotaMax(Ivk))
            ' The handler is attached after the control is set up, so its initial property values
            ' do not raise it; the guard is also off during Construire.
            AddHandler UpDoQuotaMax(Ivk).ValueChanged, AddressOf UpDoQuotaMax_Change

            LblTheoMax(Ivk) = New Label
            With LblTheoMax(Ivk)
                .AutoSize = False
                ' The theoretical label starts Ecart_LblUpDo to the right of the up-down, and the
                ' sign label below fills the last Lar_Sig pixels of that gap.
                .Location = New Point(UpDoQuotaMax(Ivk).Location.X + Lar_UpDoQuo + Ecart_LblUpDo, UpDoQuotaMax(Ivk).Location.Y)
                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)
                .Name = "TheoMax_" & Ivk
                .TextAlign = ContentAlignment.MiddleLeft
                .Font = New Font("Century", TailleFont13, FontStyle.Regular)
                .Visible = PECVacRep(Ivk)
            End With
            Me.Controls.Add(LblTheoMax(Ivk))

            LblSupEgal(Ivk) = New Label
            With LblSupEgal(Ivk)
                .AutoSize = False
                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)
                .Location = New Point(LblTheoMax(Ivk).Location.X - Lar_Sig, LblTheoMax(Ivk).Location.Y)
                .Name = "Sup_" & Ivk
                .TextAlign = Drawing.ContentAlignment.MiddleCenter
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(Ivk)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Text = "≥"
            End With
            Me.Controls.Add(LblSupEgal(Ivk))

            UpDoQuotaMin(Ivk) = New NumericUpDown
            With UpDoQuotaMin(Ivk)
                .AutoSize = False
                .Font = New Font("Microsoft Sans Serif", TailleFont10, FontStyle.Regular)
                .Location = New Point(UpDoQuotaMax(Ivk).Location.X, Bttn_CalerMin.Location.Y + SubEcart)
                .Size = New Size(Lar_UpDoQuo, Hau_UpDoQuo)
                .TextAlign = HorizontalAlignment.Center
                .Name = "UpDoQMin_" & Ivk
                UpDoQuotaMin_Name(Ivk) = .Name
                .Maximum = 999
                .Visible = PECVacRep(Ivk)
            End With
            Me.Controls.Add(UpDoQuotaMin(Ivk))
            AddHandler UpDoQuotaMin(Ivk).ValueChanged, AddressOf UpDoQuotaMin_Change

            LblTheoMin(Ivk) = New Label
            With LblTheoMin(Ivk)
                .AutoSize = False
                .Location = New Point(LblTheoMax(Ivk).Location.X, UpDoQuotaMin(Ivk).Location.Y)
                .Size = New Size(Lar_TheoMax, Hau_UpDoQuo + 2)
                .Name = "TheoMin_" & Ivk
                .TextAlign = Drawing.ContentAlignment.MiddleLeft
                .Font = New Font("Century", TailleFont12, FontStyle.Bold)
                .Visible = PECVacRep(Ivk)
            End With
            Me.Controls.Add(LblTheoMin(Ivk))

            LblInfEgal(Ivk) = New Label
            With LblInfEgal(Ivk)
                .AutoSize = False
                .Size = New Size(Lar_Sig, Hau_UpDoQuo + 2)
                .Location = New Point(LblTheoMin(Ivk).Location.X - Lar_Sig, LblTheoMin(Ivk).Location.Y)
                .Name = "Inf_" & Ivk
                .TextAlign = Drawing.ContentAlignment.MiddleCenter
                .Font = New Font("Century", TailleFont12, FontStyle.Regular)
                .Visible = PECVacRep(Ivk)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Text = "≤"
            End With
            Me.Controls.Add(LblInfEgal(Ivk))

            ' Only visible rows take a column slot, so the visible columns pack together with no
            ' gaps.
            If PECVacRep(Ivk) Then PosX_DerNo += 1
        Next
    End Sub

    ''' <summary>
    ''' Shows the single-column text when the range has one column; otherwise it shows the column
    ''' count, for example PremKoyll = 3 and DernKoyll = 5 give 3.
    ''' </summary>
    Public Sub IniLang_QuotaZon()
        If PremKoyll = DernKoyll Then
            LblQuotaZon.Text = PourUneCol_Txt
        Else
            LblQuotaZon.Text = Lbl_pour_Txt + (DernKoyll - PremKoyll + 1).ToString + COMForm_Colonnes_Txt
        End If
    End Sub


    ''' <summary>
    ''' When MorfQAS is open, both forms get titles tagged with their own role; otherwise ModAll
    ''' decides whether this title carries the tag.
    ''' </summary>
    Public Sub IniLang()
        Me.ContextMS_QYS.Items(0).Text = COMForm_Palette1_Txt
        Me.ContextMS_QYS.Items(1).Text = COMForm_Palette2_Txt

        If MorfQAS Is Nothing Then
            If ModAll Then
                Me.Text = " " + QuotaZone_Txt & "   [ " & Form_AIN_MenuModèle_txt & " ]"
            Else
                Me.Text = "  " + QuotaZone_Txt
            End If
        Else
            Me.Text = " " + QuotaZone_Txt & "   [ " & Form_AIN_MenuModèle_txt & " ]"
            MorfQAS.Text = " " + QuotaZone_Txt & "   [ " & Form_AIN_MenuPlanning_txt & " ]"
        End If

        IniLang_QuotaZon()
        CheckQuotaMin.Text = QuotaMin_Txt
        CheckQuotaMax.Text = QuotaMax_Txt

        Bttn_CalerMin.Text = Form_AIN_Copier_Txt
        Bttn_CalerMax.Text = Form_AIN_Copier_Txt
        Bttn_BloraMin.Text = Form_AIN_Prorat_Txt
        Bttn_BloraMax.Text = Form_AIN_Prorat_Txt
    End Sub

    ''' <summary>
    ''' Shows the gap returned by KlsYll.EcartQuotaMax and picks an image: 0 for a negative gap and
    ''' 1 otherwise, plus 0, 3, 6 or 9 by CoeffDistAff band. The image list therefore holds a group
    ''' of three images per scale band; for example, scale 0.8 with a gap of -2 gives image 3.
    ''' </summary>
    Private Sub Colorer_BttnQuotaMax()
        Dim Ecart = KlsYll.EcartQuotaMax()

        LblEcartQuotMax.Text = Ecart.ToString
        If Ecart < 0 Then SubIndex = 0 Else SubIndex = 1

        With BttnQuotaMax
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
    ''' <summary>
    ''' Image 2 when KlsYll.QuotaMinTrop is True, otherwise 0 for a positive gap and 1 for zero or
    ''' less, with the same scale offsets. Example: scale 1.0 with a gap of 3 and no excess gives
    ''' image 9.
    ''' </summary>
    Private Sub Colorer_BttnQuotaMin()
        Dim Ecart = KlsYll.EcartQuotaMin()
        Dim QuotMinTrop = KlsYll.QuotaMinTrop()

        LblEcartQuotMin.Text = Ecart.ToString
        If Ecart > 0 Or QuotMinTrop Then
            If QuotMinTrop Then SubIndex = 2 Else SubIndex = 0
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
    ''' <summary>
    ''' Resets both theoretical labels of every row to black on transparent.
    ''' </summary>
    Public Sub Colorer_LblQuotaThéo()
        For Ivk = 0 To Klsvac.RangDerAct
            With LblTheoMax(Ivk)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            With LblTheoMin(Ivk)
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
        Next
    End Sub

    ''' <summary>
    ''' With WhitBG on and ExceptDistrib off, a stretched background image from BGList is used and
    ''' the labels go transparent so that it shows through; otherwise the theme colours are applied.
    ''' The gap labels and theoretical labels are black on transparent in both cases.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG And Not My.Settings.ExceptDistrib Then
            Me.BackgroundImage = BGList(My.Settings.NoBGy)
            Me.BackgroundImageLayout = ImageLayout.Stretch
            LblQuotaZon.BackColor = Color.Transparent
            CheckQuotaMin.BackColor = Color.Transparent
            CheckQuotaMax.BackColor = Color.Transparent
        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormDgtModY
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormDgtModY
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

    ''' <summary>
    ''' The extended width adds every visible column to the left block; the collapsed width keeps
    ''' only the left block. Example at scale 1 with 3 visible columns: 238 + 134 × 3 + 8 + 12 =
    ''' 660, and collapsed gives 238 + 16 = 254.
    ''' </summary>
    Public Sub Dimensionner()
        Dim LongForm As Integer
        Dim HauForm As Integer

        'Dimension de la Form
        If QYSExtens And Klsvac.RangDerAct > -1 Then
            BttnExtens.ImageIndex = 0
            LongForm = LocX_NomsDeTask + Ecart_NomsDeTask * PosX_DerNo + Lar_Bord + 12
        Else
            BttnExtens.ImageIndex = 1
            ' Above scale 1 the collapsed margin is a fixed 16 pixels; otherwise it is two scaled
            ' borders.
            If CoeffDistAff > 1 Then
                LongForm = LocX_NomsDeTask + 16
            Else
                LongForm = LocX_NomsDeTask + 2 * Lar_Bord
            End If
        End If

        ' Setting MaximumSize to the same size together with a fixed tool-window border stops the
        ' user from resizing the form.
        HauForm = Bttn_BloraMin.Location.Y + Bttn_BloraMin.Height + 52
        Me.Size = New Size(LongForm, HauForm)
        Me.MaximumSize = New Size(LongForm, HauForm)

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow

    End Sub

    ''' <summary>
    ''' White marks a row whose minimum equals its maximum; WhiteSmoke marks a row where they
    ''' differ.
    ''' </summary>
    Public Sub Colorer_UpDoQuotas(ByVal No As Integer)
        If UpDoQuotaMax(No).Value = UpDoQuotaMin(No).Value Then
            UpDoQuotaMax(No).BackColor = Color.White
            UpDoQuotaMin(No).BackColor = Color.White
        Else
            UpDoQuotaMax(No).BackColor = Color.WhiteSmoke
            UpDoQuotaMin(No).BackColor = Color.WhiteSmoke
        End If
    End Sub


    ''' <summary>
    ''' Reloads one control from storage with the guard off; Value throws if the stored number is
    ''' outside 0 to 999.
    ''' </summary>
    Public Sub Rafraichir_UpDoQuotaMin(ByVal No As Integer)
        SaisieActive = False
        UpDoQuotaMin(No).Value = KlsQty.LstQuo(Klsvac.IdAptDansLstVak(No)).QuotaMin(DernKoyll - PremKoyll)
        SaisieActive = True
    End Sub
    Public Sub Rafraichir_UpDoQuotaMax(ByVal No As Integer)
        SaisieActive = False
        UpDoQuotaMax(No).Value = KlsQty.LstQuo(Klsvac.IdAptDansLstVak(No)).QuotaMax(DernKoyll - PremKoyll)
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Copies the stored last-column values into every row's controls with the guard off. A value
    ''' outside the control's range leaves the old display, and each row's colour is updated.
    ''' </summary>
    Public Sub Rafraichir_UpDoQuotas()
        SaisieActive = False
        Dim XQA As Integer
        For XQT = 0 To Klsvac.RangDerAct
            XQA = KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMin(DernKoyll - PremKoyll)

            If XQA >= UpDoQuotaMin(XQT).Minimum And XQA <= UpDoQuotaMin(XQT).Maximum Then UpDoQuotaMin(XQT).Value = XQA
            XQA = KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMax(DernKoyll - PremKoyll)
            If XQA >= UpDoQuotaMax(XQT).Minimum And XQA <= UpDoQuotaMax(XQT).Maximum Then UpDoQuotaMax(XQT).Value = XQA
            Colorer_UpDoQuotas(XQT)

        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Fills both theoretical labels for each row, moves the stored maximum into the range
    ''' [TheoQuotaMin, TheoQuotaMax] and caps the minimum at TheoQuotaMax. It counts the rows it
    ''' changed: two or more save the whole file, and exactly one saves only that element (NoSel).
    ''' </summary>
    Public Sub Rafraichir_LblTheoQuotas()
        Dim MRep As Integer
        Dim QTH As Integer
        Dim NoSel As Integer
        Dim NbrSL As Integer = 0
        Dim MAJQuotaMaxEffectuée As Boolean


        For XQT = 0 To Klsvac.RangDerAct
            MAJQuotaMaxEffectuée = False
            ' The mapped LstQuo index is used without a -1 check, so each row must map to an
            ' existing element.
            QTH = KlsYll.TheoQuotaMax(Klsvac.IdAptDansLstVak(XQT))
            MRep = KlsYll.TheoQuotaMin(Klsvac.IdAptDansLstVak(XQT))

            With LblTheoMax(XQT)
                .Text = MRep.ToString
                If KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMax(DernKoyll - PremKoyll) > QTH Then
                    KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMax(DernKoyll - PremKoyll) = QTH
                    MAJQuotaMaxEffectuée = True
                    NoSel = XQT
                Else
                    If KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMax(DernKoyll - PremKoyll) < MRep Then
                        KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMax(DernKoyll - PremKoyll) = MRep
                        MAJQuotaMaxEffectuée = True
                        NoSel = XQT
                    End If
                End If
            End With
            With LblTheoMin(XQT)
                .Text = QTH.ToString
                If KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMin(DernKoyll - PremKoyll) > QTH Then
                    KlsQty.LstQuo(Klsvac.IdAptDansLstVak(XQT)).QuotaMin(DernKoyll - PremKoyll) = QTH
                    MAJQuotaMaxEffectuée = True
                    NoSel = XQT
                End If
            End With
            If MAJQuotaMaxEffectuée Then
                NbrSL += 1
            End If

        Next

        ' Example: if rows 0 and 2 were clamped, NbrSL = 2 and the full file is written once
        ' instead of two single-element saves.
        If NbrSL > 1 Then
            KlsQty.Enreg_FiQuo()
        Else
            If NbrSL > 0 Then KlsQty.Enreg_EltQuo(KlsQty.LstQuo(Klsvac.IdAptDansLstVak(NoSel)))
        End If
    End Sub

    ''' <summary>
    ''' Clamps the stored values first, so that the up-downs then show the clamped numbers and the
    ''' indicators reflect them.
    ''' </summary>
    Public Sub Actu_ValQuotas()
        Rafraichir_LblTheoQuotas()
        Rafraichir_UpDoQuotas()

        Rafraichir_BttnQuotas()
    End Sub

    ''' <summary>
    ''' The full refresh: the checkbox options, then the values, then the indicators.
    ''' </summary>
    Public Sub Rafraichir()
        Rafraichir_CheckQuotas()
        Actu_ValQuotas()
    End Sub

    ''' <summary>
    ''' Order matters here. The snapshot feeds layout and visibility, the controls must exist before
    ''' text, tooltips, colours and size are applied, and the size must be known before the form is
    ''' placed. Quota values are not loaded here; Rafraichir does that.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False
        INIT_PECVacRep()
        Creer_GroupeTask()
        ColorAll_LblNomDeTask()
        IniLang()
        If My.Settings.InfoBulles Then BullAide_init()
        Colorer_Me()
        Dimensionner()

        If MorfQAS IsNot Nothing Then
            ' With MorfQAS open, ModAll places this form under it; otherwise this form goes to the
            ' remembered position, and MorfQAS is moved below it and shown.
            If ModAll Then
                Me.Location = New System.Drawing.Point(MorfQAS.Location.X, MorfQAS.Location.Y + MorfQAS.Size.Height)
            Else
                Me.Location = New System.Drawing.Point(MemQYSLocX, MemQYSLocY)
                MorfQAS.Location = New System.Drawing.Point(Me.Location.X, Me.Location.Y + Me.Size.Height)
                MorfQAS.Show()
            End If

        Else
            Me.Location = New System.Drawing.Point(MemQYSLocX, MemQYSLocY)
        End If

        ' Edits are accepted only from this point on, after every control has been built and
        ' placed.
        SaisieActive = True
    End Sub

    Private Sub Morf_QYQ_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
