' Sets up the option window: the constructor builds its look, then sets texts, fonts, tooltips and
' window size from the settings of the current mode. ModAll chooses between the A and Y families
' of settings throughout, so the same controls serve both modes. The constructor's order matters:
' MenuDeep is computed before IniLang reads it, and fonts are applied before control heights are
' copied from the resized spin boxes. ReCadrage relies on Extens and sepInter, which the
' constructor assigns, to choose which panels show and to size the window around them.
' BullAide_init rebuilds the shared BullAide tooltip, which BullAide_Bifur and BullAide_Relance
' fill in only when it exists.
Imports WindowsApplication.LBase
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D

Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form


#Region "Déclarations Variables privées"

    '------------------------------------------------------------------------------
    'Address l'aide contextuel
    '------------------------------------------------------------------------------

    '------------------------------------------------------------------------------
    'Pour savoir si on utilise le menu version compact ou version Deep
    '------------------------------------------------------------------------------


    '------------------------------------------------------------------------------
    'Sauvegardes des valeurs des combobox au moment d'un passage sur ModPartiel
    '------------------------------------------------------------------------------


    '------------------------------------------------------------------------------
    'Sauvegarde des valeurs des numericupDown au moment de la sélections de la zone de recherche
    '------------------------------------------------------------------------------

    Private Bttn_Relance_Lar As Object = 26


#End Region

