' Builds and refreshes parts of the form that branch on ModAll. In one mode they read ClsAll and
' ClsBlp, in the other ClsYll and ClsByc, with matching theme colours from QlsClr.ThèmEnCours. The
' parts are a Monday-to-Sunday strip of buttons and date labels under a week heading, a combo of
' names, and a backup picker listing dated backup folders, whose chosen path goes to
' Form_AIN.RescueSess_FORM. There are also hour and minute spinners, a share chart for one line,
' and a grid of pyramid charts per task, all built from zone or cycle totals. SaisieActive is
' cleared while controls are filled from code and set again afterwards. Créer_AllChartTask must
' create the ChartTask entries before the other chart methods use them.
Imports System.IO
Imports System.Text.RegularExpressions
Imports system.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports OBase

Partial Public Class Form_PAR
    Inherits System.Windows.Forms.Form

    'Group semaine

#Region "MODULE3 / PLAN[/]"
    ''' <summary>
    ''' Creates the heading label and, for each of the seven days of the week containing today's
    ''' column, a name button and a date label.
    ''' </summary>
    Private Sub Creer_GroupOTT()
        LblOTT = New Label
        Dim ColM1 As Integer
        With LblOTT
            .Name = "LblOTT"
            .Font = New Font("Tahoma", 10, FontStyle.Bold)
            ' Spans seven buttons with 3 px gaps and no trailing gap, e.g. a button width of 40
            ' gives 7 * 43 - 3 = 298.
            .Size = New Size(7 * (BttnAllLLc_Lar + 3) - 3, LblOtt_Hau)
            .TextAlign = ContentAlignment.MiddleCenter
            If ModAll Then
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
            Else
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
            End If
        End With
        Controls.Add(LblOTT)

        Dim NoJṔN As Integer 'identifie le Jour par Prénom
        If ModAll Then
            NoJṔN = ClsAll.JrsPln(ClsBlp.ColAuj).DayOfWeek
        Else
            NoJṔN = ClsYll.JrsPln(ClsByc.ColAuj).DayOfWeek
        End If
        ' DayOfWeek gives 0 for Sunday, so Sunday is moved to 7 and the week runs Monday = 1 to
        ' Sunday = 7.
        If NoJṔN = 0 Then NoJṔN = 7

        For NumJr As Integer = 0 To 6

            'BttnPrs ...
            BttnPrs(NumJr) = New Button
            With BttnPrs(NumJr)
                .Size = New Size(BttnAllLLc_Lar + 1, BttnPrs_Hau)
                .FlatStyle = FlatStyle.Flat
                .TextAlign = ContentAlignment.MiddleCenter
                .Name = "Prs_" & NumJr
                .Font = New Font("Tahoma", TailleFontAllBttnPrs, FontStyle.Regular)
                If ModAll Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
                    ' Column of weekday NumJr (0 = Monday): with ColAuj = 20 on a Wednesday (NoJṔN
                    ' = 3), NumJr 0 gives 18 and NumJr 6 gives 24. The columns from Monday to
                    ' Sunday around ColAuj must all exist in IdGnt_Col and JrsPln.
                    ColM1 = ClsBlp.ColAuj + NumJr + 1 - NoJṔN
                    ' Names longer than four characters keep their first four, with spaces
                    ' trimmed, e.g. "Ana Marie" gives "Ana " and then "Ana"; a name of four
                    ' characters or fewer is shown whole.
                    If ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColM1)).NomGnt.Length > 4 Then
                        .Text = ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColM1)).NomGnt.Substring(0, 4).Trim(" ")
                    Else
                        .Text = ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColM1)).NomGnt
                    End If
                Else
                    '<LimitAptitud//Coul>
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
                    ColM1 = ClsByc.ColAuj + NumJr + 1 - NoJṔN
                    If ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColM1)).NomGnt.Length > 4 Then
                        .Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColM1)).NomGnt.Substring(0, 4).Trim(" ")
                    Else
                        .Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColM1)).NomGnt
                    End If
                End If
            End With
            Controls.Add(BttnPrs(NumJr))
            'LblJrs ....
            LblJrs(NumJr) = New Label
            With LblJrs(NumJr)
                .Size = New Size(BttnAllLLc_Lar, LblJrs_Hau)
                .FlatStyle = FlatStyle.Flat
                .TextAlign = ContentAlignment.MiddleCenter
                .Name = "Jour" & NumJr
                .Font = New Font("Tahoma", TailleFontAllLblJrs, FontStyle.Regular)
                .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            End With
            ' Uses the ColM1 set in the button block of the same pass, so the button block must
            ' stay first in the loop. The text is the day number and the abbreviated month name in
            ' the current culture.
            If ModAll Then
                With ClsAll
                    LblJrs(NumJr).Text = .JrsPln(ColM1).ToString("dd") & " " & .JrsPln(ColM1).ToString("MMM")
                End With
            Else
                With ClsYll
                    LblJrs(NumJr).Text = .JrsPln(ColM1).ToString("dd") & " " & .JrsPln(ColM1).ToString("MMM")
                End With
            End If
            Controls.Add(LblJrs(NumJr))
        Next
    End Sub

    Private Sub Refresh_LblOTT()
        With LblOTT
            ' Week number across cycles, shifted by CalendAjust. For example CyclOtt 3, SemParCyc
            ' 4, WeekOtt 2 and CalendAjust 5 give 8 + 2 - 5 = 5.
            Dim numsem As Integer = (BlcEnCours.CyclOtt - 1) * SemParCyc + BlcEnCours.WeekOtt - My.Settings.CalendAjust
            'Si négatif donc => année précédente alors on ajoute le nbre de semaine de l'aan précédent
            If numsem <= 0 Then numsem += SemParAn
            ' A result of zero or less is wrapped once by SemParAn, e.g. -2 with 52 gives 50. The
            ' monthly-cycle format shows only the week and year; the other format adds
            ' week.cycle.year.
            If CycleMensuel Then
                .Text = LBase.Semaine_Txt & numsem.ToString & " - " & "[ " & BlcEnCours.YearOtt.ToString & " ]"
            Else
                .Text = LBase.Semaine_Txt & numsem.ToString & " - " & LBase.FormALL_OTT_Txt & " [ " _
                    & BlcEnCours.WeekOtt.ToString & "." & BlcEnCours.CyclOtt.ToString & "." & BlcEnCours.YearOtt.ToString & " ]"
            End If

        End With
    End Sub
