' Builds and refreshes the max/min weekly-hours panel and the model preview chart on the form. The
' ModAll flag picks the data source: ClsBlp/ClsAll, or else ClsByc/ClsYll (Creer_GroupMaxMin uses
' only ClsAll or ClsYll). Creer_GroupMaxMin lays out the column headings, one row per line and the
' total rows beneath them. Rafraichir_GroupMaxMin then fills those labels for one block.
' Apercevoir_Modèle imports the agent and vacation models and sets NbrdeVacInModèle before it
' calls Rafraichir_ChartHrs, which reads that count to draw the stacked time bars.
Imports CLs_Base.LBase
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    'MaxMin

    Public Sub Creer_GroupMaxMin()

        Dim Lid As Integer

        ' The heading column starts at the same X in both modes (base + 20). In monthly mode the
        ' week label moves 15 px further right and the min column sits 15 px after the max column
        ' instead of 35 px.
        If CycleMensuel Then
            LblComboWeekOtt.Location = New Point(BttnCan.Location.X + LarMax_LblDgtAll + 35, BttnCan.Location.Y)
            TitrMaxTol.Location = New Point(LblComboWeekOtt.Location.X - 15, LblComboWeekOtt.Location.Y + LblComboWeekOtt.Size.Height + 10)
            ' TitrMinReq is placed from TitrMaxTol's width, so TitrMaxTol must already have its
            ' final size when this runs.
            TitrMinReq.Location() = New Point(TitrMaxTol.Location.X + TitrMaxTol.Size.Width + 15, TitrMaxTol.Location.Y)
        Else
            LblComboWeekOtt.Location = New Point(BttnCan.Location.X + LarMax_LblDgtAll + 20, BttnCan.Location.Y)
            TitrMaxTol.Location = New Point(LblComboWeekOtt.Location.X, LblComboWeekOtt.Location.Y + LblComboWeekOtt.Size.Height + 10)
            TitrMinReq.Location() = New Point(TitrMaxTol.Location.X + TitrMaxTol.Size.Width + 35, TitrMaxTol.Location.Y)
        End If

        If ModAll Then
            ' Each row's name label reads first name, two spaces, then last name. IdDgt_Lin maps
            ' the row index to an index in ClsDgt.lstDgt.
            For Lid = 0 To LiDAllMax - 1
                Creer_LinMaxMin(Lid)
                LblDgtAll(Lid).Text = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lid)).PrenomDgt + "  " + ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lid)).NomDgt
            Next
            ' The totals row sits below all rows: heading bottom + EcarTitRepart + rows × (row
            ' height + spacing) + 5. For example, 3 rows with LblLLC_Hau 20 and Inter_LblDgt 4 add
            ' 72 px before the final 5.
            TitrTotaux.Location = New Point(BttnCan.Location.X, TitrMaxTol.Location.Y + TitrMaxTol.Size.Height + EcarTitRepart + LiDAllMax * (LblLLC_Hau + Inter_LblDgt) + 5)
        Else
            For Lid = 0 To LiDYllMax - 1
                Creer_LinMaxMin(Lid)
                LblDgtAll(Lid).Text = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lid)).PrenomDgt + "  " + ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lid)).NomDgt
            Next
            TitrTotaux.Location = New Point(BttnCan.Location.X, TitrMaxTol.Location.Y + TitrMaxTol.Size.Height + EcarTitRepart + LiDYllMax * (LblLLC_Hau + Inter_LblDgt) + 5)
        End If

        With TitrTotaux
            .Font = New Font("Book Antiqua", 10, FontStyle.Bold)
        End With

        ' Total labels are inset 2 px and are 4 px narrower than the heading, so they sit inside
        ' its column. The min-column labels below also take TitrMaxTol's width, so both columns
        ' are treated as equally wide.
        With LblMaxTot
            .Location = New Point(TitrMaxTol.Location.X + 2, TitrTotaux.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With

        With LblMinTot
            .Location = New Point(TitrMinReq.Location.X + 2, TitrTotaux.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With

        ' The three summary rows (totals, effective hours, surplus/deficit) stack downward, each 5
        ' px below the previous one.
        With TitrHeurEffect
            .Location = New Point(BttnCan.Location.X, LblMaxTot.Location.Y + LblMaxTot.Size.Height + 5)
            .Font = New Font("Book Antiqua", 10, FontStyle.Bold)
        End With

        With Lbl_MinPourSem
            .Location() = New Point(LblMaxTot.Location.X, TitrHeurEffect.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With

        With Lbl_MaxPourSem
            .Location() = New Point(LblMinTot.Location.X, TitrHeurEffect.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With

        With TitrSurpluDefit
            .Location = New Point(BttnCan.Location.X, TitrHeurEffect.Location.Y + TitrHeurEffect.Size.Height + 5)
            .Font = New Font("Book Antiqua", 10, FontStyle.Regular)
        End With

        With LblSurPlus
            .Location = New Point(LblMaxTot.Location.X, TitrSurpluDefit.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With

        With LblDeficit
            .Location() = New Point(LblMinTot.Location.X, TitrSurpluDefit.Location.Y)
            .Size = New Size(TitrMaxTol.Size.Width - 4, LblLLC_Hau)
            .Font = New Font("Courier New", 10, FontStyle.Bold)
        End With

    End Sub

    ''' <summary>
    ''' Fills the per-row max/min labels and the summary labels for block IdBloc. Creer_GroupMaxMin
    ''' is expected to have created and positioned these labels first.
    ''' </summary>
    Public Sub Rafraichir_GroupMaxMin(ByVal IdBloc As Integer)

        Dim Lid As Integer
        Dim Couv As Integer
        Dim MaxReq As Integer
        Dim MinReq As Integer

        Dim TotMaxH As Integer = 0    ' ann.de LblMaxTot.texte,max.semaine contient un total en blanc
        Dim TotMinH As Integer = 0    'ann.de LblMinTot.texte,max.semaine contient un total en blanc

        ' Stored as received, before the range check below replaces an out-of-range value.
        LastIdComboBlq = IdBloc

        If ModAll Then
            ' Any IdBloc outside 1 to Length-1 falls back to 1, so index 0 is never displayed.
            ' With 5 blocks, 7 or 0 becomes 1.
            If IdBloc < 1 Or IdBloc >= ClsBlp.TabBlc.Length Then IdBloc = 1
            Refresh_LblComboWeekOtt(IdBloc)
            For Lid = 0 To LiDAllMax - 1
                'proc,lie / ligne sans nom ou nbr requis ?
                Couv = ClsBlp.TabBlc(IdBloc).Contient(ClsDgt.lstDgt(ClsAll.IdDgt_Lin(Lid)))
                'si la ligne est libre et que le Nom/global est restée dans le bloq ou en a ete transferée
                If ClsAll.DgtLib(Lid) And Couv > -1 Then
                    ' Contient returns the person's position in the block, or -1 when they are not
                    ' in it. Values are read and added to the totals only when the row is free and
                    ' the person is present.
                    MaxReq = ClsBlp.TabBlc(IdBloc).MaxMnsHebdom(Couv)
                    MinReq = ClsBlp.TabBlc(IdBloc).MinMnsHebdom(Couv)
                    TotMaxH = TotMaxH + MaxReq
                    TotMinH = TotMinH + MinReq
                    LblMaxTol(Lid).Text = MnsEnString(MaxReq)
                    LblMinReq(Lid).Text = MnsEnString(MinReq)
                End If
                ' Visibility is recomputed on every call. A row whose person left the block keeps
                ' its old text but is hidden, so hidden rows never count in the totals.
                LblMaxTol(Lid).Visible = ClsAll.DgtLib(Lid) And Couv > -1
                LblMinReq(Lid).Visible = ClsAll.DgtLib(Lid) And Couv > -1
            Next
            ' The weekly min/max figures come from the line class's own computation, not from the
            ' per-row sums collected above.
            Lbl_MinPourSem.Text = MnsEnString(ClsAll.Cpt_MinReqPourSem(IdBloc))
            Lbl_MaxPourSem.Text = MnsEnString(ClsAll.Cpt_MaxReqPourSem(IdBloc))
            ' Couv and MinReq are reused here to hold the week's surplus and deficit. They feed
            ' both the labels and the colour tests below.
            Couv = ClsAll.Cpt_SurplusPourSem(IdBloc)
            MinReq = ClsAll.Cpt_DeficitPourSem(IdBloc)
        Else
            If IdBloc < 1 Or IdBloc >= ClsByc.TabBlc.Length Then IdBloc = 1
            Refresh_LblComboWeekOtt(IdBloc)
            For Lid = 0 To LiDYllMax - 1
                'proc,lie / ligne sans nom ou nbr requis ?
                Couv = ClsByc.TabBlc(IdBloc).Contient(ClsDgt.lstDgt(ClsYll.IdDgt_Lin(Lid)))
                'si la ligne est libre et que le Nom/global est restée dans le bloq ou en a ete transferée
                If ClsYll.DgtLib(Lid) And Couv > -1 Then
                    MaxReq = ClsByc.TabBlc(IdBloc).MaxMnsHebdom(Couv)
                    MinReq = ClsByc.TabBlc(IdBloc).MinMnsHebdom(Couv)
                    TotMaxH = TotMaxH + MaxReq
                    TotMinH = TotMinH + MinReq
                    LblMaxTol(Lid).Text = MnsEnString(MaxReq)
                    LblMinReq(Lid).Text = MnsEnString(MinReq)
                End If
                LblMaxTol(Lid).Visible = ClsYll.DgtLib(Lid) And Couv > -1
                LblMinReq(Lid).Visible = ClsYll.DgtLib(Lid) And Couv > -1
            Next
            Lbl_MinPourSem.Text = MnsEnString(ClsYll.Cpt_MinReqPourSem(IdBloc))
            Lbl_MaxPourSem.Text = MnsEnString(ClsYll.Cpt_MaxReqPourSem(IdBloc))
            Couv = ClsYll.Cpt_SurplusPourSem(IdBloc)
            MinReq = ClsYll.Cpt_DeficitPourSem(IdBloc)
        End If
        ' These totals cover only the rows shown in the loop.
        LblMaxTot.Text = MnsEnString(TotMaxH)
        LblMinTot.Text = MnsEnString(TotMinH)
        LblSurPlus.Text = MnsEnString(Couv)
        LblDeficit.Text = MnsEnString(MinReq)

        ' A negative value gets the theme's BCoulLblJrsNk background; zero or positive gets
        ' BCoulLblJrsOk. A surplus of -30 is shown in the Nk colour.
        If Couv < 0 Then
            LblSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
        Else
            LblSurPlus.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        LblSurPlus.ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
        If MinReq < 0 Then
            LblDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsNk
        Else
            LblDeficit.BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
        End If
        LblDeficit.ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
    End Sub

    'modèles

    Public Sub Refresh_LblComboWeekOtt(ByVal IdBlc As Integer)
        Dim NumSem As Integer

        If ModAll Then
            With ClsBlp.TabBlc(IdBlc)
                ' The week number is (cycle - 1) × weeks per cycle + week - CalendAjust, shifted
                ' by one year's weeks when the result is not positive. For example, SemParCyc 4,
                ' cycle 1, week 2, adjust 3 and SemParAn 52 give -1 + 52 = 51.
                NumSem = (.CyclOtt - 1) * SemParCyc + .WeekOtt - My.Settings.CalendAjust
                If NumSem <= 0 Then 'cycle<>calendaire
                    NumSem = NumSem + SemParAn
                End If
                If CycleMensuel Then
                    ' Monthly mode shows the full week text, a two-digit week and the year of
                    ' DayBlot. The other branch takes the first three characters of Semaine_Txt,
                    ' so that text needs at least three characters.
                    LblComboWeekOtt.Text = Semaine_Txt + "  " + NumSem.ToString("00") + "  -  [ " + .DayBlot.ToString("yyyy") + " ]"
                Else
                    LblComboWeekOtt.Text = Semaine_Txt.Substring(0, 3) + ". " + NumSem.ToString("00") + "  [ " + FormALL_OTT_Txt + "  " + .WeekOtt.ToString("00") + " - " + .CyclOtt.ToString("00") + " - " + .YearOtt.ToString + " ]"
                End If
            End With
        Else
            With ClsByc.TabBlc(IdBlc)
                NumSem = (.CyclOtt - 1) * SemParCyc + .WeekOtt - My.Settings.CalendAjust
                If NumSem <= 0 Then 'cycle<>calendaire
                    NumSem = NumSem + SemParAn
                End If
                If CycleMensuel Then
                    LblComboWeekOtt.Text = Semaine_Txt + "  " + NumSem.ToString("00") + "  -  [ " + .DayBlot.ToString("yyyy") + " ]"
                Else
                    LblComboWeekOtt.Text = Semaine_Txt.Substring(0, 3) + ". " + NumSem.ToString("00") + "  [ " + FormALL_OTT_Txt + "  " + .WeekOtt.ToString("00") + " - " + .CyclOtt.ToString("00") + " - " + .YearOtt.ToString + " ]"
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' The preview appears only when SemParCyc is 13 or 4. With IniCombo set, the combo is refilled
    ''' with four entries suffixed 01 to 04 and the first one is selected. SaisieActive stays False
    ''' while the combo changes and is set back to True afterwards.
    ''' </summary>
    Public Sub Apercevoir_Modèle(ByVal IniCombo As Boolean)
        Dim PasDeRegleM As Boolean
        PasDeRegleM = False
        SaisieActive = False
        Select Case SemParCyc
            Case 13
                If IniCombo Then
                    ComboModel.Items.Clear() 'vider liste 
                    For I As Integer = 0 To 3
                        ComboModel.Items.Add(FormPAR_Exemple_Txt + " - 0" + (I + 1).ToString)
                    Next
                    ComboModel.Text = ComboModel.Items(0)
                End If
                PasDeRegleM = True
            Case 4
                If IniCombo Then
                    ComboModel.Items.Clear() 'vider liste 
                    For I As Integer = 0 To 3
                        ComboModel.Items.Add(FormPAR_Exemple_Txt + " - 0" + (I + 1).ToString)
                    Next
                    ComboModel.Text = ComboModel.Items(0)
                End If
                PasDeRegleM = True
        End Select
        SaisieActive = True
        If PasDeRegleM Then
            'modèles pas actifs et visible
            PanelWarning.Visible = True
            LblInfoMod1.Visible = True
            LblInfoMod2.Visible = True
            LblInfoMod3.Visible = True
            Lbl_Const01_12pt.Visible = True
            ComboModel.Visible = True
            BttnModelOk.Visible = True

            Lbl_Const02_12pt.Visible = True
            BttnGntPréc.Visible = True
            BttnGntSuiv.Visible = True
            LblNomGnt.Visible = True
            Chart1.Visible = True

            ' The agent and vacation models are imported for ChoixModel before NbrdeVacInModèle is
            ' counted. Rafraichir_ChartHrs loops on that count, so this order must stay.
            No_Gnt = 0 ' 0 : sans couverture      'menuClass
            'on pré-remplie tout de suite le modele agents
            ClsGnt.Import_Modèle(ChoixModel)
            'on pré-rempli tout de suite le modele vacations
            ClsVac.Import_Modèle(ChoixModel)
            ' compte les réelles VACATION active en modèle
            NbrdeVacInModèle = ClsVac.ActivInModeLst()
            Rafraichir_ChartHrs(No_Gnt)

            ' Hau records the bottom of the last visible block plus 40 px: the chart when the
            ' preview is shown, otherwise the cancel button.
            Hau = Chart1.Location.Y + Chart1.Size.Height + 40
        Else
            LblAucunMod.Visible = True
            ' Label si aucune des 5 versions ne sont actives
            Hau = BttnCan.Location.Y + BttnCan.Size.Height + 40
        End If
    End Sub

    ''' <summary>
    ''' Builds four stacked series per vacation of model row RanJour: a transparent offset up to the
    ''' first start, the coloured first duration, a transparent gap, and the coloured second
    ''' duration. A vacation with Requis n adds n identical points to each series. One with Requis 0
    ''' adds a single transparent zero point, so its category still appears. J runs from the last
    ''' vacation down to the first. Rg restarts at 0 for each series, so point k is the same bar in
    ''' all four series.
    ''' </summary>
    Public Sub Rafraichir_ChartHrs(ByVal RanJour As Integer)
        'Rangée affichée dans le chk
        Dim CrHrDbu As DateTime
        Dim Dur As TimeSpan
        Dim DurNulle As TimeSpan
        Dim Rg As Integer
        Dim J As Integer
        Dim Heures As Stc_Mhr
        Heures = New Stc_Mhr    'tps de travail
        Dim CouvGntOBJ As Stc_Gnt
        With Chart1
            ' Setting Palette to None makes the chart use only CoulTâches and the colours set per
            ' point.
            .PaletteCustomColors = CoulTâches
            .Palette = ChartColorPalette.None
        End With 'activer perso palette / couleur 1erTâche

        ' CrHrDbu is never assigned, so it keeps DateTime's default midnight value. Every Y value
        ' is that midnight plus a duration.
        DurNulle = New TimeSpan(0, 0, 0, 0)

        CouvGntOBJ = ClsGnt.ModeLst(RanJour)
        Me.LblNomGnt.Text = ClsGnt.ModeLst(RanJour).NomGnt

        'Remplir le chart 1er_card_requis
        Chart1.Series(0).Points.Clear()
        Rg = 0

        For Lgn As Integer = 0 To NbrdeVacInModèle - 1
            J = NbrdeVacInModèle - 1 - Lgn
            If CouvGntOBJ.VacPrs(J).Requis > 0 Then
                With ClsVac.RefImportVac(CouvGntOBJ.VacPrs(J).NomPrs)
                    Dur = New TimeSpan(0, .Debut(1).hr, .Debut(1).mn, 0)
                    For C As Integer = 1 To CouvGntOBJ.VacPrs(J).Requis
                        Chart1.Series(0).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(Dur))
                        Chart1.Series(0).Points(Rg).Color = Color.Transparent
                        Rg = Rg + 1   'contenu à changer
                    Next C
                End With
            Else
                Chart1.Series(0).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(DurNulle))
                Chart1.Series(0).Points(Rg).Color = Color.Transparent
                Rg = Rg + 1   'contenu à changer
            End If
        Next Lgn

        'Remplir le chart2 Duree din debut
        Chart1.Series(1).Points.Clear()
        Rg = 0

        For Lgn As Integer = 0 To NbrdeVacInModèle - 1
            J = NbrdeVacInModèle - 1 - Lgn
            If CouvGntOBJ.VacPrs(J).Requis > 0 Then
                With ClsVac.RefImportVac(CouvGntOBJ.VacPrs(J).NomPrs)
                    Dur = New TimeSpan(0, .Duree(1).hr, .Duree(1).mn, 0)
                    For C As Integer = 1 To CouvGntOBJ.VacPrs(J).Requis
                        Chart1.Series(1).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(Dur))
                        Chart1.Series(1).Points(Rg).Color = ColorPoints(J)
                        Chart1.Series(1).Points(Rg).ToolTip = MhrEnString(.Debut(1)) + vbCrLf + .FinEnString24(1)
                        Rg = Rg + 1   'contenu à changer
                    Next C
                End With
            Else
                Chart1.Series(1).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(DurNulle))
                Chart1.Series(1).Points(Rg).Color = Color.Transparent
                Rg = Rg + 1   'contenu à changer
            End If
        Next Lgn

        'Remplir le chart3 Separation
        Chart1.Series(2).Points.Clear()
        Rg = 0

        For Lgn As Integer = 0 To NbrdeVacInModèle - 1
            J = NbrdeVacInModèle - 1 - Lgn
            If CouvGntOBJ.VacPrs(J).Requis > 0 Then
                With ClsVac.RefImportVac(CouvGntOBJ.VacPrs(J).NomPrs)
                    If .BiPlage Then 'separation
                        ' The gap is the second start minus the end of the first range. For
                        ' example, 08:00 for 4:00 ends at 12:00; with a second start at 13:30 the
                        ' gap is 1:30. The stacked bar then reaches 13:30 before the second
                        ' duration is added.
                        Heures = Somme(.Debut(1), .Duree(1))
                        Heures = Soustract(.Debut(2), Heures)
                    Else 'pas de sep
                        ' A vacation with a single range gets zero for both the gap and the second
                        ' duration, so series 2 and 3 add nothing to its bar.
                        Heures.init(0, 0)
                    End If
                    Dur = New TimeSpan(0, Heures.hr, Heures.mn, 0)
                    For C As Integer = 1 To CouvGntOBJ.VacPrs(J).Requis
                        Chart1.Series(2).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(Dur))
                        Chart1.Series(2).Points(Rg).Color = Color.Transparent
                        Rg = Rg + 1   'contenu à changer
                    Next C
                End With
            Else
                Chart1.Series(2).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(DurNulle))
                Chart1.Series(2).Points(Rg).Color = Color.Transparent
                Rg = Rg + 1   'contenu à changer
            End If
        Next Lgn
        'Remplir le chart4 Duree Deb b
        Chart1.Series(3).Points.Clear()
        Rg = 0

        For Lgn As Integer = 0 To NbrdeVacInModèle - 1
            J = NbrdeVacInModèle - 1 - Lgn
            If CouvGntOBJ.VacPrs(J).Requis > 0 Then
                With ClsVac.RefImportVac(CouvGntOBJ.VacPrs(J).NomPrs)
                    If .BiPlage Then   ' true : deux zones de travail
                        Heures.init(.Duree(2).hr, .Duree(2).mn)
                    Else
                        Heures.init(0, 0)
                    End If
                    Dur = New TimeSpan(0, Heures.hr, Heures.mn, 0)
                    For C As Integer = 1 To CouvGntOBJ.VacPrs(J).Requis
                        Chart1.Series(3).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(Dur))
                        Chart1.Series(3).Points(Rg).Color = ColorPoints(J)
                        Chart1.Series(3).Points(Rg).ToolTip = MhrEnString(.Debut(2)) + vbCrLf + .FinEnString24(2)
                        Rg = Rg + 1   'contenu à changer
                    Next C
                End With
            Else
                Chart1.Series(3).Points.AddXY(CouvGntOBJ.VacPrs(J).NomPrs, CrHrDbu.Add(DurNulle))
                Chart1.Series(3).Points(Rg).Color = Color.Transparent
                Rg = Rg + 1   'contenu à changer
            End If
        Next Lgn

        With Chart1.ChartAreas(0)
            ' The axes are rescaled after all four series have been refilled.
            .RecalculateAxesScale()
        End With

        'baseline "Zero" before overlapping

        Chart1.Series("series1")("StackedGroupName") = "Group1" 'superzero
        ' All four series share StackedGroupName Group1, so their points stack into one bar per
        ' category. Here the series are addressed by name, while the loops above filled them by
        ' index.
        Chart1.Series("series2")("StackedGroupName") = "Group1" 'dzero
        Chart1.Series("series3")("StackedGroupName") = "Group1"
        Chart1.Series("series4")("StackedGroupName") = "Group1"
    End Sub

    ''' <summary>
    ''' Lists the active assignment names from entries 1 to 98 of lstVac(0).Affect, leaving out
    ''' names that are blank after trimming spaces. The button shows the delete text when at least
    ''' one name exists, otherwise the add text. SaisieActive is False while the list changes.
    ''' </summary>
    Public Sub Rafraichir_ComboUser()
        'rafraichir la liste de users en fonction des affectations de vac.Nom dans les modeles?
        SaisieActive = False
        ComboUser.Items.Clear() 'vider liste 
        'n:affectation: nom
        For L As Integer = 1 To 98
            If ClsVac.lstVac(0).Affect(L).Active Then
                If ClsVac.lstVac(0).Affect(L).NomAff.Trim(" "c) > " " Then
                    ComboUser.Items.Add(ClsVac.lstVac(0).Affect(L).NomAff)
                End If
            End If
        Next L
        'par defaut montrer la premiere affectation
        If ComboUser.Items.Count > 0 Then
            ComboUser.Text = ComboUser.Items(0)
            BttnAjoutUser.Text = COMForm_BttnSuppr_Txt
        Else
            ComboUser.Text = ""
            BttnAjoutUser.Text = COMForm_BttnAjout_Txt
        End If
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Each of the three buttons gets its own theme border colour, but all three share the same
    ''' back and fore colours.
    ''' </summary>
    Private Sub Rafraichir_CoulContrôl()

        Bttn_Compt.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Compt
        Bttn_Regle.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Regle
        Bttn_Attrib.FlatAppearance.BorderColor = QlsClr.ThèmEnCours.BCoulControl_Attri
        Bttn_Compt.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
        Bttn_Compt.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre

        Bttn_Regle.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
        Bttn_Regle.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre

        Bttn_Attrib.BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
        Bttn_Attrib.ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre

    End Sub

    ''' <summary>
    ''' Acts only when ParEnCours is 14. When SurZonOnly is True, the group refreshes run only if
    ''' Synthèse_surZon is set. The two chart refreshes also depend on the menu items checked on
    ''' Form_AIN. Activate runs whenever ParEnCours is 14, even if nothing was refreshed.
    ''' </summary>
    Public Sub Rafraichir_BilanCours(ByVal SurZonOnly As Boolean)

        If ParEnCours = 14 Then
            If Not SurZonOnly Or Synthèse_surZon Then
                Rafraichir_GroupRepart()
                Rafraichir_GroupMaxHeb()
                Rafraichir_GroupConsec()
                If My.Forms.Form_AIN.TSMI_Division.Checked Then Rafraichir_BilanCharts()
                If My.Forms.Form_AIN.TSMI_Partage.Checked Then Rafraichir_AllChartTask()
            End If
            Activate()
        End If
    End Sub

End Class