#Region "Form_COP"

    ''' <summary>
    ''' Applies the per-control fonts, then matches button sizes to the spin boxes next to them, so
    ''' it must run after InitializeComponent has created the controls.
    ''' </summary>
    Public Sub FontInit()

        Me.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular) 'Normal

        Me.LblMaxSolChe.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.UpDoMaxSolChe.Font = New Drawing.Font("Microsoft Sans Serif", 9, Drawing.FontStyle.Regular)
        Me.UpDoBifur.Font = New Drawing.Font("Microsoft Sans Serif", 9, Drawing.FontStyle.Regular)
        ' Runs after UpDoMaxSolChe gets its 9 pt font on the line above, so Bttn_Bifur takes the
        ' spin box's new height and keeps its own width.
        Me.Bttn_Bifur.Size = New Drawing.Size(Me.Bttn_Bifur.Size.Width, Me.UpDoMaxSolChe.Size.Height)
        ' Makes BttnExtens almost square: with a spin box 20 px high the button becomes 22 × 20.
        Me.BttnExtens.Size = New Drawing.Size(Me.UpDoMaxSolChe.Size.Height + 2, Me.UpDoMaxSolChe.Size.Height)

        Me.LblMaxSolRet.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.UpDoMaxSolRet.Font = New Drawing.Font("Microsoft Sans Serif", 9, Drawing.FontStyle.Regular)
        Me.UpDoRelance.Font = New Drawing.Font("Microsoft Sans Serif", 11, Drawing.FontStyle.Regular)
        ' UpDoRelance gets an 11 pt font just above, so this button follows its taller height
        ' while its width stays at Bttn_Relance_Lar.
        Me.Bttn_Relance.Size = New Drawing.Size(Bttn_Relance_Lar, Me.UpDoRelance.Size.Height)

        Me.CheckExpress.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckVariSol.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)

        Me.CheckQuotas.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Bold)
        Me.CheckEcarNeg.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckAgrég.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckMix.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckUniWE.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckAutoDeep.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)

        Me.LblTitDurée.Font = New Drawing.Font("Times New Roman", 10, Drawing.FontStyle.Regular)
        Me.LblDurée.Font = New Drawing.Font("Times New Roman", 10, Drawing.FontStyle.Regular)

        Me.CheckMaxDeWET.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckMaxDeWECT.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckMaxDeWELC.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckMaxDeTouVa.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.LblMaxHrConsec.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.UpDoJrsConsec.Font = New Drawing.Font("Microsoft Sans Serif", 8, Drawing.FontStyle.Regular)
        Me.LblJrsConsec.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)

        Me.CheckMinHeb.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.CheckVacADispo.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)

        Me.Lbl_ZoneRet.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.BttnDefZone.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.BttnQuotas.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)
        Me.BttnMenu.Font = New Drawing.Font("Times New Roman", 11, Drawing.FontStyle.Regular)

    End Sub


    ''' <summary>
    ''' Builds the form: designer controls first, then paint hooks, mode-dependent values, localized
    ''' texts, fonts and the search-zone display.
    ''' </summary>
    Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        RedimParamControls = True
        Set_BttnSys(BttnAidExpress, Color.WhiteSmoke)
        Set_BttnSys(BttnQuotas, Color.WhiteSmoke)

        ' BttnMenu and BttnDefZone get the hand-drawn bevel, while the three buttons below get the
        ' stock raised 3D border.
        AddHandler BttnMenu.Paint, AddressOf Bttn_Biseau
        AddHandler BttnDefZone.Paint, AddressOf Bttn_Biseau

        AddHandler BttnQuotas.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnAidExpress.Paint, AddressOf Bttn_Paint3D
        AddHandler BttnExtens.Paint, AddressOf Bttn_Paint3D

        ' In deep-menu mode, the setting is read from the family that matches ModAll. It must be
        ' set before IniLang, which picks BttnMenu's text and the duration label from it.
        MenuDeep = (ModAll And My_Settings_ModeDeepA) Or (Not ModAll And My_Settings_ModeDeepY)

        IniLang()

        ' Keeps the form hidden while the rest of the setup changes its controls.
        Me.Visible = False

        ' Spacing unit that ReCadrage multiplies by three when computing the window width.
        sepInter = 3

        If ModAll Then
            ' Extens is both the layout case in ReCadrage and the index into LstFlèches for the
            ' arrow image on BttnExtens.
            Extens = My.Settings.ExtensA
        Else
            Extens = My.Settings.ExtensY
        End If

        ModAPartielEnCours = ClsAll.CyclePartiel
        ModYPartielEnCours = ClsYll.CyclePartiel

        ' The other spin box has a fixed ceiling of 1000.
        UpDoMaxSolChe.Maximum = LimMaxDeSolChe
        UpDoMaxSolRet.Maximum = 1000

        ' Resets the remembered previous spin-box values to 0 so that the next comparison starts
        ' from a known state.
        Old_UpDoMaxSolChe = 0
        Old_UpDoMaxSolRet = 0
        Old_UpDoBifur = 0

        ' Called after IniLang so the new fonts apply to controls that already hold their final
        ' texts.
        FontInit()

        Bttn_MenuEcart_Hau = 28 + 0
        Afficher_DefZonRet()

        CheckQuotas_Enabled()

        With Me.UpDoBifur
            .BackColor = Color.Black
            .ForeColor = Color.Cyan
        End With

        With Me.UpDoRelance
            .BackColor = Color.Black
            .ForeColor = Color.Cyan
        End With


    End Sub

    ''' <summary>
    ''' Draws a raised 3D border over the whole client rectangle of whichever control raised the
    ''' Paint event. Width and Height are read late-bound from sender.
    ''' </summary>
    Private Sub Bttn_Paint3D(sender As Object, e As PaintEventArgs)
        ControlPaint.DrawBorder3D(e.Graphics, New Rectangle(0, 0, sender.Width, sender.Height), Border3DStyle.Raised)
    End Sub

    ''' <summary>
    ''' Paints a bevel whose thickness grows with the control's height: bis is 1 up to 20 px, 2 from
    ''' 21 to 40 px and 3 above 40 px. Light strips bis pixels wide cover the top and left edges.
    ''' Shaded lines cover the bottom and right edges. Any exception during painting is swallowed,
    ''' so a failed paint leaves the control without a bevel and does not crash.
    ''' </summary>
    Private Sub Bttn_Biseau(sender As Object, e As PaintEventArgs)
        Try
            Dim w As Integer = sender.Width, h As Integer = sender.Height, bis As Integer = 1, g As Graphics = e.Graphics
            If h > 20 Then bis = 2
            If h > 40 Then bis = 3
            Using lgbBlanc As New LinearGradientBrush(New Rectangle(0, 0, w, h), Color.White, Color.LightGray, LinearGradientMode.Vertical)
                ' The gradient spans the whole control height, so the thin top strip is nearly
                ' white while the left strip fades toward light gray further down.
                g.FillRectangle(lgbBlanc, New Rectangle(0, 0, w - 1, bis))
                g.FillRectangle(lgbBlanc, New Rectangle(0, 0, bis, h - 1))
            End Using
            Using lgbNoir As New LinearGradientBrush(New Rectangle(0, 0, w, h), Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
                Using pn As New Pen(lgbNoir)
                    ' The first two lines on each edge are always drawn, so the dark edge is bis +
                    ' 1 pixels wide. For example, h = 30 gives bis = 2, and rows h-1, h-2 and h-3
                    ' are drawn.
                    g.DrawLine(pn, 0, h - 1, w, h - 1)
                    g.DrawLine(pn, 1, h - 2, w - 1, h - 2)
                    g.DrawLine(pn, w - 1, 0, w - 1, h - 1)
                    g.DrawLine(pn, w - 2, 1, w - 2, h - 2)
                    If bis > 1 Then
                        g.DrawLine(pn, 2, h - 3, w - 2, h - 3)
                        g.DrawLine(pn, w - 3, 2, w - 3, h - 3)
                    End If
                    If bis > 2 Then
                        g.DrawLine(pn, 3, h - 4, w - 3, h - 4)
                        g.DrawLine(pn, w - 4, 3, w - 4, h - 4)
                    End If
                    If bis > 3 Then
                        g.DrawLine(pn, 4, h - 5, w - 4, h - 5)
                        g.DrawLine(pn, w - 5, 4, w - 5, h - 5)
                    End If
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the caption of CheckEcarNeg using the same rule in both modes. If the mode's EcarNeg
    ''' setting is on, it uses the v3 text followed by " :". Otherwise it uses the v2 text for a
    ''' monthly cycle and the v1 text for any other cycle.
    ''' </summary>
    Public Sub IniLang_CheckEcars()
        If ModAll Then
            If My_Settings_OptaEcarNeg Then
                CheckEcarNeg.Text = FormCOP_CheckEcarNeg_v3_Txt & " :"
            Else
                If CycleMensuel Then
                    CheckEcarNeg.Text = FormCOP_CheckEcarNeg_v2_Txt
                Else
                    CheckEcarNeg.Text = FormCOP_CheckEcarNeg_v1_Txt
                End If
            End If
        Else
            If My_Settings_OptyEcarNeg Then
                CheckEcarNeg.Text = FormCOP_CheckEcarNeg_v3_Txt & " :"
            Else
                If CycleMensuel Then
                    CheckEcarNeg.Text = FormCOP_CheckEcarNeg_v2_Txt
                Else
                    CheckEcarNeg.Text = FormCOP_CheckEcarNeg_v1_Txt
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Puts the localized texts on every labelled control. The two context-menu lines assume
    ''' ContextMS_COP holds at least two items.
    ''' </summary>
    Public Sub IniLang()

        ' The title is prefixed with two spaces. TitreFromResult may later replace it with a
        ' stored title.
        Me.Text = "  " & FormCOP_MainTit_Txt


        ContextMS_COP.Items(0).Text = COMForm_Palette1_Txt
        ContextMS_COP.Items(1).Text = COMForm_Palette2_Txt

        IniLang_CheckEcars()

        Me.LblMaxSolChe.Text = FormCOP_LblMaxSolChe_Txt
        Me.LblMaxSolRet.Text = FormCOP_LblMaxSolRet_Txt
        Me.CheckExpress.Text = FormCOP_ModExpress_Txt
        Me.CheckVariSol.Text = FormCOP_CheckVarisol_Txt
        Me.LblHEcarNeg.Text = Lbl_h_Txt & " 00"
        Me.LblTitDurée.Text = FormCOP_VitessAnalis_Txt

        Me.CheckMaxDeWET.Text = FormCOP_CheckMaxDeWET_Txt
        Me.CheckMaxDeWECT.Text = FormCOP_CheckMaxDeWECT_Txt
        Me.CheckMaxDeWELC.Text = FormCOP_CheckMaxDeWELC_Txt
        Me.CheckMaxDeTouVa.Text = FormCOP_CheckMaxDeTouVa_Txt
        Me.CheckMinHeb.Text = FormCOP_CheckMinHeb_Txt
        Me.LblMaxHrConsec.Text = FormCOP_LblMaxHrConsec_Txt
        Me.LblJrsConsec.Text = FormCOP_LblJrsConsec_Txt
        Me.CheckAgrég.Text = FormCOP_CheckAgrég_Txt
        Me.CheckMix.Text = FormCOP_CheckMélang_Txt
        Me.CheckUniWE.Text = FormCOP_CheckUniWE_Txt
        Me.CheckQuotas.Text = FormCOP_RespectQuotas_Txt

        Me.BttnQuotas.Text = FormCOP_OpenModule_Txt

        Me.CheckVacADispo.Text = FormAIN_Distribution_Txt
        ' The duration label is refreshed only in deep-menu mode, with the speed setting of the
        ' active family. In compact mode LblDurée keeps whatever text it already had.
        If MenuDeep Then
            Me.BttnMenu.Text = FormCOP_BttnMenu_v1_Txt
            If ModAll Then
                Rafraichir_LblDurée(My_Settings_SpeedADeep)
            Else
                Rafraichir_LblDurée(My_Settings_SpeedYDeep)
            End If
        Else
            Me.BttnMenu.Text = FormCOP_BttnMenu_v2_Txt
        End If
        Me.BttnAidExpress.Text = Form_AIN_Aide_Txt
        Me.CheckAutoDeep.Text = COMForm_Auto_Txt

    End Sub

    ''' <summary>
    ''' Restores the last title saved for the current mode. A Nothing or empty stored title leaves
    ''' the current caption unchanged.
    ''' </summary>
    Public Sub TitreFromResult()

        If ModAll Then
            If LastTitreFormCopA IsNot Nothing Then
                If LastTitreFormCopA <> "" Then
                    Me.Text = LastTitreFormCopA
                End If
            End If
        Else
            If LastTitreFormCopY IsNot Nothing Then
                If LastTitreFormCopY <> "" Then
                    Me.Text = LastTitreFormCopY
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Gives UpDoBifur and Bttn_Bifur the same tooltip, built from the active family's bifurcation
    ''' setting. Above 1 the count uses the plural message, and 3 yields the intro text, "3", then
    ''' the plural text. Exactly 1 uses the singular message. Zero or a negative value shows the "no
    ''' bifurcation" text. Nothing happens when tooltips are turned off or BullAide does not exist.
    ''' </summary>
    Private Sub BullAide_Bifur()
        If BullAide IsNot Nothing And My.Settings.InfoBulles Then
            With BullAide
                If ModAll Then
                    If My_Settings_BifurA > 1 Then
                        .SetToolTip(UpDoBifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurA.ToString & Mess_Solutions_trouvées_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                        .SetToolTip(Bttn_Bifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurA.ToString & Mess_Solutions_trouvées_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                    Else
                        If My_Settings_BifurA = 1 Then
                            .SetToolTip(UpDoBifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurA.ToString & Mess_Solution_trouvée_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                            .SetToolTip(Bttn_Bifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurA.ToString & Mess_Solution_trouvée_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                        Else
                            .SetToolTip(UpDoBifur, FormCOP_NoBifu_AidTxt)
                            .SetToolTip(Bttn_Bifur, FormCOP_NoBifu_AidTxt)
                        End If
                    End If
                Else
                    If My_Settings_BifurY > 1 Then
                        .SetToolTip(UpDoBifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurY.ToString & Mess_Solutions_trouvées_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                        .SetToolTip(Bttn_Bifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurY.ToString & Mess_Solutions_trouvées_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                    Else
                        If My_Settings_BifurY = 1 Then
                            .SetToolTip(UpDoBifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurY.ToString & Mess_Solution_trouvée_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                            .SetToolTip(Bttn_Bifur, FormCOP_Bifu1_AidTxt & My_Settings_BifurY.ToString & Mess_Solution_trouvée_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Bifu2_AidTxt)
                        Else
                            .SetToolTip(UpDoBifur, FormCOP_NoBifu_AidTxt)
                            .SetToolTip(Bttn_Bifur, FormCOP_NoBifu_AidTxt)
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the restart controls. The setting is divided by 1000 with integer division
    ''' and shown with the seconds label, so 2500 displays as 2. Any value up to and including 0
    ''' shows the "no restart" text instead.
    ''' </summary>
    Private Sub BullAide_Relance()
        If BullAide IsNot Nothing And My.Settings.InfoBulles Then
            With BullAide
                If ModAll Then
                    If My_Settings_RelanceA > 0 Then
                        .SetToolTip(Me.UpDoRelance, FormCOP_Bifu1_AidTxt & (My_Settings_RelanceA \ 1000).ToString & Seconds_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Relance_AidTxt)
                        .SetToolTip(Me.Bttn_Relance, FormCOP_Bifu1_AidTxt & (My_Settings_RelanceA \ 1000).ToString & Seconds_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Relance_AidTxt)
                    Else
                        .SetToolTip(Me.UpDoRelance, FormCOP_NoRelance_AidTxt)
                        .SetToolTip(Me.Bttn_Relance, FormCOP_NoRelance_AidTxt)
                    End If
                Else
                    If My_Settings_RelanceY > 0 Then
                        .SetToolTip(Me.UpDoRelance, FormCOP_Bifu1_AidTxt & (My_Settings_RelanceY \ 1000).ToString & Seconds_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Relance_AidTxt)
                        .SetToolTip(Me.Bttn_Relance, FormCOP_Bifu1_AidTxt & (My_Settings_RelanceY \ 1000).ToString & Seconds_Txt & vbCrLf & vbCrLf & "➥  " & FormCOP_Relance_AidTxt)
                    Else
                        .SetToolTip(Me.UpDoRelance, FormCOP_NoRelance_AidTxt)
                        .SetToolTip(Me.Bttn_Relance, FormCOP_NoRelance_AidTxt)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the tooltip component from scratch, so repeated calls never stack tooltips. The old
    ''' one is disposed and the field cleared first, so that with InfoBulles off BullAide stays
    ''' Nothing and the Bifur and Relance helpers do nothing.
    ''' </summary>
    Public Sub BullAide_init()
        If BullAide IsNot Nothing Then
            BullAide.Dispose()
        End If
        BullAide = Nothing

        If My.Settings.InfoBulles Then
            BullAide = New ToolTip

            With BullAide
                ' Balloons appear after 2 s of hovering, stay for 6 s and reappear 0.5 s after
                ' moving to another control.
                .AutoPopDelay = 6000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True

                .SetToolTip(CheckMaxDeWET, FormCOP_Cette_Option_EQUIPE_Txt)
                .SetToolTip(CheckMaxDeWECT, FormCOP_Cette_Option_EQUIPE_Txt)
                .SetToolTip(CheckMaxDeWELC, FormCOP_Cette_Option_EQUIPE_Txt)
                .SetToolTip(CheckMaxDeTouVa, FormCOP_Cette_Option_EQUIPE_Txt)
                .SetToolTip(LblMaxHrConsec, FormCOP_Cette_Option_EQUIPE_Txt)
                .SetToolTip(LblJrsConsec, FormCOP_Cette_Option_EQUIPE_Txt)

                .SetToolTip(CheckMinHeb, FormCOP_Cette_Option_PERSONNELS_Txt)

                .SetToolTip(LblTitDurée, FormCOP_LblDurée_Aid_Txt)
                .SetToolTip(LblDurée, FormCOP_LblDurée_Aid_Txt)

                ' The CheckEcarNeg help depends on the cycle type, following the same
                ' monthly/other split that IniLang_CheckEcars uses for its caption.
                If CycleMensuel Then
                    .SetToolTip(CheckEcarNeg, FormCOP_CheckEcarNeg_MensAid_Txt)
                Else
                    .SetToolTip(CheckEcarNeg, FormCOP_CheckEcarNeg_CyclAid_Txt)
                End If
                .SetToolTip(CheckExpress, FormCOP_CheckExpress_AidTxt)
                .SetToolTip(CheckVariSol, FormCOP_CheckVarisol_AidTxt)

                .SetToolTip(TBarDurée, FormCOP_TBarDurée_AidTxt)

                .SetToolTip(BttnDefZone, FormCOP_BttnDefZone_AidTxt)

                .SetToolTip(CheckAgrég, FormCOP_CheckAgrég_AidTxt)
                .SetToolTip(CheckMix, FormCOP_CheckMix_AidTxt)
                .SetToolTip(CheckUniWE, FormCOP_CheckUniWE_AidTxt)

            End With
        End If

        ' Only the bifurcation tooltips are refreshed here. The restart tooltips are set only when
        ' BullAide_Relance is called.
        BullAide_Bifur()

    End Sub

    ''' <summary>
    ''' Sizes the window from the measured sizes of the four panels, according to Extens. Case 0
    ''' shows Panel1 alone. Case 1 shows Panels 1 and 3 side by side. Case 2 shows two columns, 1
    ''' over 2 and 3 over 4. Case 3 stacks Panels 1 and 2. Shaute is the left-column width, Smini
    ''' the right-column width and winHeight the taller column.
    ''' </summary>
    Public Sub ReCadrage()
        Dim width1, width2, width3, width4, height1, height2, height3, height4, winWidth, winHeight, Smini, Shaute, EcartVert As Integer

        Dim TMinHP3 As Integer = 25
        Dim TMinWP3 As Integer = 59
        ' Updates the arrow image first, so the button matches the layout selected below.
        Me.BttnExtens.BackgroundImage = LstFlèches.Images(Extens)


        width1 = Panel1.Width
        width2 = Panel2.Width
        width3 = Panel3.Width
        width4 = Panel4.Width

        height1 = Panel1.Height
        height2 = Panel2.Height
        height3 = Panel3.Height
        height4 = Panel4.Height

        Select Case Extens
            Case 0
                Shaute = width1
                Smini = 0
                winHeight = height1

                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
            Case 1

                Shaute = width1
                Smini = width3

                ' The window height follows the taller of the two side-by-side panels.
                If height1 > height3 Then
                    winHeight = height1
                    height3 = height1
                Else
                    winHeight = height3
                    height1 = height3
                End If
                TMinWP3 -= winWidth

                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False

            Case 2
                ' Each column is as wide as its widest panel, and the height compares the summed
                ' heights of the two columns. For example, if Panels 1 and 2 total 250 and Panels
                ' 3 and 4 total 210, then winHeight is 250.
                If width1 > width2 Then
                    Shaute = width1
                Else
                    Shaute = width2
                End If
                If width3 > width4 Then
                    Smini = width3
                Else
                    Smini = width4
                End If

                If ((height1 + height2) > (height3 + height4)) Then
                    winHeight = height1 + height2
                    EcartVert = winHeight - (height3 + height4)
                    height3 = height3 + CInt(EcartVert / 2)
                    height4 = height4 + CInt(EcartVert / 2)

                Else
                    winHeight = height3 + height4
                    EcartVert = winHeight - (height1 + height2)
                    height1 = height1 + CInt(EcartVert / 2)
                    height2 = height2 + CInt(EcartVert / 2)
                End If
                ' Case 2 resets both margins to their starting values of 25 and 59.
                TMinHP3 = 25
                TMinWP3 = 59

                Panel2.Visible = True
                Panel3.Visible = True
                Panel4.Visible = True

            Case 3

                If width1 > width2 Then
                    Shaute = width1
                Else
                    Shaute = width2
                End If
                ' With no right column, Smini is 0, and the width comes from the wider of Panels 1
                ' and 2 only.
                Smini = 0
                winHeight = height1 + height2

                TMinHP3 = TMinHP3 - winWidth

                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False
        End Select
        ' Final size: width = 25 + 3·sepInter + Shaute + Smini, height = 59 + winHeight. Take
        ' Extens = 1, Panel1 = 300×150, Panel3 = 200×180 and sepInter = 3. That gives 25 + 9 + 300
        ' + 200 = 534 wide and 59 + 180 = 239 high. An Extens outside 0–3 matches no case, so the
        ' size shrinks to 34 × 59 and panel visibility is left unchanged.
        Me.Size = New Size(TMinHP3 + 3 * sepInter + Shaute + Smini, TMinWP3 + winHeight)
        ' Forces a repaint so the resized window and the newly shown or hidden panels are drawn at
        ' once.
        Me.Invalidate()
    End Sub

#End Region


End Class