#End Region

#Region "COMBO Gérant ..."
    'Cette routine rafraichie l'affichage dans ComboGnt
    'En cas de renommage ou suppression de Gérant, s'il y a correspondance avec le Gérant en cours d'affichage 
    'Alors il faut mettre à jour le Comobo de renommage de gérants
    Public Sub Rafraichir_ComboGnt()
        ' The list is cleared and refilled in lstGnt order, and the shown text is set for the
        ' column ColCellEC while input handling is off.
        SaisieActive = False
        ComboGnt.Items.Clear()
        For Each Gnt As Stc_Gnt In ClsGnt.lstGnt
            ComboGnt.Items.Add(Gnt.NomGnt)
        Next
        If ModAll Then
            ' Sets the displayed text to the name of the column's entry rather than selecting an
            ' index.
            ComboGnt.Text = ClsGnt.lstGnt(ClsAll.IdGnt_Col(ColCellEC)).NomGnt
        Else
            ComboGnt.Text = ClsGnt.lstGnt(ClsYll.IdGnt_Col(ColCellEC)).NomGnt
        End If
        SaisieActive = True
    End Sub
#End Region

    ''' <summary>
    ''' AllRepBackUp is filled in step with ComboBackUp's items, so the combo index selects the
    ''' matching folder path. An out-of-range or empty selection does nothing.
    ''' </summary>
    Private Sub BttnBackUpOk_Click(sender As Object, e As EventArgs) Handles BttnBackUpOk.Click
        If ComboBackUp.SelectedIndex > -1 And ComboBackUp.SelectedIndex < AllRepBackUp.Count Then
            Form_AIN.RescueSess_FORM(AllRepBackUp(ComboBackUp.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' Lists the backup subfolders that belong to the current session and parse to a date and time.
    ''' It fills ComboBackUp with readable labels and AllRepBackUp with the folder paths at the same
    ''' indices.
    ''' </summary>
    Public Sub RecupAllSubBackUp()
        Dim s As String
        Dim SubDir As String()
        Dim DateOk As DateTime
        Dim DateString, ParaString, RepToAnalyze As String
        Dim BckRe As New Regex("\d+")
        Dim Words As MatchCollection
        SubDir = Nothing

        ' Drops the first three characters of Rep_RePlan, e.g. "C:\Data\" becomes "Data\", and
        ' appends the rest to the backup root. A path of three characters or fewer adds nothing.
        If Rep_RePlan.Length > 2 Then ParaString = Rep_RePlan.Remove(0, 3) Else ParaString = ""
        RepToAnalyze = Rep_RePlanBackUp + ParaString

        If My.Computer.FileSystem.DirectoryExists(RepToAnalyze) Then
            SubDir = Directory.GetDirectories(RepToAnalyze)
            ' The list and the combo are both emptied here, so a failed run further down leaves
            ' them empty together rather than mismatched.
            AllRepBackUp = New List(Of String)
            AllRepBackUp.Clear()
            ComboBackUp.Items.Clear()

            For Each s In SubDir
                ' Folders whose path ends in "h" are skipped.
                If s.Substring(s.Length - 1, 1) <> "h" Then
                    If s.Length >= RepToAnalyze.Length Then
                        DateString = Path.GetFileName(s)
                        If DateString.Length >= NomSessEnCours.Length Then
                            ' The folder name must begin with the current session name; only the
                            ' remainder after it is searched for digits.
                            If NomSessEnCours = DateString.Substring(0, NomSessEnCours.Length) Then
                                DateString = DateString.Remove(0, NomSessEnCours.Length)
                                Words = BckRe.Matches(DateString)
                                ' The remainder must contain exactly five runs of digits. They are
                                ' joined as #n1/n2/n3 n4:n5# and converted by CDate; any
                                ' conversion failure is swallowed by the empty Catch and that
                                ' folder is left out.
                                If Words.Count = 5 Then
                                    Try
                                        DateOk = CDate("#" + Words(0).Value + "/" + Words(1).Value + "/" + Words(2).Value + " " + Words(3).Value + ":" + Words(4).Value + "#")

                                        If IsDate(DateOk) Then
                                            ' The label and the path are added together, which
                                            ' keeps the two collections' indices aligned for
                                            ' BttnBackUpOk_Click.
                                            ComboBackUp.Items.Add("  " & DateOk.ToLongDateString() & " - " & DateOk.ToShortTimeString())
                                            AllRepBackUp.Add(s)
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Shows the last entry added, in the order GetDirectories returned the folders.
            If ComboBackUp.Items.Count > 0 Then ComboBackUp.Text = CStr(ComboBackUp.Items(ComboBackUp.Items.Count - 1))
        Else
            ' When the folder is missing, an error dialog is shown and RécupBackup_Failed is set.
            ' The combo and AllRepBackUp keep whatever they held before.
            MonDial_Ok(LBase.EchecRécupération_Txt, RepToAnalyze & Est_introuvable_Txt, "", Ico_Interdiction)
            RécupBackup_Failed = True
        End If
    End Sub

#Region " ZONE LIBRE "
    ''' <summary>
    ''' Shows a count of minutes in the hour and minute spinners. Values above the hour spinner's
    ''' maximum are capped and marked in orange-red.
    ''' </summary>
    Public Sub MAJ_BaseHor(CptBaseHor As Integer)

        SaisieActive = False
        Try
            ' For example, with a maximum of 24, values up to 1440 are split using the hr and mn
            ' fields of MnsEnMhr's result. 1500 shows 24 hours and 0 minutes in orange-red.
            If CptBaseHor <= UpDoHrBasObj.Maximum * 60 Then
                UpDoHrBasObj.Value = MnsEnMhr(CptBaseHor).hr
                UpDoMnBasObj.Value = MnsEnMhr(CptBaseHor).mn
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
        ' Placed after the Try block so input handling is restored even when setting a spinner
        ' value throws and the Catch swallows it.
        SaisieActive = True
    End Sub
#End Region


#Region "PanelWarning et Aide_txt.Visible"
    ''' <summary>
    ''' Shortens the label one character at a time, adding " ...", until it fits 4 px inside the
    ''' panel or no characters remain. "Bonjour" becomes "Bonjou ...", then "Bonjo ...".
    ''' </summary>
    Private Sub Ajust_LblInfoMod3()
        Dim AffNomGnt As String
        Dim t As Integer = LblInfoMod3.Text.Length
        Dim LarMax As Integer = PanelWarning.Size.Width - 4
        Do While LblInfoMod3.Size.Width >= LarMax _
            And t > 0
            t -= 1
            ' t counts down over the original length, so taking the first t characters of the
            ' already shortened text drops the old " ..." and one more original character each
            ' pass.
            AffNomGnt = LblInfoMod3.Text.Substring(0, t) & " ..."
            LblInfoMod3.Text = AffNomGnt
        Loop
    End Sub

    ''' <summary>
    ''' Colours the three limit labels from the current theme by mode; LblMaxVaCons reuses the
    ''' BttnLLibre colours.
    ''' </summary>
    Public Sub Colorer_ParamParDéf()
        If ModAll Then
            With LblMaxDeTouVa
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
            End With
            With LblMaxVaCons
                .BackColor = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
            End With
            With LblMaxHrConsec
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxHrConsec
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxHrConsec
            End With

        Else
            'LimitAptitud//Coul
            With LblMaxDeTouVa
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
            End With
            With LblMaxVaCons
                .BackColor = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
            End With
            With LblMaxHrConsec
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxHrConsec
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxHrConsec
            End With
        End If
    End Sub


#End Region
#Region "PARAMETRE PAR ZONE DE TRAVAIL"

    ''' <summary>
    ''' Each position is derived from the control placed before it, starting from BttnCan at (marge,
    ''' 110), so the order of these lines matters. For example, with marge 10 and a BttnCan width of
    ''' 80, the track bar lands at (110, 106).
    ''' </summary>
    Public Sub Dimmension_GroupMemoMin()
        'ZoneLibre ...
        Lbl_Const02_12pt.Location = New Point(marge, EcarBord)
        BttnCan.Location = New Point(marge, 110)
        TrackBarRessources.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 20, BttnCan.Location.Y - 4)
        Bttn_Defaut.Location = New Point(TrackBarRessources.Location.X + TrackBarRessources.Width + 20, BttnCan.Location.Y - 40)
        Lbl_Const01_12pt.Location = New Point(TrackBarRessources.Location.X + TrackBarRessources.Size.Width \ 4, Bttn_Defaut.Location.Y)
        Lbl_Times01_12pt.Location = New Point(Bttn_Defaut.Location.X + Bttn_Defaut.Size.Width \ 4, BttnCan.Location.Y + 2)
        LblBridage.Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + 30)
    End Sub

    Public Sub Actu_CheckBGALea()
        SaisieActive = False

        CheckBGAlea.Checked = My.Settings.BGAlea
        ' The background combo is usable only when WhitBG is on and random backgrounds are off;
        ' the settings are only read here.
        ComboBG.Enabled = My.Settings.WhitBG And My.Settings.BGAlea = False
        UpDoBGAlea.Enabled = My.Settings.BGAlea

        SaisieActive = True
    End Sub

