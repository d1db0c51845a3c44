' Shows, for each row index from 0 to LiDAllMax - 1, a target counter entered as hours and minutes
' in two NumericUpDown spinners and a label for the reached counter, plus toggle buttons above and
' below the rows. Construire must run first: it creates every runtime control, sets texts,
' tooltips, mode and theme, and only then turns on SaisieActive. A user edit in a spinner writes
' total minutes into ClsAll.CptVisOtt and CptReturn and refreshes the other open forms, while code
' that sets spinner values turns SaisieActive off so nothing is written back. Each toggle button
' flips a flag in ClsAll, recomputes the targets, redraws through AllShow and notifies the other
' forms. ControlNameSelected records the element last pressed with the mouse, so the palette menu
' knows which theme colour to change.
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Partial Public Class Form_ATT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' GetWindowDC returns a device context for the whole window, frame included, so drawing from
    ''' its origin starts at the window's outer top-left corner rather than at the client area.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function GetWindowDC(ByVal hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Every DC obtained from GetWindowDC has to be handed back through ReleaseDC with the same
    ''' window handle.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Draws a raised 3D edge over the full Width by Height of the window through the window DC.
    ''' The Graphics is disposed before ReleaseDC, so the DC is no longer in use when it is
    ''' released.
    ''' </summary>
    Public Sub Redraw3DBorder()
        Try
            Dim hdc As IntPtr = GetWindowDC(Me.Handle)
            If hdc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hdc)
                    ' Dessinez la bordure en relief (raised) autour du formulaire
                    ControlPaint.DrawBorder3D(g, New Rectangle(0, 0, Me.Width, Me.Height), Border3DStyle.Raised)
                End Using

                ' Libérer le contexte de dispositif
                ReleaseDC(Me.Handle, hdc)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every Paint of the form, so the border is drawn again after each repaint.
    ''' </summary>
    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Redraw3DBorder()
    End Sub

    ''' <summary>
    ''' Font sizes are scaled by CoeffAff and rounded by CInt. With CoeffAff = 1 they equal their
    ''' base sizes, for example 9 for TailleFont9, and every runtime control uses one of these.
    ''' </summary>
    Private TailleFont7 As Integer
    Private TailleFont8 As Integer
    Private TailleFont9 As Integer
    Private TailleFont10 As Integer
    Private TailleFont11 As Integer
    Private TailleFont12 As Integer
    Private TailleFont13 As Integer

    ''' <summary>
    ''' Display scale factor. It scales the font sizes and the small x offsets of the spinners in
    ''' Creer_GroupCpt.
    ''' </summary>
    Private CoeffAff As Single

    ''' <summary>
    ''' InitializeComponent must run first, because the designer components used later
    ''' (ContextMS_ATT, LstImages, the palette menu items) exist only after it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        CoeffAff = 1
        TailleFont7 = CInt(7 * CoeffAff)
        TailleFont8 = CInt(8 * CoeffAff)
        TailleFont9 = CInt(9 * CoeffAff)
        TailleFont10 = CInt(10 * CoeffAff)
        TailleFont11 = CInt(11 * CoeffAff)
        TailleFont12 = CInt(12 * CoeffAff)
    End Sub

    ''' <summary>
    ''' Paint handler shared by the runtime buttons. It reads Width and Height from sender through
    ''' late binding and draws a raised edge around the control's own surface in its Paint event.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Draws a bevel around a control: a light top and left edge and a darker bottom and right
    ''' edge, which get thicker as the control gets taller.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As PaintEventArgs)
        Try
            Dim Wd As Integer = sender.Width
            Dim Ht As Integer = sender.Height

            ' The second If is nested inside the first on the same line, so heights up to 20 give
            ' 1, 21 to 40 give 2 and above 40 give 3.
            Dim Epaisseur As Integer = 1 : If Ht > 20 Then Epaisseur = 2 : If Ht > 40 Then Epaisseur = 3

            With e.Graphics
                ' The gradient spans the full control height, so the colour of the light strips
                ' depends on y. The top strip is Epaisseur pixels tall and the left strip
                ' Epaisseur pixels wide.
                Using LB As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Wd, Ht), Color.White, Color.LightGray, Drawing2D.LinearGradientMode.Vertical)

                    .FillRectangle(LB, New Rectangle(0, 0, Wd - 1, Epaisseur))
                    .FillRectangle(LB, New Rectangle(0, 0, Epaisseur, Ht - 1))
                End Using
                ' The dark edge is drawn as single-pixel lines, each pair stepping one pixel
                ' inward. The two outer pairs are always drawn, so the dark edge is Epaisseur + 1
                ' pixels. For example, Wd = 100 and Ht = 30 give Epaisseur 2: rows 29, 28 and 27
                ' and columns 99, 98 and 97.
                Using LB As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Wd, Ht), Color.LightGray, Color.Gray, Drawing2D.LinearGradientMode.Vertical)
                    Using Pn As New Pen(LB)
                        .DrawLine(Pn, 0, Ht - 1, Wd, Ht - 1)
                        .DrawLine(Pn, 1, Ht - 2, Wd - 1, Ht - 2)
                        .DrawLine(Pn, Wd - 1, 0, Wd - 1, Ht - 1)
                        .DrawLine(Pn, Wd - 2, 1, Wd - 2, Ht - 2)

                        If Epaisseur > 1 Then
                            .DrawLine(Pn, 2, Ht - 3, Wd - 2, Ht - 3)

                            .DrawLine(Pn, Wd - 3, 2, Wd - 3, Ht - 3)
                        End If
                        If Epaisseur > 2 Then
                            .DrawLine(Pn, 3, Ht - 4, Wd - 3, Ht - 4)

                            .DrawLine(Pn, Wd - 4, 3, Wd - 4, Ht - 4)
                        End If
                        If Epaisseur > 3 Then
                            .DrawLine(Pn, 4, Ht - 5, Wd - 4, Ht - 5)

                            .DrawLine(Pn, Wd - 5, 4, Wd - 5, Ht - 5)
                        End If

                    End Using
                End Using
            End With
        Catch ex As Exception

        End Try

    End Sub

#Region "Bulles d'aide"

    ''' <summary>
    ''' Stays Nothing while tooltips are turned off in My.Settings.InfoBulles, and
    ''' BullAide_Visée_init exits early in that case.
    ''' </summary>
    Private BullAide As ToolTip = Nothing

    ''' <summary>
    ''' Sets the tooltip of both spinners in every row. Linear or shared mode takes precedence, and
    ''' only when neither is on does CycleMensuel choose between the monthly text and the cycle
    ''' text. The toggle handlers call it again so the text follows the current mode.
    ''' </summary>
    Public Sub BullAide_Visée_init()
        If BullAide Is Nothing Then Exit Sub
        With BullAide
            If ClsAll.ModLinear Or ClsAll.ModShared Then

                For L As Integer = 0 To LiDAllMax - 1
                    .SetToolTip(UpDoHr_CptVis(L), Compteurs_visés_zone_Txt)
                    .SetToolTip(UpDoMn_CptVis(L), Compteurs_visés_zone_Txt)
                Next
            Else
                If CycleMensuel Then
                    For L As Integer = 0 To LiDAllMax - 1
                        .SetToolTip(UpDoHr_CptVis(L), Compteurs_visés_Mens_Txt)
                        .SetToolTip(UpDoMn_CptVis(L), Compteurs_visés_Mens_Txt)
                    Next
                Else
                    For L As Integer = 0 To LiDAllMax - 1
                        .SetToolTip(UpDoHr_CptVis(L), Compteurs_visés_Cycle_Txt)
                        .SetToolTip(UpDoMn_CptVis(L), Compteurs_visés_Cycle_Txt)
                    Next
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the tooltip from scratch. The old ToolTip is disposed and the field cleared, so
    ''' when InfoBulles is off the form ends up with no tooltips at all. The delays are in
    ''' milliseconds: a tip appears after 1 s, stays 6 s, and reappears after 0.5 s when moving
    ''' between controls.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()

        BullAide = Nothing

        If My.Settings.InfoBulles Then

            BullAide = New ToolTip()
            With BullAide
                .AutoPopDelay = 6000
                .InitialDelay = 1000
                .ReshowDelay = 500
                .IsBalloon = True

                ' BullAide is already assigned at this point, so the shared spinner logic does not
                ' hit its early exit.
                BullAide_Visée_init()

                ' The reached-counter labels get the monthly text or the general text, depending
                ' on CycleMensuel.
                If CycleMensuel Then
                    For L As Integer = 0 To LiDAllMax - 1
                        .SetToolTip(Lbl_CptAtt(L), Compteurs_atteints_Mens_Txt)
                    Next
                Else
                    For L As Integer = 0 To LiDAllMax - 1
                        .SetToolTip(Lbl_CptAtt(L), Compteurs_atteints_Txt)
                    Next
                End If

                .SetToolTip(BttnZérotage, Cale_chaque_compteur_Txt)
                If CycleMensuel Then
                    .SetToolTip(BttnSelecTout, Selection_du_mois_entier_Txt)
                Else
                    .SetToolTip(BttnSelecTout, Selection_du_cycle_entier_Txt)
                End If
                .SetToolTip(BttnDebloq, Déblocage_cellules_Txt)
                .SetToolTip(BttnBloque, Blocage_cellules_Txt)

                .SetToolTip(BttnModLinear, Visées_des_compteurs_Linear)
                .SetToolTip(BttnModShared, Visées_des_compteurs_Shared)

            End With

        End If


    End Sub

#End Region

#Region "1) Lib_Phrs"

    ''' <summary>
    ''' True only while spinner changes come from the user. Setting Value raises ValueChanged, so
    ''' any code that fills the spinners sets this to False first, and the handlers then skip the
    ''' write-back into ClsAll.
    ''' </summary>
    Private SaisieActive As Boolean

    ''' <summary>
    ''' Set by the MouseDown handlers to "Form_ATT", "LblCptAtt", "LblCptVis" or "BttnModShared".
    ''' The palette handlers read it, and MAJ_Thème resets it to "".
    ''' </summary>
    Private ControlNameSelected As String

    ''' Visées des compteurs 
    Public UpDoHr_CptVis(LiDAllMax - 1) As NumericUpDown
    ''' <summary>
    ''' One element per row, indexed 0 to LiDAllMax - 1. The arrays are sized when the form instance
    ''' is created, and Creer_GroupCpt fills them with the controls.
    ''' </summary>
    Public UpDoMn_CptVis(LiDAllMax - 1) As NumericUpDown
    Private LblHr(LiDAllMax - 1) As Label

    ''' <summary>
    ''' Shows each row's reached counter as the text returned by MnsEnString.
    ''' </summary>
    Public Lbl_CptAtt(LiDAllMax - 1) As Label

