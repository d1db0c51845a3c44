' Builds and refreshes a grid of pyramid charts, one for each slot index from 0 to
' KlsVac.RangDerAct, each showing every row's percentage share of the actions for that slot. In
' comparison mode (ModAll) the counts come from KlsAll, otherwise from KlsYll, summed by zone or
' by cycle according to OBase.Synthèse_surZon. Créer_AllChartTask must run first: it creates the
' chart controls, lays them out seven per row and widens Lar and Hau; Rafraichir_AllChartTask then
' redraws every chart and recolours them. The other routines drive the combination limit controls,
' the hour/minute spinners and the tooltips, and clear SaisieActive while they set control values
' in code.
Option Explicit On
Imports WindowsApplication.BBase
Imports WindowsApplication.OBase

Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Clears chart No, then fills LibCpt with one count per row for slot
    ''' KlsVac.IdAptDansLstVak(No). The arrays hold indices 0 to 20, so the loops assume LiD is at
    ''' most 21.
    ''' </summary>
    Sub Rafraichir_ChartTask(ByVal No As Integer)

        Dim Série As New DataVisualization.Charting.Series, LibTxt, LibGraf(20) As String
        Dim LibCpt(20) As Integer, LiD, Act, dgt, Tot As Integer


        ' Clearing comes first, so a slot whose total is zero is left as an empty chart rather
        ' than keeping stale data.
        With ChartTask(No)
            .ChartAreas.Clear()
            .Series.Clear()
        End With


        ' LiD is the row count of whichever source the current mode reads, so the later loops stay
        ' within that source's rows.
        Tot = 0
        '  'calcul du cumul des actions du titulaire :
        If ModAll Then LiD = LiDAllMax Else LiD = LiDYllMax
        '''      si mode comparaison:
        If ModAll Then
            '   Cumul des actions prévues pour toute la case: Klsvac.IdAptDansLstvac(No) (non différentiable en synthèse sur zone:
            If OBase.Synthèse_surZon Then
                ' By zone, row Lig gets the zone-level figure for this slot; there is no breakdown
                ' by time slot here.
                For Lig = 0 To LiD - 1
                    LibCpt(Lig) = KlsAll.Bilan_SurZon(Lig, KlsVac.IdAptDansLstVak(No))
                    Tot += LibCpt(Lig)
                Next


            Else
                '   Cumul des actions prévues à chaque créneau
                For Cyc = 0 To LiD - 1
                    LibCpt(Cyc) = KlsAll.Bilan_SurCyc(Cyc, KlsVac.IdAptDansLstVak(No))

                    Tot += LibCpt(Cyc)
                Next
            End If
        Else
            '''      si mode attrib:
            '   Cumul des actions attribuées pour toute la case: KlsVac.IdAptdansLstvac(No) (non différentiable enmode comparai: synthèse sur zone:
            If OBase.Synthèse_surZon Then
                For Lig = 0 To LiD - 1
                    LibCpt(Lig) = KlsYll.VAttrib_SurZon(Lig, BBase.KlsVac.IdAptDansLstVak(No))

                    Tot += LibCpt(Lig)
                Next


            Else
                '   Cumul des actions attribuées à chaque créneau
                For Cyc = 0 To LiD - 1
                    LibCpt(Cyc) = KlsYll.VAttrib_SurCyc(Cyc, KlsVac.IdAptDansLstVak(No))
                    Tot += LibCpt(Cyc)
                Next
            End If
        End If
        '___________________Créer_ChartSurAct___________________
        If Tot > 0 Then
            ' Counts become rounded percentages: counts 3 and 1 with Tot 4 give 75 and 25. CInt
            ' rounds, so three counts of 1 give 33 each and the total is 99. Zero rows keep 0 and
            ' get an empty label.
            If ModAll Then
                For Lig = 0 To LiDAllMax - 1
                    If LibCpt(Lig) > 0 Then
                        LibCpt(Lig) = CInt((100 * LibCpt(Lig)) / Tot)
                        dgt = KlsAll.IdDgt_Lin(Lig)
                        ' The label is the first letter of PrenomDgt, a dot, then NomDgt and the
                        ' percentage, so PrenomDgt needs at least one character.
                        LibTxt = Klsdgt.lstDgt(dgt).PrenomDgt.Substring(0, 1) & ". " & Klsdgt.lstDgt(dgt).NomDgt & "  : " & LibCpt(Lig).ToString & " %"
                        LibGraf(Lig) = LibTxt
                    Else
                        LibGraf(Lig) = ""

                    End If
                Next
            Else
                For Cyc = 0 To LiDYllMax - 1
                    If LibCpt(Cyc) > 0 Then
                        LibCpt(Cyc) = CInt((100 * LibCpt(Cyc)) / Tot)
                        dgt = KlsYll.IdDgt_Lin(Cyc)
                        LibTxt = Klsdgt.lstDgt(dgt).PrenomDgt.Substring(0, 1) & ". " & Klsdgt.lstDgt(dgt).NomDgt & "  : " & LibCpt(Cyc).ToString & " %"
                        LibGraf(Cyc) = LibTxt
                    Else
                        LibGraf(Cyc) = ""
                    End If
                Next
            End If
            With Série
                ' Every row is added, zeros included, so point Act matches row Act; Points(Act)
                ' works because Série starts empty.
                For Act = 0 To LiD - 1
                    .Points.AddXY(LibGraf(Act), LibCpt(Act))
                    .Points(Act).Label = LibGraf(Act)
                    .Points(Act).LabelForeColor = Me.ForeColor
                Next

                .ChartArea = "ChartArea1"
            End With

            ' The chart area must be named "ChartArea1" to match the name the series was bound to
            ' above.
            With ChartTask(No)
                .ChartAreas.Add("ChartArea1") 'Pyramid
                .Series.Add(Série)

                .Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Pyramid

                .Series(0)("PyramidPointGap") = "2" 'Angular Space between points
                .Series(0)("Pyramid3DDrawingStyle") = "SquareBase" 'CubicBase ; Straight Base

                .ChartAreas(0).Area3DStyle.Enable3D = True

                ' Sorting by Y in descending order places the largest shares first in the pyramid.
                .DataManipulator.Sort(DataVisualization.Charting.PointSortOrder.Descending, "Y", "Series1")
                ' A palette failure only shows a message with the chart index; the chart keeps its
                ' series.
                Try
                    .Palette = DataVisualization.Charting.ChartColorPalette.Light

                Catch ex As Exception
                    MessageBox.Show("Anomalie pour ChartTask( " & No.ToString & " ):PaletteCustomColors.")

                End Try
            End With

        End If

    End Sub

    ''' <summary>
    ''' Redraws each chart from 0 to RangDerAct, then applies colours once all charts are filled. It
    ''' needs the ChartTask instances made by Créer_AllChartTask.
    ''' </summary>
    Sub Rafraichir_AllChartTask()
        For i = 0 To KlsVac.RangDerAct

            Rafraichir_ChartTask(i)
        Next
        Colorer_AllChartTask()
    End Sub

    ''' <summary>
    ''' Rgv is the column and No the 1-based row; a new row starts every seven charts. For i = 9, No
    ''' = 2 and Rgv = 2, so X = marge + 2 × (Hau_ChartTask + 10) and Y = title Y + 40 +
    ''' (Hau_ChartTask + 50).
    ''' </summary>
    Sub Créer_AllChartTask()
        Dim Rgv, No As Integer

        No = 0 'Index de chart
        'spin des cases composant les charTask   range:=1
        For i = 0 To KlsVac.RangDerAct


            If i Mod 7 = 0 Then
                Rgv = 0
                No += 1
            End If

            ' The chart must exist before Rafraichir_ChartTask, which clears and fills
            ' ChartTask(i).
            ChartTask(i) = New DataVisualization.Charting.Chart

            Rafraichir_ChartTask(i)

            With ChartTask(i)
                .Size = New Size(Hau_ChartTask, Hau_ChartTask)
                .Location = New Point(marge + (Rgv * (.Size.Width + 10)), TitrParTask.Location.Y + 40 + ((No - 1) * (50 + Hau_ChartTask)))
                ' Lar only grows, to the right edge of the widest chart.
                If Lar < .Location.X + .Size.Width Then Lar = .Location.X + .Size.Width
            End With
            Me.Controls.Add(ChartTask(i))
            Rgv += 1
        Next
        ' The width must also clear the title's right edge plus 18.
        If Lar < TitrParTask.Location.X + TitrParTask.Size.Width + 18 Then Lar = TitrParTask.Location.X + TitrParTask.Size.Width + 18

        ' With RangDerAct = -1 no chart exists and Hau is left unchanged.
        If KlsVac.RangDerAct > -1 Then
            Hau = ChartTask(KlsVac.RangDerAct).Location.Y + ChartTask(KlsVac.RangDerAct).Size.Height + 70
        End If
    End Sub


    ''' <summary>
    ''' Colours the label by magnitude, dark blue below 5 through white up to 500 to firebrick above
    ''' 10000, and shows A × 100; for example, 50 gives DodgerBlue and "5000".
    ''' </summary>
    Sub Rafraichir_LblValComb(ByVal A As Integer)
        ' Importée deMorf_Phases :  Sub Rafraichir_LblValComb(ByVal A As Integer)

        With LblValComb
            If A < 5 Then
                .BackColor = Color.DarkBlue
                .ForeColor = Color.White
            ElseIf A <= 10 Then
                .BackColor = Color.Blue
                .ForeColor = Color.White

            ElseIf A <= 100 Then
                .BackColor = Color.DodgerBlue
                .ForeColor = Color.White
            ElseIf A <= 500 Then
                .BackColor = Color.White
                .ForeColor = Color.Black
            ElseIf A <= 1000 Then
                .BackColor = Color.Coral
                .ForeColor = Color.White
            ElseIf A <= 3000 Then
                .BackColor = Color.Tomato
                .ForeColor = Color.White
            ElseIf A <= 5000 Then
                .BackColor = Color.OrangeRed
                .ForeColor = Color.White
            ElseIf A <= 10000 Then
                .BackColor = Color.Red
                .ForeColor = Color.White
            Else
                .BackColor = Color.Firebrick
                .ForeColor = Color.White

            End If

            .Text = (A * 100).ToString
        End With
    End Sub

    ''' <summary>
    ''' Clamps MaxDeComb to 1..LimMaxDeComb, then maps it onto a trackbar scale: 1–10 map directly
    ''' and each later decade adds 9 steps. For example, 100 gives 19, 300 gives (200 / 100) + 19 =
    ''' 21, and 1000 gives 28, so the ranges join up.
    ''' </summary>
    Sub Actu_TrackBarComb()
        'Stocker le max et afficher sur labels
        Dim Rép As Integer

        If My.Settings.MaxDeComb < 1 Then
            My.Settings.MaxDeComb = 1
        End If
        If My.Settings.MaxDeComb > LimMaxDeComb Then
            My.Settings.MaxDeComb = LimMaxDeComb
        End If

        If My.Settings.MaxDeComb <= 10 Then
            Rép = My.Settings.MaxDeComb
        ElseIf My.Settings.MaxDeComb <= 100 Then
            Rép = CInt(Math.Round((My.Settings.MaxDeComb - 10) / 10) + 10)
        ElseIf My.Settings.MaxDeComb <= 1000 Then
            Rép = CInt(Math.Round((My.Settings.MaxDeComb - 100) / 100) + 19)
        ElseIf My.Settings.MaxDeComb <= 10000 Then
            Rép = CInt(Math.Round((My.Settings.MaxDeComb - 1000) / 1000) + 28)
        Else
            Rép = CInt(Math.Round((My.Settings.MaxDeComb - 10000) / 10000) + 37)
        End If
        ' The flag is off only while the trackbar value is assigned in code.
        SaisieActive = False
        TBarComb.Value = Rép

        SaisieActive = True

        ' The label is given the clamped setting itself, not the trackbar position.
        Rafraichir_LblValComb(My.Settings.MaxDeComb)

    End Sub

    ''' <summary>
    ''' Every control is placed relative to BttnCan or to a control placed before it, so the order
    ''' of these lines matters and moving BttnCan moves the whole group.
    ''' </summary>
    Sub Dimmension_GroupComb()
        '''-----------------Localisation du GroupComb-----------------

        BttnCan.Location = New Point(marge, 60)
        LblMaxComb.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 50, EcarBord)
        TBarComb.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 20, BttnCan.Location.Y - 4)
        LblValComb.Location = New Point(TBarComb.Location.X + TBarComb.Size.Width + 20, BttnCan.Location.Y + 2)
        BttnDéfComb.Location = New Point(LblValComb.Location.X - 4, LblMaxComb.Location.Y - 2)
        LblComb.Location = New Point(LblValComb.Location.X + LblValComb.Size.Width + 30, LblValComb.Location.Y)
        LblRemComb.Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + 25)

    End Sub

    ''' <summary>
    ''' Splits a minute count into hours and minutes with MnsEnMhr when it fits within the hour
    ''' spinner's maximum; exactly Maximum × 60 still fits. Larger values set the maximum hours and
    ''' 0 minutes, with an orange-red background.
    ''' </summary>
    Sub MAJ_BaseHor(ByVal CptBaseHor As Integer)
        SaisieActive = False
        ' Any exception is swallowed, and SaisieActive is still restored afterwards.
        Try
            If CptBaseHor <= (UpDoHrBasObj.Maximum * 60) Then

                UpDoHrBasObj.Value = OBase.MnsEnMhr(CptBaseHor).hr
                UpDoMnBasObj.Value = OBase.MnsEnMhr(CptBaseHor).mn
                UpDoHrBasObj.BackColor = Color.White
                UpDoMnBasObj.BackColor = Color.White
            Else

                UpDoHrBasObj.Value = UpDoHrBasObj.Maximum
                UpDoMnBasObj.Value = 0

                UpDoHrBasObj.BackColor = Color.OrangeRed
                UpDoMnBasObj.BackColor = Color.OrangeRed

            End If

        Catch ex As Exception
        End Try
        SaisieActive = True
    End Sub

    ''' <summary>
    ''' Disposes any old tooltip and builds a new one only when InfoBulles is on; otherwise BullAide
    ''' stays Nothing. Only pages 14, 20 and 27 of ParEnCours attach texts; any other page gets a
    ''' tooltip with no text.
    ''' </summary>
    Sub BullAide_init()
        If BullAide IsNot Nothing Then BullAide.Dispose()
        BullAide = Nothing
        If My.Settings.InfoBulles Then

            BullAide = New ToolTip

            With BullAide

                .AutoPopDelay = 4000 'mS default: 5000
                .InitialDelay = 1000 '    default: 500
                .ReshowDelay = 500  '    default: 100
                .IsBalloon = True
                Select Case ParEnCours
                    Case 14
                        .SetToolTip(TitrBilCharts, LBase.DivDuTrav_Aid_Txt)
                        .SetToolTip(Chart2, LBase.DivDuTrav_Aid_Txt)
                    Case 20 'formatter
                        .SetToolTip(BttnControl_Compt, LBase.FormPAR_Cliquer_pour_Couleurs_Txt)
                        .SetToolTip(BttnControl_Regle, LBase.FormPAR_Cliquer_pour_Couleurs_Txt)
                        .SetToolTip(BttnControl_Attrib, LBase.FormPAR_Cliquer_pour_Couleurs_Txt)

                    Case 27 'Réglée
                        .SetToolTip(Lbl_TitrNoLic, LBase.FormPAR_LicAid_Txt)
                        .SetToolTip(Lbl_TitrNoUt, LBase.FormPAR_LicAid_Txt)
                        .SetToolTip(Bttn_Copier, LBase.FormPAR_CopierAide_Txt)
                        .SetToolTip(Lbl_NoUt, LBase.FormPAR_LicAid_Txt)

                        .SetToolTip(Lbl_Mail, LBase.FormPAR_MailAide_Txt)
                        .SetToolTip(Bttn_Contact, LBase.FormPAR_PbContact_Txt)
                    Case Else
                End Select

            End With


        End If

    End Sub

End Class