#End Region

#Region " 3 CHARTS  Zone de Travail   Zone Libre "

    ''' <summary>
    ''' Draws Chart2 as the share of each task for the line LinBilanCours. When there are no tasks
    ''' (RangDerAct = -1), nothing is changed.
    ''' </summary>
    Public Sub Rafraichir_BilanCharts()
        Dim DOk As Boolean = False
        Dim IdDgt As Integer
        Dim Dgt_ As Stc_Dgt

        If ClsVac.RangDerAct > -1 Then
            If ModAll Then
                If LiDAllMax > 0 Then
                    'RAZ PointJourPrevu
                    IdDgt = ClsAll.IdDgt_Lin(LinBilanCours)
                    ' The chart is shown only if the line maps to an entry (id 0 or more) for
                    ' which ExistAcquis is true; otherwise it is hidden further down.
                    If IdDgt > -1 Then
                        Dgt_ = ClsDgt.lstDgt(IdDgt)
                        If ClsVac.ExistAcquis(Dgt_) Then
                            DOk = True
                        End If
                    End If
                End If
            Else
                If LiDYllMax > 0 Then
                    'RAZ PointJourPrevu
                    IdDgt = ClsYll.IdDgt_Lin(LinBilanCours)
                    If IdDgt > -1 Then
                        Dgt_ = ClsDgt.lstDgt(IdDgt)
                        If ClsVac.ExistAcquis(Dgt_) Then
                            DOk = True
                        End If
                    End If
                End If
            End If


            If DOk Then
                Dim PtGo, TtTPrev As Integer
                Dim AptEnCours As Integer
                Try
                    ' A palette failure is reported and drawing continues.
                    Chart2.PaletteCustomColors = CoulTâches
                Catch ex As Exception
                    MessageBox.Show("Anomalie avec Chart2:PaletteCustomColors.")
                End Try
                ' Both arrays hold RangDerAct + 1 entries, one per task position.
                Dim LblPts(ClsVac.RangDerAct) As String
                Dim ValPts(ClsVac.RangDerAct) As Integer
                TtTPrev = 0
                For [NoT] As Integer = 0 To ClsVac.RangDerAct
                    AptEnCours = ClsVac.IdAptDansLstVac([NoT])
                    ' Each value is the zone or cycle total for the task multiplied by that task's
                    ' HTGlobal. Synthèse_surZon chooses which total is used.
                    If Synthèse_surZon Then  'une portion sur tout le planning
                        If ModAll Then
                            ValPts([NoT]) = ClsAll.Bilan_SurZon(LinBilanCours, AptEnCours) * ClsVac.lstVac(AptEnCours).HTGlobal
                        Else
                            ValPts([NoT]) = ClsYll.VAttrib_SurZon(LinBilanCours, AptEnCours) * ClsVac.lstVac(AptEnCours).HTGlobal
                        End If
                    Else 'Portion sur 1 tournante et Total Tournantes
                        If ModAll Then
                            ValPts([NoT]) = ClsAll.Bilan_SurCyc(LinBilanCours, AptEnCours) * ClsVac.lstVac(AptEnCours).HTGlobal
                        Else
                            ValPts([NoT]) = ClsYll.VAttrib_SurCyc(LinBilanCours, AptEnCours) * ClsVac.lstVac(AptEnCours).HTGlobal
                        End If
                    End If
                    TtTPrev += ValPts([NoT])
                Next

                ' A zero total hides the chart instead of dividing by zero.
                If TtTPrev > 0 Then
                    Chart2.Visible = True
                    Lbl_DivDgt.Visible = True
                    Lbl_DivDgt.Text = Dgt_.PrenomDgt & "  " & Dgt_.NomDgt
                    Chart2.Series(0).Points.Clear()
                    For [NoT] As Integer = 0 To ClsVac.RangDerAct
                        If ValPts([NoT]) > 0 Then
                            ' Zero slices get an empty label. For example, values 30 and 10 (total
                            ' 40) are labelled 75 % and 25 %.
                            LblPts([NoT]) = Dgt_.VacApt([NoT]).NomApt & " : " & Math.Round(100 * ValPts([NoT]) / TtTPrev).ToString & " %"
                        Else
                            LblPts([NoT]) = ""
                        End If
                        ' Turns each value into its share of 360 degrees, so 30 and 10 become 270
                        ' and 90. Assigning back to Integer rounds the result.
                        ValPts([NoT]) = 360 * ValPts([NoT]) / TtTPrev
                    Next
                    ' DataBindXY replaces the cleared points, with the labels as X values.
                    Chart2.Series(0).Points.DataBindXY(LblPts, ValPts)
                Else
                    Chart2.Visible = False
                    Lbl_DivDgt.Visible = False
                End If
            Else
                Chart2.Visible = False
                Lbl_DivDgt.Visible = False
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Couleur Apt réf par toutes les ChartTask
    ''' </summary>
    Public Sub Colorer_AllChartTask()

        ' Charts not yet created are skipped. Each chart takes the form's colours: its text uses
        ' the form background and its axis labels use the form foreground.
        For [NoT] As Integer = 0 To ClsVac.RangDerAct
            If ChartTask([NoT]) IsNot Nothing Then
                With ChartTask([NoT])
                    .BackColor = Color.Transparent
                    .ForeColor = BackColor
                    ' Chart area 0 exists only if the last refresh found a positive total, because
                    ' Rafraichir_ChartTask clears the areas and adds one back only in that case.
                    If .ChartAreas.Count > 0 Then
                        .ChartAreas(0).BackColor = Color.Transparent
                        'Rafraichir ForeColor
                        .ChartAreas(0).AxisX.LabelStyle.ForeColor = ForeColor
                        .ChartAreas(0).AxisY.LabelStyle.ForeColor = ForeColor
                    End If
                End With
            End If
        Next
    End Sub


    ''' <param name="No">No d'index dans AllChart ...()</param>
    Public Sub Rafraichir_ChartTask(No As Integer)
        ' Fills and rebuilds the pyramid chart for task position No with each line's percentage of
        ' that task's total. ChartTask(No) must already exist.
        Dim Series2 As New System.Windows.Forms.DataVisualization.Charting.Series
        ' Fixed arrays of 21 entries, so LiDMax must not exceed 21.
        Dim LblPts(20) As String
        Dim ValPts(20) As Integer
        Dim LiDMax, TtTPrev As Integer

        With ChartTask(No)
            ' Areas and series are cleared first; with a zero total the chart stays empty.
            .ChartAreas.Clear()
            .Series.Clear()
        End With
        TtTPrev = 0
        If ModAll Then
            LiDMax = LiDAllMax
            'PLAN
            If Synthèse_surZon Then
                For i As Integer = 0 To LiDMax - 1
                    ' Each line's zone or cycle total for the task with index IdAptDansLstVac(No).
                    ValPts(i) = ClsAll.Bilan_SurZon(i, ClsVac.IdAptDansLstVac(No))
                    TtTPrev += ValPts(i)
                Next
            Else 'Portion sur 1 tournante et Total Tournantes
                For i As Integer = 0 To LiDMax - 1
                    ValPts(i) = ClsAll.Bilan_SurCyc(i, ClsVac.IdAptDansLstVac(No))
                    TtTPrev += ValPts(i)
                Next
            End If
        Else
            LiDMax = LiDYllMax
            'LimitAptitud//With
            'PLAN
            If Synthèse_surZon Then
                For i As Integer = 0 To LiDMax - 1
                    ValPts(i) = ClsYll.VAttrib_SurZon(i, ClsVac.IdAptDansLstVac(No))
                    TtTPrev += ValPts(i)
                Next
            Else 'Portion sur 1 tournante et Total Tournantes
                For i As Integer = 0 To LiDMax - 1
                    ValPts(i) = ClsYll.VAttrib_SurCyc(i, ClsVac.IdAptDansLstVac(No))
                    TtTPrev += ValPts(i)
                Next
            End If
        End If

        If TtTPrev > 0 Then

            If ModAll Then
                For i As Integer = 0 To LiDAllMax - 1
                    Dim Dgt_ As Stc_Dgt = ClsDgt.lstDgt(ClsAll.IdDgt_Lin(i))
                    If ValPts(i) > 0 Then
                        ' Percentage of the total, converted to Integer, e.g. 1 of 3 gives 33. The
                        ' other mode rounds explicitly with Math.Round to the same effect.
                        ValPts(i) = 100 * ValPts(i) / TtTPrev
                        ' The label is the first-name initial, the name and the percentage.
                        ' PrenomDgt must not be empty for Substring(0, 1).
                        LblPts(i) = Dgt_.PrenomDgt.Substring(0, 1) & ". " & Dgt_.NomDgt & "  : " & ValPts(i).ToString() & " %"
                    Else
                        LblPts(i) = ""
                    End If
                    Dgt_ = Nothing

                    ' A point is added for every line, including zero ones, so Points(i) lines up
                    ' with i.
                    Series2.Points.AddXY(LblPts(i), ValPts(i))
                    Series2.Points(i).Label = LblPts(i)
                    'Rafraichir ForeColor
                    Series2.Points(i).LabelForeColor = ForeColor
                Next
            Else
                'LimitAptitud//With
                For i As Integer = 0 To LiDYllMax - 1
                    Dim Dgt_ As Stc_Dgt = ClsDgt.lstDgt(ClsYll.IdDgt_Lin(i))
                    If ValPts(i) > 0 Then
                        ValPts(i) = Math.Round(100 * ValPts(i) / TtTPrev)
                        LblPts(i) = Dgt_.PrenomDgt.Substring(0, 1) & ". " & Dgt_.NomDgt & "  : " & ValPts(i).ToString() & " %"
                    Else
                        LblPts(i) = ""
                    End If
                    Dgt_ = Nothing

                    Series2.Points.AddXY(LblPts(i), ValPts(i))
                    Series2.Points(i).Label = LblPts(i)
                    'Rafraichir ForeColor
                    Series2.Points(i).LabelForeColor = ForeColor
                Next
            End If

            ' Names the area that is created a few lines further down.
            Series2.ChartArea = "ChartArea1"

            With Me.ChartTask(No)
                .ChartAreas.Add("ChartArea1")
                .Series.Add(Series2)
                ' Shows the series as a 3D square-based pyramid with a gap of 2 between layers.
                .Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Pyramid
                .Series(0)("PyramidPointGap") = "2"
                .Series(0)("Pyramid3DDrawingStyle") = "SquareBase"
                .ChartAreas(0).Area3DStyle.Enable3D = True

                ' Sorts the series named "Series1" by Y in descending order.
                .DataManipulator.Sort(Charting.PointSortOrder.Descending, "Y", "Series1")
                Try
                    ' A palette failure is reported instead of stopping the refresh.
                    .Palette = ChartColorPalette.Light
                Catch ex As Exception
                    MessageBox.Show("Anomalie pour ChartTask( " & No.ToString() & " ):PaletteCustomColors.")
                End Try
            End With
        End If
    End Sub

    Public Sub Rafraichir_AllChartTask()
        For [NoT] As Integer = 0 To ClsVac.RangDerAct
            Rafraichir_ChartTask([NoT])
        Next
        ' Colouring runs after the refresh because each refresh replaces the chart area, which
        ' drops earlier colours.
        Colorer_AllChartTask()
    End Sub


    'Hau_ChartTask = hauteur du chart

    ''' <summary>
    ''' Créer les Charts
    ''' </summary>
    Public Sub Créer_AllChartTask()
        ' Lays the task charts out in a grid of seven per row below TitrParTask. It updates Lar to
        ' the rightmost edge and Hau to the bottom of the last chart.
        Dim TempNoLgn As Integer = 0
        Dim TempPosiLibreEnCol As Integer
        For [NoT] As Integer = 0 To ClsVac.RangDerAct
            ' Positions 0, 7, 14 and so on start a new row; TempNoLgn counts rows from 1.
            If [NoT] Mod 7 = 0 Then
                TempPosiLibreEnCol = 0
                TempNoLgn += 1
            End If
            ChartTask([NoT]) = New Chart

            ' The chart is filled right after it is created, before it is sized, placed and added
            ' to Controls.
            Rafraichir_ChartTask([NoT])

            With ChartTask([NoT])
                .Size = New Size(Hau_ChartTask, Hau_ChartTask)
                ' With Hau_ChartTask 150, position 8 is row 2, column 1: X = marge + 160 and Y =
                ' title Y + 40 + 200.
                .Location = New Point(marge + (TempPosiLibreEnCol * (.Size.Width + 10)), TitrParTask.Location.Y + 40 + (TempNoLgn - 1) * (50 + Hau_ChartTask))
                If Lar < .Location.X + .Size.Width Then
                    Lar = .Location.X + .Size.Width
                End If
            End With

            Controls.Add(ChartTask([NoT]))

            TempPosiLibreEnCol += 1
        Next
        ' The width is at least the title's right edge plus 18.
        If Lar < TitrParTask.Location.X + TitrParTask.Size.Width + 18 Then Lar = TitrParTask.Location.X + TitrParTask.Size.Width + 18
        ' Hau is set only when at least one task exists: the bottom of the last chart plus 70.
        If ClsVac.RangDerAct > -1 Then Hau = ChartTask(ClsVac.RangDerAct).Location.Y + ChartTask(ClsVac.RangDerAct).Size.Height + 70
    End Sub

#Region "TrackBar <NbComb> "

    ''' <summary>
    ''' Traitement Couleur + Texte 
    ''' </summary>
    Public Sub Rafraichir_LblValComb(A As Integer)
        ' Colours bands of A from dark blue for values below 5 (including zero and negatives) to
        ' firebrick above 10000. The text shows A * 100, e.g. A = 250 gives white with "25000".
        With LblValComb
            Select Case A
                Case < 5
                    .BackColor = Color.DarkBlue
                    .ForeColor = Color.White
                Case <= 10
                    .BackColor = Color.Blue
                    .ForeColor = Color.White
                Case <= 100
                    .BackColor = Color.DodgerBlue
                    .ForeColor = Color.White
                Case <= 500
                    .BackColor = Color.White
                    .ForeColor = Color.Black
                Case <= 1000
                    .BackColor = Color.Coral
                    .ForeColor = Color.White
                Case <= 3000
                    .BackColor = Color.Tomato
                    .ForeColor = Color.White
                Case <= 5000
                    .BackColor = Color.OrangeRed
                    .ForeColor = Color.White
                Case <= 10000
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                Case Else 'Cas > 10 000
                    .BackColor = Color.Firebrick
                    .ForeColor = Color.White
            End Select
            .Text = (A * 100).ToString()
        End With
    End Sub

    Public Sub Actu_TrackBarComb()
        Dim ValTemp As Integer
        'Max comb=50 000

        If My.Settings.MaxDeComb < 1 Then My.Settings.MaxDeComb = 1
        ' The setting is clamped to 1 through LimMaxDeComb and written back.
        If My.Settings.MaxDeComb > LimMaxDeComb Then My.Settings.MaxDeComb = LimMaxDeComb
        ' Maps the setting onto track bar steps: 1 to 10 directly, then nine steps per decade. For
        ' example 500 gives 23 and 50000 gives 41. Math.Round rounds halves to even, so 55 gives
        ' 14.
        Select Case My.Settings.MaxDeComb
            Case <= 10
                ValTemp = My.Settings.MaxDeComb
            Case <= 100
                ValTemp = Math.Round((My.Settings.MaxDeComb - 10) / 10) + 10
            Case <= 1000
                ValTemp = Math.Round((My.Settings.MaxDeComb - 100) / 100) + 19
            Case <= 10000
                ValTemp = Math.Round((My.Settings.MaxDeComb - 1000) / 1000) + 28
            Case Else
                ValTemp = Math.Round((My.Settings.MaxDeComb - 10000) / 10000) + 37
        End Select

        '&& Affichage bien choisi 100000000000
        SaisieActive = False
        ' Input handling is off while the track bar is moved from code. The mapped step must lie
        ' within TBarComb's range.
        TBarComb.Value = ValTemp
        SaisieActive = True

        ' The label gets the clamped setting itself, not the track bar step.
        Rafraichir_LblValComb(My.Settings.MaxDeComb)

    End Sub

#End Region

End Class