#End Region

#Region "2) verrouillage"

    ''' <summary>
    ''' Disables the six runtime buttons. The spinners keep their state, and Déverrouillage reverses
    ''' exactly these six.
    ''' </summary>
    Public Sub Verrouillage()

        BttnSelecTout.Enabled = False
        BttnZérotage.Enabled = False
        BttnDebloq.Enabled = False
        BttnBloque.Enabled = False

        BttnModLinear.Enabled = False
        BttnModShared.Enabled = False

    End Sub

    Public Sub Déverrouillage()

        BttnSelecTout.Enabled = True
        BttnZérotage.Enabled = True
        BttnDebloq.Enabled = True
        BttnBloque.Enabled = True

        BttnModLinear.Enabled = True
        BttnModShared.Enabled = True

    End Sub

#End Region

#Region "3) Actions sur la visée"

    ''' <summary>
    ''' One handler serves every hour spinner, so the row is found by searching for the spinner that
    ''' has focus rather than by reading sender.
    ''' </summary>
    Private Sub UpDoHr_CptVis_Change(sender As Object, e As EventArgs)
        Dim Lin As Integer
        If SaisieActive Then
            For L As Integer = 0 To LiDAllMax - 1
                If UpDoHr_CptVis(L).Focused Then
                    Lin = L
                    Exit For
                End If
            Next
            ' While ClsAll.TachEnCours is True, the edit stays in the spinner and nothing is
            ' written to ClsAll.
            If Not ClsAll.TachEnCours Then

                ' The target is stored in minutes, for example 7 h and 30 min gives 7 * 60 + 30 =
                ' 450. The value is read from both spinners, so editing either one stores the full
                ' total.
                ClsAll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value

                ' CptReturn receives the same total as CptVisOtt.
                ClsAll.CptReturn(Lin) = ClsAll.CptVisOtt(Lin)

                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))

                End With

                ' ClsAll is updated first, then this row is recoloured, and only then are the
                ' other forms refreshed, so they read the new target.
                ClsAll.ZérotagEst()

                Colorer_CptVis(Lin)

                ' Each other form is refreshed only when its global reference is not Nothing.
                If FormANT IsNot Nothing Then FormANT.Rafraichir_EcarDeVisOtt()

                If FormDgt IsNot Nothing Then
                    FormDgt.Rafraichir_ParfEcar_X()
                    FormDgt.Rafraichir_ParfaitEcart()
                End If
                If FormDAS IsNot Nothing Then
                    FormDAS.Rafraichir_LblParfEcar_X(Lin)
                    FormDAS.Rafraichir_ParfaitEcart()

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as the hour handler, but finds the row through the focused minute
    ''' spinner.
    ''' </summary>
    Private Sub UpDoMn_CptVis_Change(sender As Object, e As EventArgs)
        Dim Lin As Integer
        If SaisieActive Then
            For L As Integer = 0 To LiDAllMax - 1
                If UpDoMn_CptVis(L).Focused Then
                    Lin = L
                    Exit For
                End If
            Next

            If Not ClsAll.TachEnCours Then

                ClsAll.CptVisOtt(Lin) = UpDoHr_CptVis(Lin).Value * 60 + UpDoMn_CptVis(Lin).Value

                ClsAll.CptReturn(Lin) = ClsAll.CptVisOtt(Lin)

                With ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lin))

                End With

                ClsAll.ZérotagEst()

                Colorer_CptVis(Lin)

                If FormANT IsNot Nothing Then FormANT.Rafraichir_EcarDeVisOtt()

                If FormDgt IsNot Nothing Then
                    FormDgt.Rafraichir_ParfEcar_X()
                    FormDgt.Rafraichir_ParfaitEcart()
                End If
                If FormDAS IsNot Nothing Then
                    FormDAS.Rafraichir_LblParfEcar_X(Lin)
                    FormDAS.Rafraichir_ParfaitEcart()

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the target-counter area as the element whose colour the palette menu will change.
    ''' </summary>
    Private Sub Lbl_CptVis_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblCptVis"
    End Sub

    ''' <summary>
    ''' Attached to every reached-counter label. MouseDown runs before the shared context menu
    ''' opens, so the palette handler knows which colour to change.
    ''' </summary>
    Private Sub Lbl_CptAtt_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "LblCptAtt"
    End Sub

#End Region

#Region "4) 2eme groupe de boutons"

    ''' <summary>
    ''' Builds one row per line. H is the row's baseline: HMrg_Bord_Pln + BttnAllLLc_Hau + Lin *
    ''' (BttnAllLLc_Hau + SautLblAll). With example values 40, 20 and a gap of 2, row 0 sits at 60
    ''' and row 1 at 82. The spinners go just above H and the reached label at H.
    ''' </summary>
    Private Sub Creer_GroupCpt()

        Dim H As Integer

        For Lin As Integer = 0 To LiDAllMax - 1

            H = HMrg_Bord_Pln + BttnAllLLc_Hau + Lin * (BttnAllLLc_Hau + SautLblAll)

            'Visée de compteur : hr
            UpDoHr_CptVis(Lin) = New NumericUpDown()
            With UpDoHr_CptVis(Lin)
                ' The height used here is the spinner's default one, since Size is assigned on the
                ' next line. dessiner places the row again from the final sizes.
                .Location = New Point(2 * CoeffAff, H - 2 - UpDoHr_CptVis(Lin).Size.Height)
                .Size = New Size(FLarUpDoHr, BttnAllLLc_Hau)
                .Name = "UpDoHr_CptVis" & Lin
                .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                ' Hours are capped at 999. Rafraichir_CptVisOtt and Rafraichir_CptVisOtt_Lin
                ' clamp to this, since NumericUpDown rejects a Value above
                ' Maximum.
                .Maximum = 999
                .Minimum = 0
                .Increment = 1
            End With
            Me.Controls.Add(UpDoHr_CptVis(Lin))
            ' The handler is attached after Maximum, Minimum and Increment are set, so that setup
            ' does not reach UpDoHr_CptVis_Change.
            AddHandler UpDoHr_CptVis(Lin).ValueChanged, AddressOf UpDoHr_CptVis_Change

            'h
            LblHr(Lin) = New Label()
            With LblHr(Lin)
                ' The ":" label sits right after the hour spinner, at the same y, and has the same
                ' height.
                .Location = New Point(3 * CoeffAff + UpDoHr_CptVis(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)
                .Size = New Size(LarLblHr, UpDoHr_CptVis(Lin).Size.Height)
                .Name = "LblHr" & Lin
                .Font = New Drawing.Font("Courier New", TailleFont9, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = ":"
            End With
            Me.Controls.Add(LblHr(Lin))

            'Visée de compteur : mn
            UpDoMn_CptVis(Lin) = New NumericUpDown()
            With UpDoMn_CptVis(Lin)
                ' The minute spinner starts where the colon label ends.
                .Location = New Point(LblHr(Lin).Location.X + LblHr(Lin).Size.Width, UpDoHr_CptVis(Lin).Location.Y)
                .Size = New Size(FLarUpDoMn, BttnAllLLc_Hau)
                .Name = "UpDoMn_CptVis" & Lin
                .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
                .TextAlign = HorizontalAlignment.Center
                ' The 0 to 59 range matches the Mod 60 used when Rafraichir_CptVisOtt_Lin fills
                ' this spinner.
                .Maximum = 59
                .Minimum = 0
                .Increment = 1
            End With
            Me.Controls.Add(UpDoMn_CptVis(Lin))
            AddHandler UpDoMn_CptVis(Lin).ValueChanged, AddressOf UpDoMn_CptVis_Change

            'Compteur atteint : lbls
            Lbl_CptAtt(Lin) = New Label()
            With Lbl_CptAtt(Lin)
                .Location = New Point(2, H)
                ' The label width comes from BttnSelecTout, so Creer_GroupHaut has to run before
                ' this method, as Construire does.
                .Size = New Size(BttnSelecTout.Size.Width - 2, LblLLC_Hau)
                .Name = "LblAtt" & Lin
                .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleCenter
                ' The labels share the palette context menu. Right-clicking one opens the menu and
                ' also raises MouseDown, which records "LblCptAtt".
                .ContextMenuStrip = ContextMS_ATT

            End With
            AddHandler Lbl_CptAtt(Lin).MouseDown, AddressOf Lbl_CptAtt_MouseDown
            Me.Controls.Add(Lbl_CptAtt(Lin))
        Next
    End Sub

#End Region

#Region "4) 1er groupe de boutons"

    ''' <summary>
    ''' Created and positioned in Creer_GroupHaut, and enabled or disabled together by Verrouillage
    ''' and Déverrouillage.
    ''' </summary>
    Private BttnZérotage As Button
    Private BttnBloque As Button
    Private BttnDebloq As Button
    Private BttnSelecTout As Button

    ''' <summary>
    ''' While a mode is active its button shows the shared "return" text, otherwise its own label.
    ''' The Zérotage and mode buttons follow the same pattern.
    ''' </summary>
    Private Sub Rafraichir_BttnSelecTout()
        If ClsAll.SelecTout Then BttnSelecTout.Text = COMForm_Retour_Txt _
        Else BttnSelecTout.Text = FormATT_BttnSelecTout_Txt
    End Sub

    ''' <summary>
    ''' When active, the button is white with black text and a 1-pixel flat border. Otherwise it
    ''' takes the theme's selection colours and has no border.
    ''' </summary>
    Public Sub Afficher_BttnSelecTout()
        With BttnSelecTout
            If ClsAll.SelecTout Then
                .BackColor = Color.White
                .ForeColor = Color.Black

                .FlatAppearance.BorderSize = 1
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnZoneSel
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnZoneSel

                .FlatAppearance.BorderSize = 0
            End If
        End With
        Rafraichir_BttnSelecTout()
    End Sub

    ''' <summary>
    ''' Toggles selection of the whole range. Turning it on saves the current PremKoall and
    ''' DernKoall in the Old pair and, unless the cycle is partial, resets the return range from
    ''' ClsBlp before selecting it. Turning it off restores the saved pair.
    ''' </summary>
    Private Sub BttnSelecTout_Clicked()
        ClsAll.SelecTout = Not ClsAll.SelecTout

        If ClsAll.SelecTout Then
            OldPremKoall = PremKoall
            OldDernKoall = DernKoall

            If Not ClsAll.CyclePartiel Then
                ClsAll.PreColRet = ClsBlp.PreColOtt
                ClsAll.DerColRet = ClsBlp.DerColOtt

            End If
            PremKoall = ClsAll.PreColRet
            DernKoall = ClsAll.DerColRet
        Else
            ' The highlight is erased while PremKoall and DernKoall still hold the whole range, so
            ' it is removed before the range is restored.
            FormAll.Effacer_ZoneSelect(PremKoall, DernKoall)

            PremKoall = OldPremKoall
            DernKoall = OldDernKoall

            ' A restored range that reaches past DerColRet collapses to that single column. For
            ' example, a saved 5 to 12 with DerColRet = 10 becomes 10 to 10.
            If PremKoall > ClsAll.DerColRet Or DernKoall > ClsAll.DerColRet Then
                PremKoall = ClsAll.DerColRet
                DernKoall = ClsAll.DerColRet
            End If
        End If
        ' The new range is framed and coloured first. The shared or linear targets are recomputed
        ' from it before INIT_VacAdispo runs and before the other forms refresh, so they all see
        ' the same range.
        CadreColForAll(PremKoall, DernKoall)

        Afficher_BttnSelecTout()
        FormAll.Colorer_ZoneSelect()

        If ClsAll.ModShared Then ClsAll.CptVisOtt_EstCptShared()
        If ClsAll.ModLinear Then ClsAll.CptVisOtt_EstCptLinear()

        ClsAll.INIT_VacAdispo()

        If FormANT IsNot Nothing Then
            FormANT.Colorer_Bttn_Che()
            FormANT.AllRefresh()
        End If

        FormATT.AllRefresh()

        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()
        If FormPar IsNot Nothing Then FormPar.Rafraichir_BilanCours(False)
        If FormDAS IsNot Nothing Then FormDAS.Rafraichir_GroupeVADVisOtt()
        If FormQAS IsNot Nothing Then

            FormQAS.IniLang_QuotaZon()
            FormQAS.Actu_ValQuotas()

        End If

        ' Runs last, with the final range.
        FormAll.ContrôlZon_LLcPln(PremKoall, DernKoall)

    End Sub

    ''' <summary>
    ''' Applies DebloqBloq_Cellule with False to every column from PremKoall to DernKoall in each
    ''' row where ClsAll.DgtLib is True. BttndeBloq_Clicked does the same with True. If PremKoall is
    ''' greater than DernKoall, the inner loop runs zero times.
    ''' </summary>
    Private Sub BttnBloque_Clicked()

        For Lin As Integer = 0 To LiDAllMax - 1
            If ClsAll.DgtLib(Lin) Then
                For Col As Integer = PremKoall To DernKoall
                    ClsAll.DebloqBloq_Cellule(Col, Lin, False)
                Next
            End If
        Next

        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()

    End Sub

    Private Sub BttndeBloq_Clicked()

        For Lin As Integer = 0 To LiDAllMax - 1
            If ClsAll.DgtLib(Lin) Then
                For Col As Integer = PremKoall To DernKoall
                    ClsAll.DebloqBloq_Cellule(Col, Lin, True)
                Next
            End If
        Next
        If FormDgt IsNot Nothing Then FormDgt.VAptitudes()

    End Sub

    Private Sub Rafraichir_BttnZérotage()
        If ClsAll.Zérotage Then BttnZérotage.Text = COMForm_Retour_Txt _
        Else BttnZérotage.Text = FormATT_BttnZérotage_Txt
    End Sub

    ''' <summary>
    ''' When Zérotage is on, the button takes the colours used for normal rows whose
    ''' VisOtt_isCompOtt test is True. Otherwise it takes the reached-label colours.
    ''' </summary>
    Private Sub Afficher_BttnZérotage()
        With BttnZérotage
            If ClsAll.Zérotage Then

                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis

            Else

                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt

            End If
        End With

        Rafraichir_BttnZérotage()
    End Sub


    ''' <summary>
    ''' Refreshes the colours and texts of the three mode buttons together. AllRefresh calls it.
    ''' </summary>
    Private Sub Rafraichir_Bttn_SwitcheVisée()
        Afficher_BttnZérotage()
        Afficher_BttnModLinear()
        Afficher_BttnModShared()

    End Sub

    ''' <summary>
    ''' Does nothing when there are no rows. Turning Zérotage on sets each target to the growth of
    ''' ComptT across the range: the value at column DerColOtt minus the value at column PreColOtt -
    ''' 1. For example, 1200 - 900 gives 300 minutes, which shows as 5 h 00.
    ''' </summary>
    Private Sub BttnZérotage_Clicked()
        If LiDAllMax > 0 Then
            ClsAll.Zérotage = Not ClsAll.Zérotage

            If ClsAll.Zérotage Then
                For Lin As Integer = 0 To LiDAllMax - 1
                    ClsAll.CptVisOtt(Lin) = ClsAll.LLcPln(ClsBlp.DerColOtt, Lin).ComptT - ClsAll.LLcPln(ClsBlp.PreColOtt - 1, Lin).ComptT
                Next

                ' Zérotage also switches off the shared and linear modes.
                ClsAll.ModLinear = False
                ClsAll.ModShared = False

            Else
                ' Leaving Zérotage hands the targets back to ClsAll.CptVisOtt_Return.
                ClsAll.CptVisOtt_Return()
            End If

            ' Spinners and colours are redrawn before the title and tooltips are updated, and
            ' before the other forms are notified.
            Appliquer_ModeVisée()

            FormAll.Rafraichir_Titre()
            BullAide_Visée_init()

            If FormDgt IsNot Nothing Then
                FormDgt.VAptitudes()
                FormDgt.Colorer_LblParfEcart()
            End If
            If FormDAS IsNot Nothing Then
                FormDAS.Rafraichir_GroupeMAD()
                FormDAS.ColorAll_LblParfEcart_X()
                FormDAS.Colorer_LblParfEcart()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds the top group. BttnSelecTout spans the form width minus 18. Below it sit the lock and
    ''' unlock buttons, each half that width minus 2, with the unlock button right-aligned to
    ''' BttnSelecTout's right edge. For example, a form width of 120 gives 102, then 49 each, with
    ''' the unlock button at x = 1 + 102 - 49 = 54. All four buttons stay hidden when LiDAllMax is
    ''' 0.
    ''' </summary>
    Private Sub Creer_GroupHaut()

        'Tout
        BttnSelecTout = New Button()
        With BttnSelecTout
            .Location = New Point(1, 1)
            .Size = New Size(Me.Size.Width - 18, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .Name = "Tout"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Regular)
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = LiDAllMax > 0
        End With
        ' The actions are wired to MouseClick, which fires only for mouse clicks, so pressing
        ' Space or Enter on a focused button does not trigger them.
        AddHandler BttnSelecTout.MouseClick, Sub() BttnSelecTout_Clicked()
        AddHandler BttnSelecTout.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnSelecTout)

        'Bloq
        BttnBloque = New Button()
        With BttnBloque
            .Location = New Point(1, Hmrg_Bord_BttnPrs + 1)
            ' The division produces a Double, which is converted to Integer by rounding when the
            ' Size is built.
            .Size = New Size(BttnSelecTout.Size.Width / 2 - 2, BttnPrs_Hau)
            .Name = "BttnBloq"
            ' Images 0 and 1 of LstImages mark locking and unlocking.
            .ImageList = LstImages

            .ImageIndex = 0
            .BackColor = Color.White
            .ForeColor = Color.White
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White
            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnBloque.MouseClick, Sub() BttnBloque_Clicked()
        AddHandler BttnBloque.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnBloque)
        'DéBloq
        BttnDebloq = New Button()
        With BttnDebloq
            .Location = New Point(BttnSelecTout.Location.X + BttnSelecTout.Width - BttnBloque.Width, BttnBloque.Location.Y)
            .Size = New Size(BttnBloque.Width, BttnBloque.Height)
            .Name = "BttnDBloq"
            .Font = New Drawing.Font("Courier New", TailleFont8, FontStyle.Regular)
            .ImageList = LstImages

            .ImageIndex = 1
            .BackColor = Color.White
            .ForeColor = Color.White
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.MouseDownBackColor = Color.White
            .FlatAppearance.MouseOverBackColor = Color.White

            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnDebloq.MouseClick, Sub() BttndeBloq_Clicked()
        AddHandler BttnDebloq.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnDebloq)

        'Zérotage
        BttnZérotage = New Button()
        With BttnZérotage
            .Location = New Point(1, HMrg_Bord_LblJrs)
            .Size = New Size(BttnSelecTout.Size.Width, LblOtt_Hau)
            .FlatStyle = FlatStyle.Flat

            .Name = "BttnZéro"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
            .TextAlign = ContentAlignment.TopCenter
            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnZérotage.MouseClick, Sub() BttnZérotage_Clicked()
        AddHandler BttnZérotage.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnZérotage)
    End Sub

#End Region

#Region "4) 3eme groupe de boutons"

    ''' <summary>
    ''' Created in Creer_GroupeModeVisées, below the last row.
    ''' </summary>
    Private BttnModShared As Button
    Private BttnModLinear As Button


    Public Sub Rafraichir_BttnModShared()
        With BttnModShared
            If ClsAll.ModShared Then .Text = COMForm_Retour_Txt _
            Else .Text = FormATT_BttnModShared_Txt
        End With
    End Sub

    Private Sub Afficher_BttnModShared()

        With BttnModShared
            If ClsAll.ModShared Then

                .BackColor = Color.White
                .ForeColor = Color.Black

            Else

                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTVisShared

            End If
        End With
        Rafraichir_BttnModShared()
    End Sub

    ''' <summary>
    ''' Toggles shared mode. Turning it on makes ClsAll compute shared targets, and turning it off
    ''' restores the targets through CptVisOtt_Return. The flag is flipped without touching
    ''' ModLinear or Zérotage, and Colorer_CptVis gives shared mode priority over linear when both
    ''' are set.
    ''' </summary>
    Private Sub BttnModShared_Clicked()

        ClsAll.ModShared = Not ClsAll.ModShared

        If ClsAll.ModShared Then
            ClsAll.CptVisOtt_EstCptShared()
        Else
            ClsAll.CptVisOtt_Return()
        End If

        Appliquer_ModeVisée()

        FormAll.Rafraichir_Titre()
        BullAide_Visée_init()

        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_ParfEcar_X()
            FormDgt.Rafraichir_ParfaitEcart()
        End If
        If FormDAS IsNot Nothing Then
            FormDAS.Rafraichir_AllLblParfEcar_X()
            FormDAS.Rafraichir_ParfaitEcart()
        End If



    End Sub

    Public Sub Rafraichir_BttnModLinear()
        With BttnModLinear
            If ClsAll.ModLinear Then .Text = COMForm_Retour_Txt _
            Else .Text = FormATT_BttnModLinear_Txt
        End With
    End Sub

    ''' <summary>
    ''' When active, the button is white with black text. Otherwise it uses the form's theme
    ''' colours, the same colours given to the spinners in linear mode.
    ''' </summary>
    Private Sub Afficher_BttnModLinear()

        With BttnModLinear
            If ClsAll.ModLinear Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
            End If
        End With
        Rafraichir_BttnModLinear()
    End Sub

    ''' <summary>
    ''' Works the same way as the shared toggle, but uses ModLinear and CptVisOtt_EstCptLinear.
    ''' </summary>
    Private Sub BttnModLinear_Clicked()

        ClsAll.ModLinear = Not ClsAll.ModLinear

        If ClsAll.ModLinear Then
            ClsAll.CptVisOtt_EstCptLinear()
        Else
            ClsAll.CptVisOtt_Return()
        End If

        Appliquer_ModeVisée()

        FormAll.Rafraichir_Titre()
        BullAide_Visée_init()

        If FormDgt IsNot Nothing Then
            FormDgt.Rafraichir_ParfEcar_X()
            FormDgt.Rafraichir_ParfaitEcart()
        End If
        If FormDAS IsNot Nothing Then
            FormDAS.Rafraichir_AllLblParfEcar_X()
            FormDAS.Rafraichir_ParfaitEcart()
        End If


    End Sub
    ''' <summary>
    ''' Only the shared button records itself for the palette, and it is also the only mode button
    ''' with the context menu.
    ''' </summary>
    Private Sub BttnModShared_MouseDown(sender As Object, e As MouseEventArgs)
        ControlNameSelected = "BttnModShared"
    End Sub

    ''' <summary>
    ''' The shared button sits at HMrg_Bord_Pln - 2 + LiDAllMax * (BttnAllLLc_Hau + SautLblAll),
    ''' just past the last row, and the linear button sits 1 pixel below it. dessiner repeats the
    ''' same formula.
    ''' </summary>
    Private Sub Creer_GroupeModeVisées()


        'Shared
        BttnModShared = New Button()
        With BttnModShared
            .Location = New Point(1, HMrg_Bord_Pln - 2 + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))
            .Size = New Size(Me.Size.Width - 18, BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "BttnSha"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter
            .ContextMenuStrip = ContextMS_ATT

            ' BttnModShared is already assigned at this point, so Afficher_BttnModShared can set
            ' its colours and text inside the With block.
            Afficher_BttnModShared()

            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnModShared.MouseClick, Sub() BttnModShared_Clicked()
        AddHandler BttnModShared.MouseDown, AddressOf BttnModShared_MouseDown
        AddHandler BttnModShared.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnModShared)

        BttnModLinear = New Button()
        With BttnModLinear
            .Location = New Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)
            .Size = New Size(Me.Size.Width - 18, BttnPrs_Hau)
            .FlatStyle = FlatStyle.Flat
            .Name = "BttnLin"
            .Font = New Font("Courier New", TailleFont9, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleCenter

            ' These starting colours last only until Afficher_BttnModLinear runs, through
            ' Appliquer_ModeVisée or Rafraichir_Thème, both called by Construire.
            .BackColor = Color.LightSlateGray
            .ForeColor = Color.LightGoldenrodYellow
            .Visible = LiDAllMax > 0
        End With
        AddHandler BttnModLinear.MouseClick, Sub() BttnModLinear_Clicked()
        AddHandler BttnModLinear.Paint, AddressOf Bttn_Paint3D
        Me.Controls.Add(BttnModLinear)

    End Sub

    ''' Colorer les champs de saisi
    Public Sub Colorer_CptVis(Lin As Integer)

        ' Colour precedence for a row's spinners: a reinforced row (DgtRen) first, then Zérotage,
        ' shared mode, linear mode, and finally normal mode. Normal mode splits on
        ' VisOtt_isCompOtt.
        If Not ClsAll.DgtRen(Lin) Then
            If ClsAll.Zérotage Then
                With UpDoHr_CptVis(Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End With
                With UpDoMn_CptVis(Lin)
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                End With
            Else

                If ClsAll.ModShared Then
                    With UpDoHr_CptVis(Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTVisShared
                    End With
                    With UpDoMn_CptVis(Lin)
                        .BackColor = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                        .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTVisShared
                    End With
                Else


                    If ClsAll.ModLinear Then
                        With UpDoHr_CptVis(Lin)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        End With
                        With UpDoMn_CptVis(Lin)
                            .BackColor = QlsClr.ThèmEnCours.BCoulFormAll
                            .ForeColor = QlsClr.ThèmEnCours.FCoulFormAll
                        End With
                    Else
                        'En mode Normal
                        If ClsAll.VisOtt_isCompOtt(Lin) Then
                            With UpDoHr_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                            End With
                            With UpDoMn_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                            End With
                        Else

                            With UpDoHr_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLibreVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLibreVis
                            End With
                            With UpDoMn_CptVis(Lin)
                                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLibreVis
                                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLibreVis
                            End With
                        End If
                    End If
                End If
            End If
        Else
            With UpDoHr_CptVis(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End With
            With UpDoMn_CptVis(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End With
        End If

        ' Reinforced rows also have their spinners and colon label disabled, so their targets
        ' cannot be edited.
        UpDoHr_CptVis(Lin).Enabled = Not ClsAll.DgtRen(Lin)
        LblHr(Lin).Enabled = Not ClsAll.DgtRen(Lin)
        UpDoMn_CptVis(Lin).Enabled = Not ClsAll.DgtRen(Lin)
    End Sub

    Public Sub ColorAll_CptVis()
        For Lin As Integer = 0 To LiDAllMax - 1
            Colorer_CptVis(Lin)
        Next
    End Sub

    ''' Colorer compteurs visés et atteints

    Public Sub Pointer_Ligne(Lin As Integer)
        ' Indices outside 0 to LiDAllMax - 1, such as -1, are ignored. The highlight uses the axis
        ' colours from My.Settings rather than the theme, and the next Colorer_CptVis or
        ' Colorer_CptAtt call on that row replaces it.
        If Lin > -1 And Lin < LiDAllMax Then

            With Lbl_CptAtt(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            With UpDoHr_CptVis(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With
            With UpDoMn_CptVis(Lin)
                .BackColor = My.Settings.BCoulAxes
                .ForeColor = My.Settings.FCoulAxes
            End With

        End If
    End Sub

    ''' <summary>
    ''' Reinforced rows share the reinforcement colour used by the spinners. All other rows get the
    ''' reached-label colours.
    ''' </summary>
    Public Sub Colorer_CptAtt(Lin As Integer)
        If ClsAll.DgtRen(Lin) Then
            With Lbl_CptAtt(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            End With
        Else
            With Lbl_CptAtt(Lin)
                .BackColor = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End With
        End If

    End Sub

    Public Sub ColorAll_CptAtt()
        For Lin As Integer = 0 To LiDAllMax - 1
            Colorer_CptAtt(Lin)
        Next
    End Sub

    ''' Afficher compteurs visés et atteints
    Public Sub Rafraichir_CptVisOtt_Lin(Lin As Integer)
        ' Writes a stored total back into the spinners. For example, 450 gives 7 h and 30 min. A
        ' total of 61000 would give 1016 hours, above the limit, so the hour spinner shows 999
        ' while the minutes still show 61000 Mod 60 = 40.
        SaisieActive = False
        If ClsAll.CptVisOtt(Lin) \ 60 <= UpDoHr_CptVis(Lin).Maximum Then
            UpDoHr_CptVis(Lin).Value = ClsAll.CptVisOtt(Lin) \ 60
        Else
            UpDoHr_CptVis(Lin).Value = UpDoHr_CptVis(Lin).Maximum
        End If
        UpDoMn_CptVis(Lin).Value = ClsAll.CptVisOtt(Lin) Mod 60
        SaisieActive = True
    End Sub

    Public Sub Rafraichir_CptVisOtt()
        SaisieActive = False
        For Lin As Integer = 0 To LiDAllMax - 1
            Rafraichir_CptVisOtt_Lin(Lin)
        Next
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Fills the labels from ClsAll.Cpt_AttOtt, while Rafraichir_CptTryAtt fills them from
    ''' CptTry_AttOtt. Whichever runs last decides what is shown.
    ''' </summary>
    Public Sub Rafraichir_CptAtt()
        For L As Integer = 0 To LiDAllMax - 1
            Lbl_CptAtt(L).Text = MnsEnString(ClsAll.Cpt_AttOtt(L))
        Next

    End Sub

    Public Sub Rafraichir_CptTryAtt()
        For L As Integer = 0 To LiDAllMax - 1
            Lbl_CptAtt(L).Text = MnsEnString(ClsAll.CptTry_AttOtt(L))
        Next
    End Sub
#End Region

#Region "5) AllMontrer"

    ''' <summary>
    ''' The Rafraichir methods set values and the Colorer methods set colours. The Montrer and
    ''' AllShow methods chain the two.
    ''' </summary>
    Public Sub Montrer_CptAtt()
        Rafraichir_CptAtt()
        ColorAll_CptAtt()
    End Sub

    Public Sub Montrer_CptVisOtt()
        Rafraichir_CptVisOtt()
        ColorAll_CptVis()
    End Sub

    ''' <summary>
    ''' Refreshes button states, spinner values and reached labels without recolouring the rows.
    ''' AllShow adds the colours.
    ''' </summary>
    Public Sub AllRefresh()
        Rafraichir_Bttn_SwitcheVisée()
        Rafraichir_CptVisOtt()
        Rafraichir_CptAtt()
    End Sub

    Public Sub AllShow()
        AllRefresh()
        ColorAll_CptVis()
        ColorAll_CptAtt()
    End Sub

    ''' <summary>
    ''' Every mode change goes through here, so this form and the deviation display in FormANT are
    ''' redrawn together.
    ''' </summary>
    Private Sub Appliquer_ModeVisée()
        AllShow()
        If FormANT IsNot Nothing Then FormANT.Montrer_EcarDeVisOtt()
    End Sub

#End Region

#Region "6) Construction"

    ''' <summary>
    ''' Context menu items 0 and 1 are the two palette entries. The buttons must already exist, so
    ''' Construire calls this after creating them.
    ''' </summary>
    Public Sub IniLang()

        Me.Text = " " & FormATT_MainTit_Txt

        ContextMS_ATT.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_ATT.Items(1).Text = COMForm_Palette2_Txt

        Rafraichir_BttnZérotage()
        Rafraichir_BttnModLinear()
        Rafraichir_BttnModShared()
        Rafraichir_BttnSelecTout()
    End Sub

    ''' <summary>
    ''' Repositions an existing layout without creating controls. The form is hidden while controls
    ''' move, and equal MinimumSize and MaximumSize fix its size. Rows sit 1 pixel lower than in
    ''' Creer_GroupCpt, and the x positions are fixed offsets that CoeffAff does not scale.
    ''' </summary>
    Public Sub dessiner()
        Me.Visible = False

        Size = New Size(LarFormATT, HauFormALL)
        MaximumSize = New Size(LarFormATT, HauFormALL)
        MinimumSize = New Size(LarFormATT, HauFormALL)

        Dim Fait As Object
        For Lin As Integer = 0 To LiDAllMax - 1
            Fait = 1 + HMrg_Bord_Pln + BttnAllLLc_Hau + Lin * (BttnAllLLc_Hau + SautLblAll)

            ''Coté Gauche
            UpDoHr_CptVis(Lin).Location = New Point(2, Fait - 2 - UpDoHr_CptVis(Lin).Size.Height)
            LblHr(Lin).Location = New Point(3 + FLarUpDoHr, UpDoHr_CptVis(Lin).Location.Y)
            UpDoMn_CptVis(Lin).Location = New Point(4 + FLarUpDoHr + LarLblHr, UpDoHr_CptVis(Lin).Location.Y)


            ''CptAtt

            Lbl_CptAtt(Lin).Location = New Point(2, Fait)
            ' Reached labels are hidden while My.Settings.FormAllReduct is on.
            Lbl_CptAtt(Lin).Visible = Not My.Settings.FormAllReduct

        Next

        BttnModShared.Location = New Point(1, HMrg_Bord_Pln - 2 + LiDAllMax * (BttnAllLLc_Hau + SautLblAll))
        BttnModLinear.Location = New Point(1, BttnModShared.Location.Y + BttnModShared.Size.Height + 1)


        Me.Visible = True
    End Sub

    ''' <summary>
    ''' Sets up the form once, in a fixed order. The form is sized and placed right of FormAll at
    ''' the top of the screen. The top group is created before the rows, which take their width from
    ''' BttnSelecTout, and the mode buttons go last. Texts, tooltips, values, mode and theme follow.
    ''' SaisieActive stays False throughout, so filling the spinners writes nothing back.
    ''' </summary>
    Public Sub Construire()
        SaisieActive = False

        Size = New Size(LarFormATT, HauFormALL)
        MaximumSize = New Size(LarFormATT, HauFormALL)
        MinimumSize = New Size(LarFormATT, HauFormALL)

        Location = New Point(FormAll.Location.X + FormAll.Size.Width, 0)

        Creer_GroupHaut()

        Creer_GroupCpt()
        Creer_GroupeModeVisées()


        For L As Integer = 0 To LiDAllMax - 1
            Lbl_CptAtt(L).Visible = Not My.Settings.FormAllReduct
        Next

        IniLang()

        ' BullAide_init checks InfoBulles itself as well, so this outer test only skips the call.
        If My.Settings.InfoBulles Then
            BullAide_init()
        End If

        Appliquer_ModeVisée()

        Rafraichir_Thème()

        SaisieActive = True
    End Sub

#End Region

#Region "7) Thème : couleurs changeantes"

    ''' <summary>
    ''' Clearing the global reference makes the IsNot Nothing checks elsewhere skip this form once
    ''' it is closed.
    ''' </summary>
    Private Sub Form_ATT_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FormATT = Nothing
    End Sub

    ''' <summary>
    ''' With the white-background setting on, the form tiles the background image at index NoBGa and
    ''' the colon labels become transparent with black text. Otherwise the form and the colon labels
    ''' take the theme's form colours.
    ''' </summary>
    Public Sub Colorer_Me()
        If My.Settings.WhitBG Then
            Me.BackgroundImage = BGList(My.Settings.NoBGa)
            Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile

            For L As Integer = 0 To LiDAllMax - 1
                With LblHr(L)
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                End With

            Next

        Else
            Me.BackgroundImage = Nothing
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormAll
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormAll

            For L As Integer = 0 To LiDAllMax - 1
                With LblHr(L)
                    .BackColor = Me.BackColor
                    .ForeColor = Me.ForeColor
                End With
            Next

        End If
    End Sub

    ''' <summary>
    ''' Reapplies every theme-driven colour on this form, then repaints it.
    ''' </summary>
    Public Sub Rafraichir_Thème()

        Colorer_Me()
        ColorAll_CptVis()
        ColorAll_CptAtt()
        Afficher_BttnZérotage()
        Afficher_BttnModShared()
        Afficher_BttnModLinear()
        Afficher_BttnSelecTout()

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Stores the edited theme MonThème at the current theme index and saves it. Only the parts
    ''' that use the changed colour are then recoloured. The form colour is shared with FormAll and
    ''' the other forms, so "Form_ATT" recolours them too. The selection is cleared afterwards, so a
    ''' later palette choice needs a new mouse press.
    ''' </summary>
    Private Sub MAJ_Thème()
        QlsClr.lstClr(QlsClr.Id_Thème) = MonThème
        QlsClr.Enreg_EltClr(MonThème)

        Select Case ControlNameSelected
            Case "Form_ATT"
                Colorer_Me()

                FormAll.Colorer_Me()
                FormAll.ColorAll_BttnLLc()
                FormAll.ColorAll_LblLLc()

                If FormANT IsNot Nothing Then FormANT.Colorer_Me()

                If FormLLa IsNot Nothing Then FormLLa.Colorer_Me()
                If FormIMP IsNot Nothing Then FormIMP.Colorer_Me()

            Case "LblCptVis"
                ColorAll_CptVis()
                If FormANT IsNot Nothing Then FormANT.ColorAll_Bttn_EcarDeVis()
                If FormDgt IsNot Nothing Then FormDgt.Colorer_PanelVisOtt()
            Case "LblCptAtt"
                ColorAll_CptAtt() : ColorAll_CptVis() : Afficher_BttnZérotage()
                ' While Zérotage is on, the FormANT deviation buttons keep their colours.
                If Not ClsAll.Zérotage Then
                    If FormANT IsNot Nothing Then FormANT.ColorAll_Bttn_EcarDeVis()
                End If
            Case "BttnModShared"
                Afficher_BttnModShared()
                If ClsAll.ModShared Then ColorAll_CptVis()
        End Select
        ControlNameSelected = ""
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the first palette and stops if the user cancels. CoulForB selects the background or
    ''' the foreground field, and the recorded element selects the theme entry. "LblCptVis" maps to
    ''' the colour used for normal-mode spinners and for the active Zérotage button. MAJ_Thème runs
    ''' only when an element is recorded.
    ''' </summary>
    Private Sub PAL1_TSMI_Click(sender As Object, e As EventArgs) Handles PAL1_TSMI.Click

        Form_AIN.OpenDialogPAL1()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.BCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.BCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        Else

            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.FCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.FCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()

    End Sub

    ''' <summary>
    ''' Behaves like the first palette handler, but opens the second palette dialog.
    ''' </summary>
    Private Sub PAL2_TSMI_Click(sender As Object, e As EventArgs) Handles PAL2_TSMI.Click

        Form_AIN.OpenDialogPAL2()
        If Not Form_AIN.PaletteOk Then Exit Sub

        If CoulForB Then
            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.BCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.BCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.BCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.BCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        Else

            Select Case ControlNameSelected
                Case "Form_ATT"
                    MonThème.FCoulFormAll.Init(ChoiCoul)
                Case "LblCptVis"
                    MonThème.FCoulFormANTEcarDeVis.Init(ChoiCoul)
                Case "LblCptAtt"
                    MonThème.FCoulFormATTLblCptAtt.Init(ChoiCoul)
                Case "BttnModShared"
                    MonThème.FCoulFormATTVisShared.Init(ChoiCoul)
            End Select
        End If

        If ControlNameSelected <> "" Then MAJ_Thème()

    End Sub

#End Region

    ''' <summary>
    ''' Fires only for presses on the form's own surface, not on child controls, and records the
    ''' form background as the palette target.
    ''' </summary>
    Private Sub Form_ATT_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        ControlNameSelected = "Form_ATT"
    End Sub
End Class
