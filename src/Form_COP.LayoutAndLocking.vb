' Sizes and positions the four panels of this form and their child controls from measured control
' sizes, and switches the form's controls between a locked and an editable state. construire
' measures each panel's natural width and height, keeps copies of the heights in the Old_ fields,
' then calls Dimensionner, which uses Extens (0 to 3) to choose the visible panels, aligns their
' sizes, places every control and sets the form size. The two methods share PanelWidth1 to 4,
' PanelHeigh1 to 4 and sepInter, and both clear SaisieActive while they run and set it again at
' the end. Rafraichir_Panel2 shows either the MenuDeep duration controls or the EcarNeg and
' aggregation controls in panel 2. Verrouillage and Déverrouillage disable or re-enable the
' express, variant, quotas and zone controls, with ModAll choosing whether ClsAll or ClsYll is
' consulted.
Partial Public Class Form_COP
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Applies the sizes that construire measured, so construire must have filled PanelWidth1 to 4,
    ''' PanelHeigh1 to 4 and their Old_ copies first; panels are laid out as a two-column grid,
    ''' Panel1 over Panel2 on the left and Panel3 over Panel4 on the right.
    ''' </summary>
    Private Sub Dimensionner()
        Dim Dep As Integer, TotHau As Integer, MargHau As Integer
        Dim LPanel1 As Integer, LPanel2 As Integer
        Dim LargTot As Integer, HautTot As Integer
        ' These outer margins are added to the panel sizes to give the form size; each layout that
        ' drops a column or a row takes one InterL gap off the matching margin.
        Dim MargLarg As Integer = 25, Hauteur_Ecran As Integer = 59
        Dim InterL As Integer
        SaisieActive = False
        InterL = 6

        ' Extens 0 shows Panel1 alone, 1 shows Panel1 beside Panel3, 2 shows all four panels and 3
        ' shows Panel1 over Panel2; cases 0, 1 and 3 start again from the Old_ heights so that
        ' stretching done earlier in case 2 is undone.
        Select Case Extens
            Case 0
                LPanel1 = PanelWidth1
                LPanel2 = 0
                PanelHeigh1 = Old_PanelHeigh1
                HautTot = PanelHeigh1
                MargLarg -= InterL
                Hauteur_Ecran -= InterL
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
            Case 1
                LPanel1 = PanelWidth1
                LPanel2 = PanelWidth3
                PanelHeigh1 = Old_PanelHeigh1
                PanelHeigh3 = Old_PanelHeigh3
                ' Both side-by-side panels are stretched to the taller one so they end on the same
                ' line; for example, heights 100 and 140 give HautTot 140 and PanelHeigh1 becomes
                ' 140.
                If PanelHeigh1 > PanelHeigh3 Then
                    HautTot = PanelHeigh1
                    PanelHeigh3 = PanelHeigh1
                Else
                    HautTot = PanelHeigh3
                    PanelHeigh1 = PanelHeigh3
                End If
                Hauteur_Ecran -= InterL
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
            Case 2
                ' Each column takes the wider of its two stacked panels so that both panels in a
                ' column share one width.
                If PanelWidth1 > PanelWidth2 Then
                    LPanel1 = PanelWidth1
                Else
                    LPanel1 = PanelWidth2
                End If
                If PanelWidth3 > PanelWidth4 Then
                    LPanel2 = PanelWidth3
                Else
                    LPanel2 = PanelWidth4
                End If
                ' The shorter column's two panels each grow by half the height difference; for
                ' example, a left column of 100+80 and a right column of 90+60 give Dep 30, and
                ' each right panel grows by 15. Math.Round rounds halves to even, so Dep 5 adds 2
                ' to each panel and Dep 3 adds 2 to each.
                If PanelHeigh1 + PanelHeigh2 > PanelHeigh3 + PanelHeigh4 Then : HautTot = PanelHeigh1 + PanelHeigh2 : Dep = HautTot - (PanelHeigh3 + PanelHeigh4) : PanelHeigh3 += Math.Round(Dep / 2) : PanelHeigh4 += Math.Round(Dep / 2)
                Else : HautTot = PanelHeigh3 + PanelHeigh4 : Dep = HautTot - (PanelHeigh1 + PanelHeigh2) : PanelHeigh1 += Math.Round(Dep / 2) : PanelHeigh2 += Math.Round(Dep / 2)
                End If
                ' Both gaps are present in the full grid, so the margins are set back to their
                ' full starting values.
                MargLarg = 25
                Hauteur_Ecran = 59
                Panel2.Visible = True
                Panel3.Visible = True
                Panel4.Visible = True
                Afficher_DefZonRet()
            Case 3
                If PanelWidth1 > PanelWidth2 Then
                    LPanel1 = PanelWidth1
                Else
                    LPanel1 = PanelWidth2
                End If
                LPanel2 = 0
                PanelHeigh1 = Old_PanelHeigh1
                PanelHeigh2 = Old_PanelHeigh2
                HautTot = PanelHeigh1 + PanelHeigh2
                MargLarg -= InterL
                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False
        End Select

        ' Panel2 takes the left column width and Panel4 the right one; hidden panels are still
        ' sized from whatever heights they hold.
        Panel1.Size = New System.Drawing.Size(LPanel1, PanelHeigh1)
        Panel2.Size = New System.Drawing.Size(LPanel1, PanelHeigh2)
        Panel3.Size = New System.Drawing.Size(LPanel2, PanelHeigh3)
        Panel4.Size = New System.Drawing.Size(LPanel2, PanelHeigh4)

        ' Panel2 sits one InterL gap under Panel1, Panel3 starts one gap right of the left column,
        ' and Panel4 sits one gap under Panel3.
        Panel1.Location = New System.Drawing.Point(InterL, InterL + 1)
        Panel2.Location = New System.Drawing.Point(InterL, Panel1.Location.Y + PanelHeigh1 + InterL)
        Panel3.Location = New System.Drawing.Point(2 * InterL + LPanel1, Panel1.Location.Y)
        Panel4.Location = New System.Drawing.Point(Panel3.Location.X, Panel3.Location.Y + PanelHeigh3 + InterL)

        'Panneau 1 : Tempor (Maxi)...
        LblMaxSolChe.Location = New System.Drawing.Point(sepInter, 3 * sepInter)
        UpDoMaxSolChe.Location = New System.Drawing.Point(LblMaxSolChe.Location.X + LblMaxSolChe.Width + sepInter, LblMaxSolChe.Location.Y - 1)

        LblMaxSolRet.Location = New System.Drawing.Point(LblMaxSolChe.Location.X, LblMaxSolChe.Location.Y + LblMaxSolChe.Height + 3 * sepInter + 1)
        UpDoMaxSolRet.Location = New System.Drawing.Point(LblMaxSolRet.Location.X + LblMaxSolRet.Width + sepInter, LblMaxSolRet.Location.Y - 1)

        ' BttnExtens is right-aligned inside Panel1, sepInter from its edge.
        BttnExtens.Location = New System.Drawing.Point(LPanel1 - BttnExtens.Width - sepInter, UpDoMaxSolChe.Location.Y)

        ' TotHau is the free space between UpDoMaxSolChe and BttnExtens once the Bttn_Bifur and
        ' UpDoBifur pair is taken out; half of it goes before the pair to centre it. For example,
        ' a 200 pixel gap and a 120 pixel pair give TotHau 80 and MargHau 40.
        TotHau = (BttnExtens.Location.X - (UpDoMaxSolChe.Location.X + UpDoMaxSolChe.Size.Width)) - (Bttn_Bifur.Size.Width + UpDoBifur.Size.Width)
        MargHau = TotHau \ 2
        Bttn_Bifur.Location = New System.Drawing.Point(UpDoMaxSolChe.Location.X + UpDoMaxSolChe.Size.Width + MargHau, UpDoMaxSolChe.Location.Y)
        UpDoBifur.Location = New System.Drawing.Point(Bttn_Bifur.Location.X + Bttn_Bifur.Size.Width, UpDoMaxSolChe.Location.Y)

        CheckExpress.Location = New System.Drawing.Point(sepInter, UpDoMaxSolRet.Location.Y + UpDoMaxSolRet.Height + 4 * sepInter + 1)
        ' UpDoRelance is placed far enough right to leave room for Bttn_Relance, and the button is
        ' then set flush against its left side.
        UpDoRelance.Location = New System.Drawing.Point(CheckExpress.Location.X + CheckExpress.Size.Width + Bttn_Relance.Size.Width + 6 * sepInter, CheckExpress.Location.Y + 1)
        Bttn_Relance.Location = New System.Drawing.Point(UpDoRelance.Location.X - Bttn_Relance.Width, UpDoRelance.Location.Y)

        BttnMenu.Location = New System.Drawing.Point(LPanel1 - BttnMenu.Size.Width - 10, CheckExpress.Location.Y - 3)
        CheckVariSol.Location = New System.Drawing.Point(LPanel1 - 40 - CheckVariSol.Size.Width, CheckExpress.Location.Y)

        ' The duration controls and the EcarNeg controls of panel 2 both start at the same
        ' top-left point; Rafraichir_Panel2 shows only one of the two groups at a time.
        LblTitDurée.Location = New System.Drawing.Point(sepInter, 3 * sepInter)
        LblDurée.Location = New System.Drawing.Point(LblTitDurée.Location.X + LblTitDurée.Width + 4, LblTitDurée.Location.Y)
        BttnAidExpress.Location = New System.Drawing.Point(Panel2.Width - BttnAidExpress.Width - sepInter, 2 * sepInter)
        CheckAutoDeep.Location = New System.Drawing.Point(LPanel1 - BttnAidExpress.Width - CheckAutoDeep.Width - 4 * sepInter, BttnAidExpress.Location.Y + 2)
        TBarDurée.Location = New System.Drawing.Point(sepInter, LblTitDurée.Location.Y + LblTitDurée.Size.Height + 3 * sepInter)
        TBarDurée.Size = New System.Drawing.Size(Panel2.Width - 2 * sepInter, TBarDurée.Size.Height)

        CheckEcarNeg.Location = New System.Drawing.Point(sepInter, 3 * sepInter)
        LblSigne.Location = New System.Drawing.Point(CheckEcarNeg.Location.X + CheckEcarNeg.Width + 4, CheckEcarNeg.Location.Y - 2)
        UpDoEcarNeg.Location = New System.Drawing.Point(LblSigne.Location.X + LblSigne.Width + 4, CheckEcarNeg.Location.Y)
        LblHEcarNeg.Location = New System.Drawing.Point(UpDoEcarNeg.Location.X + UpDoEcarNeg.Width + sepInter, CheckEcarNeg.Location.Y + 1)
        CheckAgrég.Location = New System.Drawing.Point(sepInter, CheckEcarNeg.Location.Y + CheckEcarNeg.Height + 2 * sepInter)
        CheckMix.Location = New System.Drawing.Point(CheckAgrég.Location.X + CheckAgrég.Size.Width + 3 * sepInter, CheckAgrég.Location.Y)
        CheckUniWE.Location = New System.Drawing.Point(CheckMix.Location.X + CheckMix.Size.Width + 3 * sepInter, CheckAgrég.Location.Y)
        CheckUniWE.Visible = My_Settings_FullWE
        ' The quotas controls are only moved while FlexOnAllEnCours is set, which is also the only
        ' case in which construire reserves height for them.
        If FlexOnAllEnCours = True Then
            CheckQuotas.Location = New System.Drawing.Point(sepInter, CheckAgrég.Location.Y + CheckAgrég.Height + 2 * sepInter)
            BttnQuotas.Location = New System.Drawing.Point(CheckQuotas.Location.X + CheckQuotas.Size.Width + 10, CheckQuotas.Location.Y - 2)
        End If

        'Panneau 3 : Ecart Max...
        CheckMaxDeWET.Location = New System.Drawing.Point(sepInter + 2, 3 * sepInter)

        ' Panel 3 uses a spacing 2 pixels wider, and it is taken back off further down; construire
        ' widens it the same way when it measures PanelWidth3, so what is measured and what is
        ' placed agree.
        sepInter += 2
        ' With ModAll set, CheckMaxDeWECT and CheckMaxDeWELC are left out of the stack, which
        ' matches the shorter PanelHeigh3 that construire computes for that mode.
        If ModAll = True Then
            CheckMaxDeTouVa.Location = New System.Drawing.Point(sepInter, CheckMaxDeWET.Location.Y + CheckMaxDeWET.Height + sepInter)
        Else
            CheckMaxDeWECT.Location = New System.Drawing.Point(sepInter, CheckMaxDeWET.Location.Y + CheckMaxDeWET.Height + sepInter)
            CheckMaxDeWELC.Location = New System.Drawing.Point(sepInter, CheckMaxDeWECT.Location.Y + CheckMaxDeWECT.Height + sepInter)
            CheckMaxDeTouVa.Location = New System.Drawing.Point(sepInter, CheckMaxDeWELC.Location.Y + CheckMaxDeWELC.Height + sepInter)
        End If

        If ModAll = True Then
            LblMaxHrConsec.Location = New System.Drawing.Point(sepInter + 3, CheckMaxDeTouVa.Location.Y + CheckMaxDeTouVa.Height + sepInter + 1)
        Else
            LblMaxHrConsec.Location = New System.Drawing.Point(sepInter + 3, CheckMaxDeTouVa.Location.Y + CheckMaxDeTouVa.Height + sepInter + 1)
        End If
        UpDoJrsConsec.Location = New System.Drawing.Point(LblMaxHrConsec.Location.X + LblMaxHrConsec.Width + sepInter, LblMaxHrConsec.Location.Y - 1)
        LblJrsConsec.Location = New System.Drawing.Point(UpDoJrsConsec.Location.X + UpDoJrsConsec.Width + sepInter, LblMaxHrConsec.Location.Y)
        sepInter -= 2

        'Panneau 4 : Min Hebdo...
        CheckMinHeb.Location = New System.Drawing.Point(sepInter + 2, 2 * sepInter)
        CheckVacADispo.Location = New System.Drawing.Point(sepInter + 2, CheckMinHeb.Location.Y + CheckMinHeb.Height + 2 * sepInter)
        Lbl_ZoneRet.Location = New System.Drawing.Point(CheckVacADispo.Location.X + CheckVacADispo.Size.Width + 4 * sepInter, CheckVacADispo.Location.Y + 2)

        ' The form width adds both column widths to the margin plus three spacings, and the height
        ' adds the tallest column to Hauteur_Ecran.
        Size = New System.Drawing.Size(MargLarg + 3 * sepInter + LPanel1 + LPanel2, Hauteur_Ecran + HautTot)
        Me.Invalidate()

        ' The one-time rescale by CoeffParamAff clears RedimParamControls before calling
        ' construire. construire calls Dimensionner again, and that nested call then skips this
        ' block instead of rescaling twice and looping.
        If RedimParamControls = True Then
            Redim_Controls(CoeffParamAff)
            sepInter *= CoeffParamAff
            RedimParamControls = False
            ' After scaling, the two buttons are given the height of the up-down controls they sit
            ' beside.
            Bttn_Bifur.Size = New Size(Bttn_Bifur.Size.Width, UpDoMaxSolChe.Size.Height)
            Bttn_Relance.Size = New Size(Bttn_Relance.Size.Width, UpDoRelance.Size.Height)
            construire()
        End If

        If FormAll Is Nothing = False Then OldTypCompt = FormAll.TypeCompt
        If My.Settings.InfoBulles Then BullAide_init()

        LblMaxSolChe.Focus()
        SaisieActive = True
    End Sub

    Public Sub Rafraichir_CheckUniWE()
        CheckUniWE.Visible = My_Settings_FullWE
    End Sub

    ''' <summary>
    ''' The form is rebuilt only when the active mode's FlexOnAll no longer matches
    ''' FlexOnAllEnCours; construire brings FlexOnAllEnCours up to date, so a second call with
    ''' nothing changed only runs CheckQuotas_Enabled.
    ''' </summary>
    Public Sub FlexiTest()
        If ModAll = True Then
            If ClsAll.FlexOnAll = FlexOnAllEnCours Then
            Else
                construire()
                Rafraichir_Panel2()
                Rafraichir_CheckQuotas()
            End If
        Else
            If ClsYll.FlexOnAll = FlexOnAllEnCours Then
            Else
                construire()
                Rafraichir_Panel2()
                Rafraichir_CheckQuotas()
            End If
        End If
        CheckQuotas_Enabled()
    End Sub

    Public Sub construire()
        SaisieActive = False

        ' The arrow image is picked by Extens, so LstFlèches needs an image for each Extens value
        ' in use.
        BttnExtens.BackgroundImage = LstFlèches.Images.Item(Extens)

        ' The menu button height is Bttn_MenuEcart_Hau scaled by the average of 1 and
        ' CoeffParamAff, using integer division; for example, 30 with a coefficient of 2 gives
        ' 30*3\2 = 45, and a coefficient of 1 leaves it at 30.
        BttnMenu.Size = New Size(185, CInt(Bttn_MenuEcart_Hau * (CoeffParamAff + 1) \ 2))
        BttnQuotas.Size = New Size(150, BttnMenu.Size.Height)

        ' PanelWidth1 becomes the widest of the three rows of panel 1, each row with its own
        ' spacing allowance.
        PanelWidth1 = LblMaxSolChe.Width + UpDoMaxSolChe.Width + Bttn_Bifur.Size.Width + UpDoBifur.Size.Width + 24 * sepInter
        If LblMaxSolRet.Width + UpDoMaxSolRet.Width + 4 * sepInter > PanelWidth1 Then PanelWidth1 = LblMaxSolRet.Width + UpDoMaxSolRet.Width + 4 * sepInter
        If CheckExpress.Width + Bttn_Relance.Width + UpDoRelance.Width + BttnMenu.Width + 16 * sepInter > PanelWidth1 Then PanelWidth1 = CheckExpress.Width + Bttn_Relance.Width + UpDoRelance.Width + BttnMenu.Width + 16 * sepInter
        ' Panel 1 gets one extra sepInter of height unless WhitBG is set and ExceptParam is not.
        If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
            PanelHeigh1 = UpDoMaxSolChe.Height + UpDoMaxSolRet.Height + CheckExpress.Height + 12 * sepInter
        Else
            PanelHeigh1 = UpDoMaxSolChe.Height + UpDoMaxSolRet.Height + CheckExpress.Height + 13 * sepInter
        End If
        ' The Old_ copies let Dimensionner undo the stretching that the four-panel layout applies
        ' to these heights.
        Old_PanelHeigh1 = PanelHeigh1

        PanelWidth2 = CheckAgrég.Width + CheckMix.Width + CheckUniWE.Width + 8 * sepInter
        If CheckEcarNeg.Width + 2 * sepInter > PanelWidth2 Then PanelWidth2 = CheckEcarNeg.Width + 2 * sepInter
        If LblTitDurée.Width + CheckAutoDeep.Width + BttnAidExpress.Width + 10 * sepInter + 70 > PanelWidth2 Then PanelWidth2 = LblTitDurée.Width + CheckAutoDeep.Width + BttnAidExpress.Width + 10 * sepInter + 70
        ' And binds tighter than Or, so this reads as (ModAll And ClsAll.FlexOnAll) Or (Not ModAll
        ' And ClsYll.FlexOnAll); the operators do not short-circuit, so both ClsAll and ClsYll are
        ' read whatever ModAll is.
        FlexOnAllEnCours = ModAll And ClsAll.FlexOnAll Or Not ModAll And ClsYll.FlexOnAll
        ' In flex mode outside MenuDeep, panel 2 needs room for the EcarNeg row, the aggregation
        ' row and the quotas button; otherwise it only holds the duration title and trackbar.
        If FlexOnAllEnCours And Not MenuDeep Then
            PanelHeigh2 = CheckEcarNeg.Height + CheckAgrég.Height + Bttn_MenuEcart_Hau + 9 * sepInter
        Else
            PanelHeigh2 = LblTitDurée.Height + TBarDurée.Height + 2 * sepInter
        End If
        Old_PanelHeigh2 = PanelHeigh2

        ' This is the same widened panel 3 spacing that Dimensionner uses, and it is restored
        ' before the heights are computed.
        sepInter += 2
        PanelWidth3 = LblMaxHrConsec.Width + UpDoJrsConsec.Width + LblJrsConsec.Width + 5 * sepInter
        If ModAll = False Then
            If CheckMaxDeWECT.Width + 2 * sepInter > PanelWidth3 Then PanelWidth3 = CheckMaxDeWECT.Width + 2 * sepInter
            If CheckMaxDeWELC.Width + 2 * sepInter > PanelWidth3 Then PanelWidth3 = CheckMaxDeWELC.Width + 2 * sepInter
        End If
        If CheckMaxDeTouVa.Width + 2 * sepInter > PanelWidth3 Then PanelWidth3 = CheckMaxDeTouVa.Width + 2 * sepInter
        If CheckMinHeb.Width + 2 * sepInter > PanelWidth3 Then PanelWidth3 = CheckMinHeb.Width + 2 * sepInter
        sepInter -= 2

        If ModAll = True Then
            PanelHeigh3 = CheckMaxDeWET.Height + CheckMaxDeTouVa.Height + UpDoJrsConsec.Height + 10 * sepInter
        Else
            PanelHeigh3 = CheckMaxDeWET.Height + CheckMaxDeWELC.Height + CheckMaxDeWECT.Height + CheckMaxDeTouVa.Height + UpDoJrsConsec.Height + 12 * sepInter
        End If
        Old_PanelHeigh3 = PanelHeigh3

        ' When the VAD option of the active mode is on, panel 4 is made wide enough for
        ' Lbl_ZoneRet and tall enough for one extra button row of Bttn_MenuEcart_Hau.
        If ModAll = True And My_Settings_OptaVAD = True Or Not ModAll = True And My_Settings_OptyVAD = True Then
            PanelWidth4 = CheckVacADispo.Width + Lbl_ZoneRet.Width + 11 * sepInter
            PanelHeigh4 = CheckMinHeb.Height + CheckVacADispo.Height + Bttn_MenuEcart_Hau + 8 * sepInter
        Else
            PanelWidth4 = CheckVacADispo.Width + 4 * sepInter
            PanelHeigh4 = CheckMinHeb.Height + CheckVacADispo.Height + 6 * sepInter + 1
        End If

        Dimensionner()

        SaisieActive = True

    End Sub


    ''' <summary>
    ''' Colours the label by value band: values under 100 give reds that darken as the value falls,
    ''' 100 to 999 gives white with black text, and 1000 and up give blues that darken as the value
    ''' rises. For example, 250 is shown on white and 4000 on Blue.
    ''' </summary>
    Public Sub Rafraichir_LblDurée(VExpress As Integer)
        With LblDurée
            If VExpress < 5 Then
                .BackColor = Color.Firebrick : .ForeColor = Color.White
            Else
                If VExpress < 10 Then
                    .BackColor = Color.Red : .ForeColor = Color.White
                Else
                    If VExpress < 30 Then
                        .BackColor = Color.OrangeRed : .ForeColor = Color.White
                    Else
                        If VExpress < 60 Then
                            .BackColor = Color.Tomato : .ForeColor = Color.White
                        Else
                            If VExpress < 100 Then
                                .BackColor = Color.Coral : .ForeColor = Color.White
                            Else
                                If VExpress < 1000 Then
                                    .BackColor = Color.White : .ForeColor = Color.Black
                                Else
                                    If VExpress < 2000 Then
                                        .BackColor = Color.CornflowerBlue : .ForeColor = Color.White
                                    Else
                                        If VExpress < 3000 Then
                                            .BackColor = Color.DodgerBlue : .ForeColor = Color.White
                                        Else
                                            If VExpress < 5000 Then
                                                .BackColor = Color.Blue : .ForeColor = Color.White
                                            Else
                                                If VExpress < 10000 Then
                                                    .BackColor = Color.MediumBlue : .ForeColor = Color.White
                                                Else
                                                    .BackColor = Color.DarkBlue : .ForeColor = Color.White
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            .Text = MilliSecEnString(VExpress)
        End With

    End Sub


    ''' <summary>
    ''' Shows one of the two control groups of panel 2 depending on MenuDeep, then loads the active
    ''' mode's stored values into the visible group.
    ''' </summary>
    Private Sub Rafraichir_Panel2()
        SaisieActive = False
        CheckEcarNeg.Visible = Not MenuDeep
        UpDoEcarNeg.Visible = Not MenuDeep
        LblHEcarNeg.Visible = Not MenuDeep
        LblSigne.Visible = Not MenuDeep
        CheckAgrég.Visible = Not MenuDeep
        CheckMix.Visible = Not MenuDeep
        CheckQuotas.Visible = Not MenuDeep And FlexOnAllEnCours
        BttnQuotas.Visible = CheckQuotas.Visible And CheckQuotas.Checked
        CheckUniWE.Visible = Not MenuDeep And My_Settings_FullWE
        LblTitDurée.Visible = MenuDeep
        TBarDurée.Visible = MenuDeep
        LblDurée.Visible = MenuDeep And Not My.Settings.AutoDeep
        CheckAutoDeep.Visible = MenuDeep
        BttnAidExpress.Visible = MenuDeep
        TBarDurée.Enabled = Not My.Settings.AutoDeep
        If MenuDeep = True Then
            If ModAll = True Then
                ' The stored speed is clamped to 1..20000 and written back, then mapped onto
                ' trackbar steps: 1 to 10 map directly, and each later decade adds about 9 steps.
                ' For example, 5000 gives 27+5 = 32 and 15000 gives 36+5 = 41. TBarDurée's range
                ' must therefore cover 1 through 46, because an out-of-range Value throws.
                If My_Settings_SpeedADeep > 20000 Then My_Settings_SpeedADeep = 20000
                If My_Settings_SpeedADeep < 1 Then My_Settings_SpeedADeep = 1
                If My_Settings_SpeedADeep <= 10 Then
                    TBarDurée.Value = My_Settings_SpeedADeep
                Else
                    If My_Settings_SpeedADeep <= 100 Then
                        TBarDurée.Value = 9 + Math.Round(My_Settings_SpeedADeep / 10)
                    Else
                        If My_Settings_SpeedADeep <= 1000 Then
                            TBarDurée.Value = 18 + Math.Round(My_Settings_SpeedADeep / 100)
                        Else
                            If My_Settings_SpeedADeep <= 10000 Then
                                TBarDurée.Value = 27 + Math.Round(My_Settings_SpeedADeep / 1000)
                            Else
                                TBarDurée.Value = 36 + Math.Round((My_Settings_SpeedADeep - 10000) / 1000)
                            End If
                        End If
                    End If
                End If
                ' The label is coloured from the clamped setting, not from the trackbar step.
                Rafraichir_LblDurée(My_Settings_SpeedADeep)
            Else
                ' This is the same clamp and mapping as above, applied to the Y-mode speed.
                If My_Settings_SpeedYDeep > 20000 Then My_Settings_SpeedYDeep = 20000
                If My_Settings_SpeedYDeep < 1 Then My_Settings_SpeedYDeep = 1
                If My_Settings_SpeedYDeep <= 10 Then
                    TBarDurée.Value = My_Settings_SpeedYDeep
                Else
                    If My_Settings_SpeedYDeep <= 100 Then
                        TBarDurée.Value = 9 + Math.Round(My_Settings_SpeedYDeep / 10)
                    Else
                        If My_Settings_SpeedYDeep <= 1000 Then
                            TBarDurée.Value = 18 + Math.Round(My_Settings_SpeedYDeep / 100)
                        Else
                            If My_Settings_SpeedYDeep <= 10000 Then
                                TBarDurée.Value = 27 + Math.Round(My_Settings_SpeedYDeep / 1000)
                            Else
                                TBarDurée.Value = 36 + Math.Round((My_Settings_SpeedYDeep - 10000) / 1000)
                            End If
                        End If
                    End If
                End If
                Rafraichir_LblDurée(My_Settings_SpeedYDeep)
            End If
        Else
            CheckEcarNeg.Visible = True
            If ModAll = True Then
                CheckEcarNeg.Checked = My_Settings_OptaEcarNeg
                UpDoEcarNeg.Visible = My_Settings_OptaEcarNeg
                LblHEcarNeg.Visible = My_Settings_OptaEcarNeg
                ' The stored value is divided by 60 for the up-down; for example, 90 gives 1.5.
                ' The result must lie within the up-down's Minimum and Maximum, or setting Value
                ' throws.
                UpDoEcarNeg.Value = CDec(My_Settings_MaxEcarNeg / 60)
                LblSigne.Visible = My_Settings_OptaEcarNeg
            Else
                CheckEcarNeg.Checked = My_Settings_OptyEcarNeg
                UpDoEcarNeg.Visible = My_Settings_OptyEcarNeg
                LblHEcarNeg.Visible = My_Settings_OptyEcarNeg
                UpDoEcarNeg.Value = CDec(My_Settings_MyxEcarNeg / 60)
                LblSigne.Visible = My_Settings_OptyEcarNeg
            End If
            ' Once the visibility is set, the sign label, the up-down and the unit label are
            ' placed again in a row after CheckEcarNeg, with a 2 pixel gap here instead of the 4
            ' used in Dimensionner.
            LblSigne.Location = New System.Drawing.Point(CheckEcarNeg.Location.X + CheckEcarNeg.Width + 2, CheckEcarNeg.Location.Y - 2)
            UpDoEcarNeg.Location = New System.Drawing.Point(LblSigne.Location.X + LblSigne.Width + 4, CheckEcarNeg.Location.Y)
            LblHEcarNeg.Location = New System.Drawing.Point(UpDoEcarNeg.Location.X + UpDoEcarNeg.Width + sepInter, CheckEcarNeg.Location.Y + 1)
        End If
        SaisieActive = True
    End Sub


    ''' <summary>
    ''' Restores the theme colours of the active mode; the title text is the same in both modes.
    ''' </summary>
    Public Sub RestitFormDéfaut()
        If ModAll = True Then
            BackColor = QlsClr.ThèmEnCours.BCoulFormCopModA
            ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModA
            Text = "  " + FormCOP_MainTit_Txt
        Else
            BackColor = QlsClr.ThèmEnCours.BCoulFormCopModY
            ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModY
            Text = "  " + FormCOP_MainTit_Txt
        End If
    End Sub


    ''' <summary>
    ''' Always stores the end message of the given mode in its LastTitreFormCop field, but only
    ''' changes the title and colours when that mode is the one shown, so a run finishing in the
    ''' background mode leaves the visible form as it is.
    ''' </summary>
    Public Sub RestituBackSol(Mod_All As Boolean)
        SaisieActive = False
        If Mod_All = True Then
            With ClsAll
                ' The message and both colours are all indexed by the object's IdBackEnCours.
                LastTitreFormCopA = .MessagEndQuest(.IdBackEnCours)
                If ModAll = True Then
                    Text = LastTitreFormCopA
                    BackColor = .BColorEndQuest(.IdBackEnCours)
                    ForeColor = .FColorEndQuest(.IdBackEnCours)
                End If
            End With
        Else
            With ClsYll
                LastTitreFormCopY = .MessagEndQuest(.IdBackEnCours)
                If ModAll = False Then
                    Text = LastTitreFormCopY
                    BackColor = .BColorEndQuest(.IdBackEnCours)
                    ForeColor = .FColorEndQuest(.IdBackEnCours)
                End If
            End With
        End If
        SaisieActive = True
    End Sub


    Public Sub Déverrouillage()
        ' ActivControls is true when the active mode's object has no task running; as with
        ' FlexOnAllEnCours, both ClsAll and ClsYll are read.
        Dim ActivControls As Boolean = ModAll And Not ClsAll.TachEnCours Or Not ModAll And Not ClsYll.TachEnCours

        Colorer_CheckExpress()
        If ModAll Then
            ' In deep mode CheckExpress stays visible and only its Enabled state follows
            ' ActivControls; otherwise the box is shown or hidden instead.
            If My_Settings_ModeDeepA = True Then : CheckExpress.Enabled = ActivControls
            Else : CheckExpress.Visible = ActivControls And Not My_Settings_ModeDeepA
            End If
            ' CheckVariSol only appears when the controls are active, express is unchecked and the
            ' mode is not deep.
            CheckVariSol.Visible = ActivControls And Not CheckExpress.Checked And Not My_Settings_ModeDeepA
            ' Quotas also require the object's LastFlexInOne flag in addition to no running task.
            CheckQuotas.Enabled = ActivControls And ClsAll.LastFlexInOne
        Else
            If My_Settings_ModeDeepY = True Then : CheckExpress.Enabled = ActivControls
            Else : CheckExpress.Visible = ActivControls And Not My_Settings_ModeDeepY
            End If
            CheckVariSol.Visible = ActivControls And Not CheckExpress.Checked And Not My_Settings_ModeDeepY
            CheckQuotas.Enabled = ActivControls And ClsYll.LastFlexInOne
        End If
        CheckVacADispo.Enabled = ActivControls

        ' The colour helpers run after the Enabled states above have been set.
        Colorer_CheckVacADispo()
        Colorer_CheckQuotas()
        BttnDefZone.Enabled = ActivControls
        Colorer_BttnDefZone()
    End Sub

    ''' <summary>
    ''' Locks the form while a search runs: it disables or hides the same controls that
    ''' Déverrouillage manages, gives the quotas, vacation and zone controls their panel's colours,
    ''' and sets the search title; SaisieActive is left unchanged.
    ''' </summary>
    Public Sub Verrouillage()
        ColorInv_CheckExpress()
        If ModAll Then
            ' As in Déverrouillage, deep mode keeps CheckExpress visible but disabled, while other
            ' modes hide it.
            If My_Settings_ModeDeepA = True Then : CheckExpress.Enabled = False
            Else : CheckExpress.Visible = False
            End If
        Else
            If My_Settings_ModeDeepY = True Then : CheckExpress.Enabled = False
            Else : CheckExpress.Visible = False
            End If
        End If
        CheckVariSol.Visible = False
        With CheckQuotas
            .BackColor = Panel2.BackColor : .ForeColor = Panel2.ForeColor
            .Enabled = False
        End With
        With CheckVacADispo
            .BackColor = Panel4.BackColor : .ForeColor = Panel4.ForeColor
            .Enabled = False
        End With
        BttnDefZone.Enabled = False
        With BttnDefZone
            .BackColor = Panel4.BackColor : .ForeColor = Panel4.ForeColor
            .Enabled = False
        End With
        Text = FormANT_RECHERCHE_EN_COURS_Txt
    End Sub

End Class
