' Sizes and positions the form's four panels and the controls inside them, and switches the form
' between an enabled and a locked state while a search task runs. construire measures the
' controls, derives each panel's natural width and height, stores the heights in the Old_ fields
' and then calls Dimensionner. Dimensionner uses Extens to choose which panels show and how they
' are stretched, places every control, and sizes the form. FlexiTest reruns construire when the
' engine's FlexOnAll result no longer matches the cached FlexOnAllEnCours. Verrouillage and
' Déverrouillage turn the same group of controls off and back on, based on whether the engine of
' the active mode (KlsAll when ModAll, else KlsYll) has a task in progress.
Partial Public Class Morf_COP
    Inherits System.Windows.Forms.Form

#Region "Formatage------------------------------------------------------------"
    ''' <summary>
    ''' Relies on the PanelWidth/PanelHeigh and Old_PanelHeigh fields that construire fills, so
    ''' construire must have run at least once before this method. BordSizableH and BordSizableV are
    ''' the horizontal and vertical room the form needs beyond the panel grid.
    ''' </summary>
    Private Sub Dimensionner()       'pour redimensionner le form en fonction des contrôles visibles
        Dim sepAutGrid As Integer   'l'espace autour des 4 panels
        Dim BordSizableH As Integer = 25
        Dim BordSizableV As Integer = 59
        Dim Larg1 As Integer, Larg2 As Integer, LargTot1 As Integer
        Dim Haut1 As Integer, HautTot2 As Integer

        ' SaisieActive is False for the whole layout pass and is set back to True at the end, so
        ' handlers that check it can tell layout changes apart from user input.
        SaisieActive = False
        BttnExtens.BackgroundImage = LstFlèches.Images(Extens)
        sepAutGrid = 6
        ' Extens picks the layout: 0 shows Panel1 only, 1 shows Panel1 and Panel3 side by side, 2
        ' shows all four panels as a 2x2 grid, and 3 shows Panel1 above Panel2. The same value
        ' also indexes the arrow image shown on BttnExtens.
        Select Case Extens
            ' Only one column and one row are shown, so one gap is taken off each border: 25-6=19
            ' and 59-6=53.
            Case 0
                LargTot1 = PanelWidth1
                Larg2 = 0
                ' The height is restored from the value construire saved, which undoes any
                ' stretching that an earlier pass through case 2 applied.
                PanelHeigh1 = Old_PanelHeigh1
                Haut1 = PanelHeigh1
                BordSizableH = BordSizableH - sepAutGrid
                BordSizableV = BordSizableV - sepAutGrid
                Panel2.Visible = False
                Panel3.Visible = False
                Panel4.Visible = False
            ' Panel1 and Panel3 sit in one row, so both take the height of the taller one. Only
            ' the vertical border loses a gap because there is a single row but two columns.
            Case 1
                LargTot1 = PanelWidth1
                Larg2 = PanelWidth3
                PanelHeigh1 = Old_PanelHeigh1
                PanelHeigh3 = Old_PanelHeigh3
                If PanelHeigh1 > PanelHeigh3 Then
                    Haut1 = PanelHeigh1
                    PanelHeigh3 = PanelHeigh1
                Else
                    Haut1 = PanelHeigh3
                    PanelHeigh1 = PanelHeigh3
                End If
                BordSizableV = BordSizableV - sepAutGrid
                Panel2.Visible = False
                Panel3.Visible = True
                Panel4.Visible = False
            ' The left column uses the wider of panels 1 and 2, and the right column uses the
            ' wider of panels 3 and 4.
            Case 2
                If PanelWidth1 > PanelWidth2 Then
                    LargTot1 = PanelWidth1
                Else
                    LargTot1 = PanelWidth2
                End If
                If PanelWidth3 > PanelWidth4 Then
                    Larg2 = PanelWidth3
                Else
                    Larg2 = PanelWidth4
                End If
                ' The taller column sets the total height, and each panel of the shorter column
                ' grows by half the difference. Example: 100+80=180 on the left and 70+60=130 on
                ' the right give HautTot2=50, so panels 3 and 4 each gain 25.
                If PanelHeigh1 + PanelHeigh2 > PanelHeigh3 + PanelHeigh4 Then
                    Haut1 = PanelHeigh1 + PanelHeigh2
                    HautTot2 = Haut1 - (PanelHeigh3 + PanelHeigh4)
                    PanelHeigh3 += CInt(Math.Round(0.5 * HautTot2))
                    PanelHeigh4 += CInt(Math.Round(0.5 * HautTot2))
                Else
                    Haut1 = PanelHeigh3 + PanelHeigh4
                    HautTot2 = Haut1 - (PanelHeigh1 + PanelHeigh2)
                    PanelHeigh1 += CInt(Math.Round(0.5 * HautTot2))
                    PanelHeigh2 += CInt(Math.Round(0.5 * HautTot2))
                End If
                ' With two rows and two columns, both borders go back to their full starting
                ' values.
                BordSizableH = 25
                BordSizableV = 59
                Panel2.Visible = True
                Panel3.Visible = True
                Panel4.Visible = True
                Afficher_DefZonRet()
            ' Panels 1 and 2 are stacked in one column, so only the horizontal border loses a gap.
            Case 3
                If PanelWidth1 > PanelWidth2 Then
                    LargTot1 = PanelWidth1
                Else
                    LargTot1 = PanelWidth2
                End If
                Larg2 = 0
                PanelHeigh1 = Old_PanelHeigh1
                PanelHeigh2 = Old_PanelHeigh2
                Haut1 = PanelHeigh1 + PanelHeigh2
                BordSizableH = BordSizableH - sepAutGrid
                Panel2.Visible = True
                Panel3.Visible = False
                Panel4.Visible = False
        End Select
        ' Panels in the same column share one width (LargTot1 on the left, Larg2 on the right). A
        ' hidden panel can still receive width 0 here.
        Panel1.Size = New System.Drawing.Size(LargTot1, PanelHeigh1)
        Panel2.Size = New System.Drawing.Size(LargTot1, PanelHeigh2)
        Panel3.Size = New System.Drawing.Size(Larg2, PanelHeigh3)
        Panel4.Size = New System.Drawing.Size(Larg2, PanelHeigh4)
        ' Panels are separated by sepAutGrid. Panel2 goes under Panel1, Panel3 goes one gap to the
        ' right of the left column, and Panel4 goes under Panel3.
        Panel1.Location = New Point(sepAutGrid, sepAutGrid + 1)
        Panel2.Location = New Point(sepAutGrid, Panel1.Location.Y + PanelHeigh1 + sepAutGrid)
        Panel3.Location = New Point(2 * sepAutGrid + LargTot1, Panel1.Location.Y)
        Panel4.Location = New Point(Panel3.Location.X, Panel3.Location.Y + PanelHeigh3 + sepAutGrid)
        LblMaxSolChe.Location = New Point(sepInter, 3 * sepInter)
        UpDoMaxSolChe.Location = New Point(LblMaxSolChe.Location.X + LblMaxSolChe.Width + sepInter, LblMaxSolChe.Location.Y - 1)
        LblMaxSolRet.Location = New Point(LblMaxSolChe.Location.X, LblMaxSolChe.Location.Y + LblMaxSolChe.Height + 3 * sepInter + 1)
        UpDoMaxSolRet.Location = New Point(LblMaxSolRet.Location.X + LblMaxSolRet.Size.Width + sepInter, LblMaxSolRet.Location.Y - 1)
        CheckExpress.Location = New Point(sepInter, UpDoMaxSolRet.Location.Y + UpDoMaxSolRet.Size.Height + 4 * sepInter + 1)
        ' BttnExtens is aligned to the right edge of the left column, on the same row as
        ' UpDoMaxSolChe.
        BttnExtens.Location = New Point(LargTot1 - BttnExtens.Size.Width - sepInter, UpDoMaxSolChe.Location.Y)
        ' Half of the horizontal space left over between UpDoMaxSolChe and BttnExtens, after the
        ' bifurcation button and its up-down are subtracted, which centres that pair in the gap.
        ' Example: BttnExtens at X=300, UpDoMaxSolChe right edge at 150, and widths 60+40 give
        ' (300-150-100)\2=25, so Bttn_Bifur starts at X=175.
        Larg1 = (BttnExtens.Location.X - (UpDoMaxSolChe.Location.X + UpDoMaxSolChe.Size.Width) _
                                  - (Bttn_Bifur.Size.Width + UpDoBifur.Size.Width)) \ 2
        Bttn_Bifur.Location = New Point(UpDoMaxSolChe.Location.X + UpDoMaxSolChe.Size.Width + Larg1, UpDoMaxSolChe.Location.Y)
        UpDoBifur.Location = New Point(Bttn_Bifur.Location.X + Bttn_Bifur.Size.Width, UpDoMaxSolChe.Location.Y)
        BttnMenu.Location = New Point(LargTot1 - BttnMenu.Size.Width - 10, CheckExpress.Location.Y - 3)
        UpDoRelance.Location = New Point(CheckExpress.Location.X + CheckExpress.Size.Width + Bttn_Relance.Size.Width + 6 * sepInter, CheckExpress.Location.Y + 1)
        ' Bttn_Relance sits immediately to the left of UpDoRelance, so UpDoRelance has to be
        ' placed first.
        Bttn_Relance.Location = New Point(UpDoRelance.Location.X - Bttn_Relance.Width, UpDoRelance.Location.Y)
        CheckVariSol.Location = New Point(LargTot1 - 40 - CheckVariSol.Size.Width, CheckExpress.Location.Y)

        LblTitDurée.Location = New Point(sepInter, 3 * sepInter)
        LblDurée.Location = New Point(LblTitDurée.Location.X + LblTitDurée.Size.Width + 4, LblTitDurée.Location.Y)
        BttnAidExpress.Location = New Point(LargTot1 - BttnAidExpress.Size.Width - sepInter, 2 * sepInter)
        CheckAutoDeep.Location = New Point(LargTot1 - BttnAidExpress.Size.Width - CheckAutoDeep.Size.Width - 4 * sepInter, BttnAidExpress.Location.Y + 2)
        TBarDurée.Location = New Point(sepInter, LblTitDurée.Location.Y + LblTitDurée.Size.Height + 3 * sepInter)
        TBarDurée.Size = New Size(LargTot1 - 2 * sepInter, TBarDurée.Size.Height)

        CheckEcarNeg.Location = New Point(sepInter, 3 * sepInter)
        LblSigne.Location = New Point(CheckEcarNeg.Location.X + CheckEcarNeg.Width + 4, CheckEcarNeg.Location.Y - 2)
        UpDoEcarNeg.Location = New Point(LblSigne.Location.X + LblSigne.Width + 4, CheckEcarNeg.Location.Y)
        LblHEcarNeg.Location = New Point(UpDoEcarNeg.Location.X + UpDoEcarNeg.Size.Width + sepInter, CheckEcarNeg.Location.Y + 1)
        CheckAgrég.Location = New Point(sepInter, UpDoEcarNeg.Location.Y + UpDoEcarNeg.Size.Height + 2 * sepInter)
        CheckMix.Location = New Point(CheckAgrég.Location.X + CheckAgrég.Size.Width + 3 * sepInter, CheckAgrég.Location.Y)
        ' The quota controls are placed only when flexible mode is active, which matches the cases
        ' where construire reserves height for them in Panel2.
        If FlexOnAllEnCours = True Then
            CheckQuotas.Location = New Point(sepInter, CheckAgrég.Location.Y + CheckAgrég.Height + 2 * sepInter)
            BttnQuotas.Location = New Point(CheckQuotas.Location.X + CheckQuotas.Size.Width + 10, CheckQuotas.Location.Y - 2)
        End If

        CheckMaxAmplit.Location = New Point(sepInter + 2, 3 * sepInter)
        ' The Panel3 controls are placed using a spacing 2 pixels wider. construire uses the same
        ' temporary widening when it computes PanelWidth3. The shared field is restored right
        ' after, so the controls that follow are not affected.
        sepInter = sepInter + 2
        CheckMaxDeTouVa.Location = New Point(sepInter, CheckMaxAmplit.Location.Y + CheckMaxAmplit.Height + sepInter)
        BttnTouVaStrict.Location = New Point(CheckMaxDeTouVa.Location.X + CheckMaxDeTouVa.Size.Width + 2 * sepInter, CheckMaxDeTouVa.Location.Y - 1)
        CheckCrenConsec.Location = New Point(sepInter, CheckMaxDeTouVa.Location.Y + CheckMaxDeTouVa.Height + sepInter)
        CheckMinHeb.Location = New Point(sepInter, CheckCrenConsec.Location.Y + CheckCrenConsec.Height + sepInter)
        sepInter = sepInter - 2

        CheckVacADispo.Location = New Point(sepInter + 2, 2 * sepInter)
        Lbl_ZoneRet.Location = New Point(CheckVacADispo.Location.X, CheckVacADispo.Location.Y + CheckVacADispo.Height + 2 * sepInter)
        ' Example for case 0 with sepInter=4 and LargTot1=300: width = 19+12+300+0 = 331, and
        ' height = 53 + PanelHeigh1.
        Size = New Size(BordSizableH + (3 * sepInter) + LargTot1 + Larg2, BordSizableV + Haut1)

        Invalidate()
        ' When a display rescale is pending, the controls are scaled by CoeffParamAff, sepInter is
        ' scaled by the same factor, and the flag is cleared. construire then measures the scaled
        ' controls and calls this method again. Because the flag is already False by then, that
        ' second call does not loop back.
        If RedimParamControls = True Then
            Redim_Controls(CoeffParamAff)
            sepInter = CInt((sepInter * CoeffParamAff))
            RedimParamControls = False
            'Corrections post-Redimensionnement auto des contrôles pour sécuriser l'uniformité des hauteurs
            Bttn_Bifur.Size = New Size(Bttn_Bifur.Size.Width, UpDoMaxSolChe.Size.Height)
            ' After scaling, the two buttons take the height of the up-down they sit next to, so
            ' each row stays even.
            Bttn_Relance.Size = New Size(Bttn_Relance.Size.Width, UpDoRelance.Size.Height)
            construire()
        End If
        ' OldTypCompt is refreshed only when MorfAll exists. Otherwise it keeps its previous
        ' value.
        If MorfAll IsNot Nothing Then OldTypCompt = MorfAll.TypeCompt
        If My.Settings.InfoBulles = True Then BullAide_init()
        ' Focus goes to a label, so no input control is left focused after a relayout.
        LblMaxSolChe.Focus()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' FlexOnAllEnCours is the value construire cached. A rebuild happens only when the engine of
    ''' the active mode now reports a different result, because that result changes Panel2's height
    ''' and which quota controls are visible.
    ''' </summary>
    Public Sub FlexiTest()
        If ModAll = True Then
            If KlsAll.FlexOnAll() <> FlexOnAllEnCours Then
                construire()
                Rafraichir_Panel2()
                Rafraichir_CheckQuotas()
            End If
        Else
            If KlsYll.FlexOnAll() <> FlexOnAllEnCours Then
                construire()
                Rafraichir_Panel2()
                Rafraichir_CheckQuotas()
            End If
        End If
        ' The CheckQuotas state is updated on every call, whether or not a rebuild happened.
        CheckQuotas_Enabled()
    End Sub

    ''' <summary>
    ''' Measures the current control sizes and derives each panel's natural size. Each width is the
    ''' largest of several row widths plus padding in multiples of sepInter. Each height is the sum
    ''' of the row heights plus padding. The method ends with a full layout pass through
    ''' Dimensionner.
    ''' </summary>
    Public Sub construire()
        SaisieActive = False
        BttnExtens.BackgroundImage = LstFlèches.Images(Extens)
        ' Button height is the average of the base height and the scaled height. Example:
        ' Bttn_MenuEcart_Hau=30 and CoeffParamAff=1.5 give 30*2.5=75, and 75\2=37.
        BttnMenu.Size = New Size(185, CLng(Bttn_MenuEcart_Hau * (CoeffParamAff + 1)) \ 2)
        BttnQuotas.Size = New System.Drawing.Size(150, BttnMenu.Size.Height)
        BttnTouVaStrict.Size = New System.Drawing.Size(40, BttnMenu.Size.Height - 5)

        'Calcul de la largeur et de la hauteur du panel N°1-------------------
        PanelWidth1 = LblMaxSolChe.Width + UpDoMaxSolChe.Width + Bttn_Bifur.Size.Width + UpDoBifur.Size.Width + 24 * sepInter
        ' The widest of the three rows of panel 1 sets PanelWidth1.
        If LblMaxSolRet.Width + UpDoMaxSolRet.Width + 4 * sepInter > PanelWidth1 Then
            PanelWidth1 = LblMaxSolRet.Width + UpDoMaxSolRet.Width + 4 * sepInter
        End If
        If CheckExpress.Width + Bttn_Relance.Width + UpDoRelance.Width + BttnMenu.Width + 16 * sepInter > PanelWidth1 Then
            PanelWidth1 = CheckExpress.Width + Bttn_Relance.Width + UpDoRelance.Width + BttnMenu.Width + 16 * sepInter
        End If
        ' When WhitBG is set and ExceptParam is not, panel 1 gets one sepInter less of vertical
        ' padding.
        If My.Settings.WhitBG = True And My.Settings.ExceptParam = False Then
            PanelHeigh1 = UpDoMaxSolChe.Height + UpDoMaxSolRet.Height + CheckExpress.Height + 12 * sepInter
        Else
            PanelHeigh1 = UpDoMaxSolChe.Height + UpDoMaxSolRet.Height + CheckExpress.Height + 13 * sepInter
        End If
        ' The Old_ copies keep the natural heights, because Dimensionner's case 2 overwrites
        ' PanelHeigh1 through PanelHeigh4 when it stretches them and the other cases restore them
        ' from these copies.
        Old_PanelHeigh1 = PanelHeigh1

        'Calcul de la largeur et de la hauteur du panel N°2-------------------
        PanelWidth2 = CheckEcarNeg.Width + UpDoEcarNeg.Width + 8 * sepInter
        If CheckAgrég.Width + CheckMix.Width + 8 * sepInter > PanelWidth2 Then
            PanelWidth2 = CheckAgrég.Width + CheckMix.Width + 8 * sepInter
        End If
        ' The duration row gets 70 extra pixels on top of its padding, and the widest row wins.
        If LblTitDurée.Width + CheckAutoDeep.Width + BttnAidExpress.Width + 10 * sepInter + 70 > PanelWidth2 Then
            PanelWidth2 = LblTitDurée.Width + CheckAutoDeep.Width + BttnAidExpress.Width + 10 * sepInter + 70
        End If
        ' The value cached here is the one that FlexiTest compares against and that Dimensionner
        ' and Rafraichir_Panel2 use to decide whether the quota controls appear.
        FlexOnAllEnCours = (ModAll = True And KlsAll.FlexOnAll() = True) _
                           Or (ModAll = False And KlsYll.FlexOnAll() = True)
        ' Panel2 is sized for the gap and aggregation controls only in flexible mode without
        ' MenuDeep. In every other case it is sized for the duration label and trackbar.
        If FlexOnAllEnCours = True And MenuDeep = False Then
            PanelHeigh2 = CheckEcarNeg.Height + CheckAgrég.Height + Bttn_MenuEcart_Hau + 8 * sepInter
        Else
            PanelHeigh2 = LblTitDurée.Height + TBarDurée.Height + 2 * sepInter
        End If
        Old_PanelHeigh2 = PanelHeigh2

        'Calcul de la largeur et de la hauteur du panel N°3-------------------
        sepInter = sepInter + 2
        ' At this point sepInter is 2 greater than normal, and it is restored before PanelHeigh3
        ' is computed, so the Panel3 height uses the normal spacing.
        PanelWidth3 = CheckMaxAmplit.Width + 2 * sepInter
        If CheckCrenConsec.Width + 2 * sepInter > PanelWidth3 Then PanelWidth3 = CheckCrenConsec.Width + 2 * sepInter
        If CheckMaxDeTouVa.Width + BttnTouVaStrict.Width + 4 * sepInter > PanelWidth3 Then
            PanelWidth3 = CheckMaxDeTouVa.Width + BttnTouVaStrict.Width + 4 * sepInter
        End If
        If CheckMinHeb.Width + 2 * sepInter > PanelWidth3 Then PanelWidth3 = CheckMinHeb.Width + 2 * sepInter
        sepInter = sepInter - 2
        PanelHeigh3 = CheckMaxAmplit.Height + CheckCrenConsec.Height + CheckMaxDeTouVa.Height + CheckMinHeb.Height + 10 * sepInter
        Old_PanelHeigh3 = PanelHeigh3

        'Calcul de la largeur et de la hauteur du panel N°4-------------------
        PanelWidth4 = Lbl_ZoneRet.Width + 6 * sepInter
        ' Panel4 is taller only when the VAD option of the active mode is on, which leaves room
        ' for Lbl_ZoneRet and a button row under CheckVacADispo.
        If (ModAll = True And My_Settings_OptaVAD = True) Or (ModAll = False And My_Settings_OptyVAD = True) Then
            PanelHeigh4 = CheckVacADispo.Height + Lbl_ZoneRet.Height + Bttn_MenuEcart_Hau + 8 * sepInter
        Else
            PanelHeigh4 = CheckVacADispo.Height + 4 * sepInter
        End If

        'Placement des controles----------------------------------------------
        Dimensionner()
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' VExpress is read as a duration. A colour band is chosen by the value: below 100 goes from
    ''' dark red to coral, from 100 up to (not including) 1000 is black on white, and from 1000
    ''' upward goes through deeper and deeper blues. Example: 250 shows black on white, and 4000
    ''' shows white on Blue.
    ''' </summary>
    Public Sub Rafraichir_LblDurée(ByVal VExpress As Single)
        With LblDurée
            If VExpress < 5 Then
                .BackColor = Color.Firebrick
                .ForeColor = Color.White
            ElseIf VExpress < 10 Then
                .BackColor = Color.Red
                .ForeColor = Color.White
            ElseIf VExpress < 30 Then
                .BackColor = Color.OrangeRed
                .ForeColor = Color.White
            ElseIf VExpress < 60 Then
                .BackColor = Color.Tomato
                .ForeColor = Color.White
            ElseIf VExpress < 100 Then
                .BackColor = Color.Coral
                .ForeColor = Color.White
            ElseIf VExpress < 1000 Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            ElseIf VExpress < 2000 Then
                .BackColor = Color.CornflowerBlue
                .ForeColor = Color.White
            ElseIf VExpress < 3000 Then
                .BackColor = Color.DodgerBlue
                .ForeColor = Color.White
            ElseIf VExpress < 5000 Then
                .BackColor = Color.Blue
                .ForeColor = Color.White
            ElseIf VExpress < 10000 Then
                .BackColor = Color.MediumBlue
                .ForeColor = Color.White
            Else
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
            End If
            ' CInt converts the Single before it is formatted, so a fractional part is rounded and
            ' not shown.
            .Text = MilliSecEnString(CInt(VExpress))
        End With
    End Sub

    ''' <summary>
    ''' Switches Panel2 between two sets of controls. With MenuDeep, the duration controls are
    ''' shown. Without it, the negative-gap, aggregation, mix and quota controls are shown. The
    ''' visibility flags are all set first, and the per-mode settings then refine them.
    ''' </summary>
    Private Sub Rafraichir_Panel2()
        SaisieActive = False
        CheckEcarNeg.Visible = Not MenuDeep
        UpDoEcarNeg.Visible = Not MenuDeep
        LblHEcarNeg.Visible = Not MenuDeep
        CheckAgrég.Visible = Not MenuDeep
        CheckMix.Visible = Not MenuDeep
        ' Quotas show only outside MenuDeep and in flexible mode. BttnQuotas also needs the box to
        ' be checked, so it has to be computed after CheckQuotas.Visible.
        CheckQuotas.Visible = Not MenuDeep And FlexOnAllEnCours
        BttnQuotas.Visible = CheckQuotas.Visible And CheckQuotas.Checked
        LblSigne.Visible = Not MenuDeep
        LblTitDurée.Visible = MenuDeep
        TBarDurée.Visible = MenuDeep
        ' With AutoDeep on, the duration value is hidden and the trackbar is disabled, since the
        ' duration is not set by hand.
        LblDurée.Visible = MenuDeep And Not My.Settings.AutoDeep
        CheckAutoDeep.Visible = MenuDeep
        BttnAidExpress.Visible = MenuDeep
        TBarDurée.Enabled = Not My.Settings.AutoDeep

        If MenuDeep = True Then
            If ModAll = True Then
                ' The clamp writes back into the setting field itself, so any out-of-range stored
                ' speed is changed to 1 or 20000.
                If My_Settings_SpeedADeep > 20000 Then My_Settings_SpeedADeep = 20000
                If My_Settings_SpeedADeep < 1 Then My_Settings_SpeedADeep = 1
                ' Turns the speed into trackbar steps roughly on a log scale: 1..10 map
                ' one-to-one, and each later decade takes about nine steps. Examples: 50 maps to
                ' 9+5=14, 300 to 18+3=21, 3000 to 27+3=30, and 20000 to 36+10=46. TBarDurée's
                ' Minimum and Maximum must cover 1 to 46, because TrackBar.Value throws when it is
                ' given a value outside its range.
                If My_Settings_SpeedADeep <= 10 Then
                    TBarDurée.Value = My_Settings_SpeedADeep
                ElseIf My_Settings_SpeedADeep <= 100 Then
                    TBarDurée.Value = CInt(9 + Math.Round(My_Settings_SpeedADeep / 10))
                ElseIf My_Settings_SpeedADeep <= 1000 Then
                    TBarDurée.Value = CInt(18 + Math.Round(My_Settings_SpeedADeep / 100))
                ElseIf My_Settings_SpeedADeep <= 10000 Then
                    TBarDurée.Value = CInt(27 + Math.Round(My_Settings_SpeedADeep / 1000))
                Else
                    TBarDurée.Value = CInt(36 + Math.Round((My_Settings_SpeedADeep - 10000) / 1000))
                End If
                Rafraichir_LblDurée(My_Settings_SpeedADeep)
            Else
                If My_Settings_SpeedYDeep > 20000 Then My_Settings_SpeedYDeep = 20000
                If My_Settings_SpeedYDeep < 1 Then My_Settings_SpeedYDeep = 1
                If My_Settings_SpeedYDeep <= 10 Then
                    TBarDurée.Value = My_Settings_SpeedYDeep
                ElseIf My_Settings_SpeedYDeep <= 100 Then
                    TBarDurée.Value = CInt(9 + Math.Round(My_Settings_SpeedYDeep / 10))
                ElseIf My_Settings_SpeedYDeep <= 1000 Then
                    TBarDurée.Value = CInt(18 + Math.Round(My_Settings_SpeedYDeep / 100))
                ElseIf My_Settings_SpeedYDeep <= 10000 Then
                    TBarDurée.Value = CInt(27 + Math.Round(My_Settings_SpeedYDeep / 1000))
                Else
                    TBarDurée.Value = CInt(36 + Math.Round((My_Settings_SpeedYDeep - 10000) / 1000))
                End If
                Rafraichir_LblDurée(My_Settings_SpeedYDeep)
            End If
        Else
            ' The branch depends on ModAll because each mode keeps its own negative-gap option and
            ' value.
            CheckEcarNeg.Visible = True
            If ModAll = True Then
                CheckEcarNeg.Checked = My_Settings_OptaEcarNeg
                UpDoEcarNeg.Visible = My_Settings_OptaEcarNeg
                LblHEcarNeg.Visible = My_Settings_OptaEcarNeg
                ' The stored gap is divided by 60 for display, so 90 shows as 1.5.
                ' NumericUpDown.Value throws if the result falls outside the control's
                ' Minimum..Maximum.
                UpDoEcarNeg.Value = CDec(My_Settings_MaxEcarNeg / 60)
                LblSigne.Visible = My_Settings_OptaEcarNeg
            Else
                CheckEcarNeg.Checked = My_Settings_OptyEcarNeg
                UpDoEcarNeg.Visible = My_Settings_OptyEcarNeg
                LblHEcarNeg.Visible = My_Settings_OptyEcarNeg
                UpDoEcarNeg.Value = CDec(My_Settings_MyxEcarNeg / 60)
                LblSigne.Visible = My_Settings_OptyEcarNeg
            End If

            ' The sign label, the up-down and the unit label are re-chained from CheckEcarNeg
            ' using current widths, here with a 2-pixel gap for the sign label where Dimensionner
            ' uses 4.
            LblSigne.Location = New Point(CheckEcarNeg.Location.X + CheckEcarNeg.Width + 2, CheckEcarNeg.Location.Y - 2)
            UpDoEcarNeg.Location = New Point(LblSigne.Location.X + LblSigne.Width + 4, CheckEcarNeg.Location.Y)
            LblHEcarNeg.Location = New Point(UpDoEcarNeg.Location.X + UpDoEcarNeg.Width + sepInter, CheckEcarNeg.Location.Y + 1)
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Sets the theme colours of the active mode, and the main title with two leading spaces. The
    ''' title text is the same in both modes.
    ''' </summary>
    Public Sub RestitMorfDéfaut()
        If ModAll = True Then
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModA
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModA
            Me.Text = "  " & FormCOP_MainTit_Txt
        Else
            Me.BackColor = QlsClr.ThèmEnCours.BCoulFormCopModY
            Me.ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModY
            Me.Text = "  " & FormCOP_MainTit_Txt
        End If
    End Sub

    ''' <summary>
    ''' Mod_All names the engine whose result is read, and it may differ from the mode on screen.
    ''' The end message is always stored in that mode's LastTitre field, but the title and colours
    ''' are applied to the form only when that mode is also the one currently shown.
    ''' </summary>
    Public Sub RestituBackSol(ByVal Mod_All As Boolean)
        SaisieActive = False
        If Mod_All = True Then
            With KlsAll
                ' The message and both colours are looked up by the same IdBackEnCours index of
                ' the engine.
                LastTitreFormCopA = .MessagEndQuest(.IdBackEnCours)
                If ModAll = True Then
                    Me.Text = LastTitreFormCopA
                    Me.BackColor = .BColorEndQuest(.IdBackEnCours)
                    Me.ForeColor = .FColorEndQuest(.IdBackEnCours)
                End If
            End With
        Else
            With KlsYll
                LastTitreFormCopY = .MessagEndQuest(.IdBackEnCours)
                If ModAll = False Then
                    Me.Text = LastTitreFormCopY
                    Me.BackColor = .BColorEndQuest(.IdBackEnCours)
                    Me.ForeColor = .FColorEndQuest(.IdBackEnCours)
                End If
            End With
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Reverses Verrouillage. Controls are re-enabled only when the engine of the active mode has
    ''' no task in progress. It does not reset the form title, which RestituBackSol and
    ''' RestitMorfDéfaut set.
    ''' </summary>
    Public Sub Déverrouillage()
        Dim AutFctsFlex As Boolean

        AutFctsFlex = (ModAll = True And KlsAll.TachEnCours = False) _
                        Or (ModAll = False And KlsYll.TachEnCours = False)
        Colorer_CheckExpress()
        If ModAll = True Then
            ' In deep mode, CheckExpress stays visible and only its enabled state follows
            ' AutFctsFlex. Outside deep mode, its visibility does.
            If My_Settings_ModeDeepA = True Then
                CheckExpress.Enabled = AutFctsFlex
            Else
                CheckExpress.Visible = AutFctsFlex And My_Settings_ModeDeepA = False
            End If
            ' CheckVariSol reads CheckExpress.Checked, so it shows only while the engine is free,
            ' Express is unchecked and deep mode is off.
            CheckVariSol.Visible = AutFctsFlex And CheckExpress.Checked = False And My_Settings_ModeDeepA = False
            ' Quotas also need the engine's LastFlexInOne to be True before they can be enabled.
            CheckQuotas.Enabled = AutFctsFlex And KlsAll.LastFlexInOne
        Else
            If My_Settings_ModeDeepY = True Then
                CheckExpress.Enabled = AutFctsFlex
            Else
                CheckExpress.Visible = AutFctsFlex And My_Settings_ModeDeepY = False
            End If
            CheckVariSol.Visible = AutFctsFlex And CheckExpress.Checked = False And My_Settings_ModeDeepY = False
            CheckQuotas.Enabled = AutFctsFlex And KlsYll.LastFlexInOne
        End If
        ' The Colorer_ helpers are called after the enabled flags are set.
        CheckVacADispo.Enabled = AutFctsFlex
        Colorer_CheckQuotas()
        Colorer_CheckVacADispo()
        BttnDefZone.Enabled = AutFctsFlex
        BttnTouVaStrict.Enabled = AutFctsFlex
        Colorer_BttnDefZone()
    End Sub

    ''' <summary>
    ''' Disables or hides the controls that Déverrouillage manages. In deep mode CheckExpress is
    ''' kept visible and only disabled, and outside deep mode it is hidden.
    ''' </summary>
    Public Sub Verrouillage()
        ColorInv_CheckExpress()
        If ModAll = True Then
            If My_Settings_ModeDeepA = True Then
                CheckExpress.Enabled = False
            Else
                CheckExpress.Visible = False
            End If
        Else
            If My_Settings_ModeDeepY = True Then
                CheckExpress.Enabled = False
            Else
                CheckExpress.Visible = False
            End If
        End If
        CheckVariSol.Visible = False

        ' The disabled controls get their panel's colours so they blend into the background.
        ' Déverrouillage recolours them through the Colorer_ helpers.
        With CheckQuotas
            .BackColor = Panel2.BackColor
            .ForeColor = Panel2.ForeColor
            .Enabled = False
        End With
        With CheckVacADispo
            .BackColor = Panel4.BackColor
            .ForeColor = Panel4.ForeColor
            .Enabled = False
        End With
        BttnDefZone.Enabled = False
        BttnTouVaStrict.Enabled = False
        With BttnDefZone
            .BackColor = Panel4.BackColor
            .ForeColor = Panel4.ForeColor
            .Enabled = False
        End With
        ' The title is replaced with the search-in-progress text. This method does not keep the
        ' previous title.
        Me.Text = FormANT_RECHERCHE_EN_COURS_Txt
    End Sub
#End Region
End Class
