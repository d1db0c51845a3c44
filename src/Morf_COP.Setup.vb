' Holds the settings form for a search that runs in one of two modes chosen by OBase.ModAll, and
' picks every mode-dependent setting from its A-suffixed or Y-suffixed variant. The constructor
' builds the controls, hooks custom button painting and computes MenuDeep. It then fills the
' localized texts through IniLang, which reads MenuDeep, applies fonts and button sizes through
' FontInit, and resets the tracked old up-down values. Tooltips live in one BullAide ToolTip that
' BullAide_init rebuilds, and the per-control tooltip helpers do nothing when it is absent or
' tooltips are turned off. ReCadrage turns Extens (0 to 3) into the set of visible panels and a
' form size, and each paint draws a sunken client border plus a raised border over the whole
' window.
Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form

    Private Marge_Lar As Integer = 25   ' Am21-01  Migr Coul->Var
    Private Marge_Hau As Integer = 59
    ''' <summary>
    ''' Width in pixels given to Bttn_Relance in FontInit; its height comes from UpDoRelance.
    ''' </summary>
    Private Bttn_Relance_Lar = 26		 ' Am21-01  Migr Coul->Var


    ''' <summary>
    ''' A coefficient of exactly 1 means no scaling, so the control tree is left untouched.
    ''' </summary>
    Private Sub Redim_Controls(ByVal Coeff As Double)

        If Coeff = 1 Then Exit Sub

        ' The size-initialization pass runs over the same Controls collection right before the
        ' resize pass; keep that order if either call moves.
        OBase.InitControlSizesRecursive(Controls)
        OBase.ResizeControlsRecursive(Controls, Coeff)

    End Sub

    Public Sub Redraw3DBorder()
        Try
            ' GetWindowDC returns a context for the entire window, title bar and frame included,
            ' so the rectangle below starts at the window origin and uses the full Width and
            ' Height rather than ClientSize.
            Dim hDc As IntPtr = GetWindowDC(Handle)

            If hDc <> IntPtr.Zero Then
                Using g As Graphics = Graphics.FromHdc(hDc)
                    Dim bounds As New Rectangle(0, 0, Width, Height)
                    ControlPaint.DrawBorder3D(g, bounds, Border3DStyle.Raised)
                End Using

                ' The device context from GetWindowDC is handed back here, after the Graphics
                ' wrapping it has been disposed. Any exception in the block is caught and dropped,
                ' so a failed border draw does not interrupt painting.
                ReleaseDC(Handle, hDc)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Form_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        ' Each Paint first draws a sunken border just inside the client area, then redraws the
        ' raised border over the whole window frame.
        ControlPaint.DrawBorder3D(e.Graphics,
                                  New Rectangle(0, 0, Me.ClientSize.Width, Me.ClientSize.Height),
                                  Border3DStyle.Sunken)
        Redraw3DBorder()
    End Sub

    Sub FontInit()       ' Am19 : Gére la police en fonction du langage

        Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)

        LblMaxSolChe.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        UpDoMaxSolChe.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)

        UpDoBifur.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)
        ' Both buttons are sized after the up-down fonts are set, because a NumericUpDown's height
        ' follows its font. BttnExtens gets a width of that height plus 2, and Bttn_Bifur keeps
        ' its own width.
        Bttn_Bifur.Size = New Size(Bttn_Bifur.Size.Width, UpDoMaxSolChe.Size.Height)
        BttnExtens.Size = New Size(UpDoMaxSolChe.Size.Height + 2, UpDoMaxSolChe.Size.Height)

        LblMaxSolRet.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        UpDoMaxSolRet.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Regular)

        UpDoRelance.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular)
        ' Width comes from Bttn_Relance_Lar (26), and height matches UpDoRelance after its
        ' 11-point font is applied.
        Bttn_Relance.Size = New Size(Bttn_Relance_Lar, UpDoRelance.Size.Height)

        CheckExpress.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        CheckVariSol.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        CheckQuotas.Font = New Font("Times New Roman", 11, FontStyle.Bold)

        CheckEcarNeg.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        CheckAgrég.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        CheckMix.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        CheckAutoDeep.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        LblTitDurée.Font = New Font("Times New Roman", 10, FontStyle.Regular)
        LblDurée.Font = New Font("Times New Roman", 10, FontStyle.Regular)

        CheckMaxAmplit.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        CheckMaxDeTouVa.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        CheckCrenConsec.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        CheckMinHeb.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        CheckVacADispo.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        Lbl_ZoneRet.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        BttnDefZone.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        BttnQuotas.Font = New Font("Times New Roman", 11, FontStyle.Regular)

        BttnMenu.Font = New Font("Times New Roman", 11, FontStyle.Regular)
        BttnTouVaStrict.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular) ' Am20-18-09 Agrand Txt.

    End Sub

    Public Sub New()   ' Am20-08-28 : LblCheckAutoDeep

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' This flag is set on OBase before anything else on the form is configured.
        OBase.RedimParamControls = True

        OBase.Set_BttnSys(BttnAidExpress, Color.WhiteSmoke)
        OBase.Set_BttnSys(BttnQuotas, Color.WhiteSmoke)

        AddHandler BttnMenu.Paint, New PaintEventHandler(AddressOf Bttn_Biseau)
        AddHandler BttnDefZone.Paint, New PaintEventHandler(AddressOf Bttn_Biseau)

        AddHandler BttnQuotas.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)

        AddHandler BttnAidExpress.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)
        AddHandler BttnExtens.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)

        AddHandler BttnTouVaStrict.Paint, New PaintEventHandler(AddressOf Bttn_Paint3D)

        ' In VB And binds tighter than Or, so this reads as (ModAll And ModeDeepA) Or (Not ModAll
        ' And ModeDeepY): the deep-mode setting of whichever mode is active. It must be set before
        ' IniLang, which chooses the menu text and duration label from it.
        MenuDeep = OBase.ModAll And OBase.My_Settings_ModeDeepA Or Not OBase.ModAll And OBase.My_Settings_ModeDeepY       '  Am20-09-14

        IniLang()

        Visible = False      ' Am21-01 Aération d'affichage df FormAuto

        sepInter = 3        ' separator  Am21-01

        ' Extens is later used as an index into LstFlèches.Images and as the Select Case value in
        ' ReCadrage, so the stored setting has to be a valid image index.
        If OBase.ModAll Then Extens = My.Settings.ExtensA Else Extens = My.Settings.ExtensY

        BttnExtens.BackgroundImage = LstFlèches.Images(Extens)     ' Am21-01 CréaCol Var Pour Tous

        ModAPartielEnCours = BBase.KlsAll.CyclePartiel
        ModYPartielEnCours = BBase.KlsYll.CyclePartiel

        ' The ceiling for retained solutions is fixed at 1000, while the searched-solution ceiling
        ' comes from LimMaxDeSolChe.
        UpDoMaxSolChe.Maximum = LimMaxDeSolChe
        UpDoMaxSolRet.Maximum = 1000

        ' All four old-value trackers start at zero for a newly built form.
        Old_UpDoMaxSolChe = CLng(0)
        Old_UpDoMaxSolRet = 0
        Old_UpDoBifur = 0
        Old_UpDoRelance = 0

        FontInit()

        Bttn_MenuEcart_Hau = 28

        Afficher_DefZonRet()

        CheckQuotas_Enabled()

        With UpDoBifur
            .BackColor = Color.Black
            .ForeColor = Color.Cyan
        End With

        With UpDoRelance
            .BackColor = Color.Black
            .ForeColor = Color.Cyan
        End With

    End Sub

    Sub IniLang_CheckEcars()

        If OBase.ModAll Then
            ' The v3 text gets a trailing " :" and the v1 text is used as is. The branch follows
            ' the EcarNeg option of the active mode (OptaEcarNeg when ModAll, OptyEcarNeg
            ' otherwise).
            If OBase.My_Settings_OptaEcarNeg Then          ' Am20-10-09 Determ Txt actif Según Option Str-Agr Equipes
                CheckEcarNeg.Text = LBase.FormCOP_CheckEcarNeg_v3_Txt & " :"
            Else
                CheckEcarNeg.Text = LBase.MorfCOP_CheckEcarNeg_v1_Txt
            End If
        Else
            If OBase.My_Settings_OptyEcarNeg Then          ' Am20-10-09 Determ Txt actif Según Option Str-Agr Equipes
                CheckEcarNeg.Text = LBase.FormCOP_CheckEcarNeg_v3_Txt & " :"
            Else
                CheckEcarNeg.Text = LBase.MorfCOP_CheckEcarNeg_v1_Txt
            End If
        End If

    End Sub

    Sub IniLang()                       ' Ini Txt Controls Langage , Texte/Tag Interne

        Text = "  " + LBase.FormCOP_MainTit_Txt

        ContextMS_COP.Items(0).Text = LBase.COMForm_Palette1_Txt ' Am20-08-17 : Bullettins AutoStr et AutoAgr
        ContextMS_COP.Items(1).Text = LBase.COMForm_Palette2_Txt

        IniLang_CheckEcars()

        LblMaxSolChe.Text = LBase.FormCOP_LblMaxSolChe_Txt
        LblMaxSolRet.Text = LBase.FormCOP_LblMaxSolRet_Txt
        CheckExpress.Text = LBase.FormCOP_ModExpress_Txt
        CheckVariSol.Text = LBase.FormCOP_CheckVarisol_Txt
        ' The hour label starts at the h text followed by " 00".
        LblHEcarNeg.Text = LBase.Lbl_h_Txt + " 00"       ' Am20-10-05

        LblTitDurée.Text = LBase.FormCOP_VitessAnalis_Txt

        CheckMaxAmplit.Text = LBase.MorfCOP_CheckMaxAmplit_Txt
        CheckMaxDeTouVa.Text = LBase.MorfCOP_CheckMaxDeTouVa_Txt
        CheckCrenConsec.Text = LBase.MorfCOP_CheckVacConsec_Txt

        CheckMinHeb.Text = LBase.FormCOP_MinJournalier_Txt

        CheckAgrég.Text = LBase.FormCOP_CheckAgrég_Txt
        CheckMix.Text = LBase.FormCOP_CheckMélang_Txt

        CheckQuotas.Text = LBase.FormCOP_RespectQuotas_Txt
        BttnQuotas.Text = LBase.FormCOP_OpenModule_Txt

        CheckVacADispo.Text = LBase.FormAIN_Distribution_Txt

        ' Only in deep mode is the duration label refreshed, from the deep speed setting of the
        ' active mode. Otherwise just the button text changes and LblDurée keeps its current text.
        If MenuDeep Then
            BttnMenu.Text = LBase.FormCOP_BttnMenu_v1_Txt
            If OBase.ModAll Then Rafraichir_LblDurée(OBase.My_Settings_SpeedADeep) Else Rafraichir_LblDurée(OBase.My_Settings_SpeedYDeep)
        Else
            BttnMenu.Text = LBase.FormCOP_BttnMenu_v2_Txt
        End If

        BttnAidExpress.Text = LBase.Form_AIN_Aide_Txt
        CheckAutoDeep.Text = LBase.COMForm_Auto_Txt

    End Sub

    Sub TitreFromResult()
        If OBase.ModAll Then
            ' The stored title replaces the one set by IniLang only when it is neither Nothing nor
            ' empty; otherwise the form keeps its current title.
            If OBase.LastTitreFormCopA IsNot Nothing Then If OBase.LastTitreFormCopA <> "" Then Text = OBase.LastTitreFormCopA
        Else
            If OBase.LastTitreFormCopY IsNot Nothing Then If OBase.LastTitreFormCopY <> "" Then Text = OBase.LastTitreFormCopY
        End If
    End Sub

    Private Sub BullAide_Bifur()                             ' Gere la bulle d'Aide Bifur

        ' And does not short-circuit in VB, so both operands are evaluated; the block runs only
        ' when a ToolTip exists and tooltips are enabled.
        If BullAide IsNot Nothing And My.Settings.InfoBulles Then     ' Am20-07-21 Pas de bullette de config si parametre generaux declenchés

            With BullAide

                If OBase.ModAll Then
                    ' Three cases set the same text on the up-down and on its button. A value
                    ' above 1 uses the plural found-solutions text, exactly 1 the singular, and 0
                    ' or less the no-bifurcation text. For example, BifurA = 3 gives Bifu1 text,
                    ' then "3", then the plural text, a blank line, "➥  " and the Bifu2 text.
                    If OBase.My_Settings_BifurA > 1 Then
                        .SetToolTip(UpDoBifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurA.ToString + LBase.Mess_Solutions_trouvées_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                        .SetToolTip(Bttn_Bifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurA.ToString + LBase.Mess_Solutions_trouvées_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                    Else
                        If OBase.My_Settings_BifurA = 1 Then
                            .SetToolTip(UpDoBifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurA.ToString + LBase.Mess_Solution_trouvée_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                            .SetToolTip(Bttn_Bifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurA.ToString + LBase.Mess_Solution_trouvée_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                        Else
                            .SetToolTip(UpDoBifur, LBase.FormCOP_NoBifu_AidTxt)
                            .SetToolTip(Bttn_Bifur, LBase.FormCOP_NoBifu_AidTxt)
                        End If
                    End If
                Else
                    If OBase.My_Settings_BifurY > 1 Then
                        .SetToolTip(UpDoBifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurY.ToString + LBase.Mess_Solutions_trouvées_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                        .SetToolTip(Bttn_Bifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurY.ToString + LBase.Mess_Solutions_trouvées_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                    Else
                        If OBase.My_Settings_BifurY = 1 Then
                            .SetToolTip(UpDoBifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurY.ToString + LBase.Mess_Solution_trouvée_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                            .SetToolTip(Bttn_Bifur, LBase.FormCOP_Bifu1_AidTxt + OBase.My_Settings_BifurY.ToString + LBase.Mess_Solution_trouvée_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Bifu2_AidTxt)
                        Else
                            .SetToolTip(UpDoBifur, LBase.FormCOP_NoBifu_AidTxt)
                            .SetToolTip(Bttn_Bifur, LBase.FormCOP_NoBifu_AidTxt)
                        End If
                    End If
                End If


            End With
        End If

    End Sub

    Private Sub BullAide_Relance()                             ' Gere la bulle d'Aide Relance

        If BullAide IsNot Nothing And My.Settings.InfoBulles Then     '  Am20-07-21 Pas de bullette si Aide generale déclenchée

            With BullAide
                If OBase.ModAll Then
                    ' The relance setting is shown as whole seconds by integer division by 1000.
                    ' For example, 45000 shows "45" and 1500 shows "1", and any positive value
                    ' below 1000 shows "0". Zero or less uses the no-relance text.
                    If OBase.My_Settings_RelanceA > 0 Then
                        .SetToolTip(UpDoRelance, LBase.FormCOP_Bifu1_AidTxt + (OBase.My_Settings_RelanceA \ 1000).ToString + LBase.Seconds_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Relance_AidTxt)
                        .SetToolTip(Bttn_Relance, LBase.FormCOP_Bifu1_AidTxt + (OBase.My_Settings_RelanceA \ 1000).ToString + LBase.Seconds_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Relance_AidTxt)
                    Else
                        .SetToolTip(UpDoRelance, LBase.FormCOP_NoRelance_AidTxt)
                        .SetToolTip(Bttn_Relance, LBase.FormCOP_NoRelance_AidTxt)

                    End If
                Else
                    If OBase.My_Settings_RelanceY > 0 Then
                        .SetToolTip(UpDoRelance, LBase.FormCOP_Bifu1_AidTxt + (OBase.My_Settings_RelanceY \ 1000).ToString + LBase.Seconds_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Relance_AidTxt)
                        .SetToolTip(Bttn_Relance, LBase.FormCOP_Bifu1_AidTxt + (OBase.My_Settings_RelanceY \ 1000).ToString + LBase.Seconds_Txt + vbCrLf + vbCrLf + "➥  " + LBase.FormCOP_Relance_AidTxt)
                    Else
                        .SetToolTip(UpDoRelance, LBase.FormCOP_NoRelance_AidTxt)
                        .SetToolTip(Bttn_Relance, LBase.FormCOP_NoRelance_AidTxt)
                    End If
                End If
            End With
        End If
    End Sub

    Private Sub BullAide_BttnTouVa()                             ' Am20-09-17
        If BullAide IsNot Nothing And My.Settings.InfoBulles Then     ' Am20-07-21 Pas de bullette de config si parametre generaux declenchés

            With BullAide
                If OBase.ModAll Then
                    ' When the active mode's MaxDeTouVa option is on, the button shows the
                    ' max-oriented help; otherwise it shows the strict help.
                    If OBase.My_Settings_OptaMaxDeTouVa Then
                        .SetToolTip(BttnTouVaStrict, LBase.MorfCOP_TouVaMax_Aid_Txt)
                    Else
                        .SetToolTip(BttnTouVaStrict, LBase.MorfCOP_TouVaStrict_Aid_Txt)
                    End If
                Else
                    If OBase.My_Settings_OptyMaxDeTouVa Then
                        .SetToolTip(BttnTouVaStrict, LBase.MorfCOP_TouVaMax_Aid_Txt)
                    Else
                        .SetToolTip(BttnTouVaStrict, LBase.MorfCOP_TouVaStrict_Aid_Txt)
                    End If
                End If
            End With
        End If
    End Sub

    Sub BullAide_init()
        ' Any previous ToolTip is disposed before the new one is built, so calling this again
        ' after a settings change does not leave stale tips attached to the controls.
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing

        If My.Settings.InfoBulles Then
            BullAide = New ToolTip()
            With BullAide
                ' Delays are in milliseconds: a tip appears after 2 s of hovering, stays for 4 s,
                ' and takes 0.5 s to reappear when moving between controls.
                .AutoPopDelay = 4000
                .InitialDelay = 2000
                .ReshowDelay = 500
                .IsBalloon = True
                .SetToolTip(CheckMaxDeTouVa, LBase.FormCOP_Cette_Option_EQUIPE_Txt)
                .SetToolTip(CheckCrenConsec, LBase.FormCOP_Cette_Option_EQUIPE_Txt)
                .SetToolTip(CheckMinHeb, LBase.FormCOP_Cette_Option_PERSONNELS_Txt)
                .SetToolTip(LblTitDurée, LBase.FormCOP_LblDurée_Aid_Txt)
                .SetToolTip(LblDurée, LBase.FormCOP_LblDurée_Aid_Txt)
                .SetToolTip(CheckEcarNeg, LBase.MorfCOP_CheckEcarNeg_SemAid_Txt)  ' Am20-11-05 Simplifiée en place et lieu de v1
                .SetToolTip(CheckExpress, LBase.FormCOP_CheckExpress_AidTxt)
                .SetToolTip(CheckVariSol, LBase.FormCOP_CheckVarisol_AidTxt)
                .SetToolTip(TBarDurée, LBase.FormCOP_TBarDurée_AidTxt)
                .SetToolTip(BttnDefZone, LBase.FormCOP_BttnDefZone_AidTxt)
                .SetToolTip(CheckAgrég, LBase.FormCOP_CheckAgrég_AidTxt)
                .SetToolTip(CheckMix, LBase.FormCOP_CheckMix_AidTxt)

            End With
        End If

        ' These run even when tooltips are off. They then do nothing, because BullAide was left as
        ' Nothing above and the setting is false.
        BullAide_Bifur()
        BullAide_BttnTouVa()
    End Sub

    Sub ReCadrage()                  ' Redim SELF and Panels --> Extens from Ini

        ' Marg is declared here and never assigned, so it stays 0 when subtracted below.
        Dim Larg1, LargFou, Larg3, LargFrm, Hau1, Hau2, Hau3, Hau4, H_Total, LargTotal, LargBar As Integer
        Dim Marg, Marge_L, Marge_H As Integer

        ' The locals start from the same 25 and 59 margins as the Marge_Lar and Marge_Hau fields.
        Marge_L = 25
        Marge_H = 59

        BttnExtens.BackgroundImage = LstFlèches.Images(Extens)

        Larg1 = Panel1.Width
        LargFou = Panel2.Width
        Larg3 = Panel3.Width
        LargFrm = Panel4.Width

        Hau1 = Panel1.Height        ' Hauteur en Py  du panel Chef
        Hau2 = Panel2.Height
        Hau3 = Panel3.Height
        Hau4 = Panel4.Height

        ' Case 0 shows Panel1 alone. Case 1 adds Panel3 beside it, with the height set to the
        ' taller of the two. Case 2 shows all four panels, with Panel1 over Panel2 on the left and
        ' Panel3 over Panel4 on the right. Case 3 shows Panel1 over Panel2 with no right column.
        ' For any other value no case matches, and the size stays at the margins alone.
        Select Case Extens
            Case 0
                LargTotal = Larg1
                LargBar = 0
                H_Total = Hau1
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
            Case 1
                LargTotal = Larg1
                LargBar = Larg3

                If (Hau1 > Hau3) Then
                    H_Total = Hau1
                    Hau3 = Hau1
                Else
                    H_Total = Hau3
                    Hau1 = Hau3
                End If

                Marge_H = Marge_H - Marg
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
            Case 2

                If (Larg1 > LargFou) Then LargTotal = Larg1 Else LargTotal = LargFou

                If (Larg3 > LargFrm) Then LargBar = Larg3 Else LargBar = LargFrm

                Dim F As Integer
                ' The taller column sets the height. For example, with Hau1 = 200 and Hau2 = 100
                ' (300) against Hau3 = 150 and Hau4 = 130 (280), H_Total is 300. The 20-pixel gap
                ' is added to the adjusted right-side heights as 10 each.
                If (Hau1 + Hau2 > Hau3 + Hau4) Then
                    H_Total = Hau1 + Hau2
                    F = H_Total - (Hau3 + Hau4)
                    Hau3 = Hau3 + Math.Round(F / 2)    ' répartit l'écart de hauteur entre les deux panneaux
                    Hau4 = Hau4 + Math.Round(F / 2)
                Else
                    H_Total = Hau3 + Hau4
                    F = H_Total - (Hau1 + Hau2)
                    Hau1 = Hau1 + Math.Round(F / 2)
                    Hau2 = Hau2 + Math.Round(F / 2)
                End If

                Marge_L = 25
                Marge_H = 59

                Panel2.Visible = True
                Panel3.Visible = True
                Panel4.Visible = True

            Case 3
                If (Larg1 > LargFou) Then LargTotal = Larg1 Else LargTotal = LargFou

                LargBar = 0
                H_Total = Hau1 + Hau2
                Marge_L = Marge_L - Marg

                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False

        End Select

        ' Width is the left margin plus three separators plus both columns, and height is the top
        ' margin plus the tallest column. With sepInter = 3, LargTotal = 400, LargBar = 200 and
        ' H_Total = 300, the size is 25 + 9 + 400 + 200 = 634 by 59 + 300 = 359.
        MyBase.Size = New Size(Marge_L + 3 * sepInter + LargTotal + LargBar, Marge_H + H_Total)        ' Am21-01 Recoit var A-Y
        ' Invalidate forces a repaint, so Form_Paint redraws both 3D borders at the new size.
        Invalidate()
    End Sub
End Class
