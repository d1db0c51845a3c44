' Refreshes and lays out parts of the Morf_PAR form. The methods here fill a stacked bar chart
' from the model picked by day rank, refill the user, model and backup combo boxes, and build the
' week's day buttons and date labels. They also place the time-range and memory controls, shrink a
' warning label to fit, and draw a pie of time shares per skill. ModAll picks between KlsAll and
' KlsYll as the data source throughout. SaisieActive is cleared while controls are refilled and
' set again once they are filled.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D

Partial Public Class Morf_PAR
    Inherits System.Windows.Forms.Form

#Region "Methode"

    ''' <summary>
    ''' Fills Series(0) and Series(1) from the model at Klsgnt.ModeLst(RanJour), so RanJour must be
    ''' a valid index. Series(0) gets only transparent points and Series(1) gets the visible
    ''' coloured points. Both loops add the same number of points for each entry, so point index k
    ''' of both series refers to the same entry. Example with NbrdeVacInModèle = 3 and Requis = {2,
    ''' 0, 1}: IdX runs 2, 1, 0 and gives 1 + 1 + 2 = 4 points in each series.
    ''' </summary>
    Public Sub Rafraichir_ChartHrs(ByVal RanJour As Integer)

        ' Définit les heures constantes des barres des 7 jour sans occupation
        Dim HeureDeref As Date : HeureDeref = New DateTime
        ' Définit la durée des barres des 7 jour sans occupation
        Dim SpanTpsVide As TimeSpan
        ' Définit les heures constantes des barres des 7 jour avec occupation 
        '******** Stocke temps à compter de l'heure de départ
        '******** Attention aux pannes d'heures dues au changement d'été
        '******** 1eres titches vide égale à un nbre entier de minutes
        Dim HeureCumulJ As Date
        ' Définit le timespan des barres des 7 jour avec occupation
        Dim SpanTâche As TimeSpan
        ' Définit l'index de la tache affecté
        Dim IdX As Integer
        ' Définit une étude de tâche
        Dim DureOcc As Stc_Mhr : DureOcc = New Stc_Mhr

        ' Custom colours are assigned and the built-in palette is switched off, but every point
        ' added below is still given its own colour.
        Chart1.PaletteCustomColors = CoulTâches

        Chart1.Palette = ChartColorPalette.None

        '      àààààààààààà CHAIN DE BARRE VIDE làààààààààààà
        SpanTpsVide = New TimeSpan(0, 0, 0, 0)
        ' Gant is read once here, and both loops below read their entries from it.
        Dim Gant As Stk_Gnt = Klsgnt.ModeLst(RanJour)
        'Changer le Titre du gantt
        LblNomGnt.Text = Klsgnt.ModeLst(RanJour).NomGnt

        ' Points are cleared first so that ChartNumBar, counted from 0, is always the index of the
        ' point just added.
        Chart1.Series(0).Points.Clear()
        Dim ChartNumBar As Integer = 0

        ' First pass: adds the transparent Series(0) points, one for each required unit or a
        ' single zero-length point for an entry with nothing required.
        For NumPrsDemd = 0 To NbrdeVacInModèle - 1

            ' Walks the entries from last to first, so the entry with index NbrdeVacInModèle - 1
            ' becomes the first category on the chart.
            IdX = NbrdeVacInModèle - 1 - NumPrsDemd

            If Gant.VacPrs(IdX).Requis > 0 Then

                'Pour le cas de Requi >1
                Dim Vak As Stk_Vak = Klsvac.RefImportVac(Gant.VacPrs(IdX).NomPrs)

                ' TimeSpan(days, hours, minutes, seconds) gives a fixed one-hour length for every
                ' transparent bar of a required entry.
                SpanTâche = New TimeSpan(0, 1, 0, 0)

                ' Adds one point per required unit, so an entry with Requis = 3 appears as three
                ' bars under the same name.
                For NumBar = 1 To Gant.VacPrs(IdX).Requis

                    'espace entre les barres minuscule
                    '********** Début Barre
                    Chart1.Series(0).Points.AddXY(Gant.VacPrs(IdX).NomPrs, HeureDeref.Add(SpanTâche))
                    '********** Visibilité 0%
                    Chart1.Series(0).Points(ChartNumBar).Color = Color.Transparent
                    ChartNumBar += 1
                Next

            Else

                'Pour requi=0
                '********** Début Barre
                Chart1.Series(0).Points.AddXY(Gant.VacPrs(IdX).NomPrs, HeureDeref.Add(SpanTpsVide))
                '********** Visibilité 0%
                Chart1.Series(0).Points(ChartNumBar).Color = Color.Transparent
                ChartNumBar += 1

            End If

        Next

        '      àààààààààààà CHAIN DE BARRE utile làààààààààààà

        Chart1.Series(1).Points.Clear()
        ChartNumBar = 0

        ' Second pass: repeats the same walk for Series(1) and gives each required bar its real
        ' length, colour and tooltip.
        For NumPrsDemd = 0 To NbrdeVacInModèle - 1

            IdX = NbrdeVacInModèle - 1 - NumPrsDemd

            If Gant.VacPrs(IdX).Requis > 0 Then

                Dim Vak As Stk_Vak = Klsvac.RefImportVac(Gant.VacPrs(IdX).NomPrs)

                ' Bar length is the entry's duration. For example, Duree.hr = 7 and Duree.mn = 30
                ' place the point at 07:30 after HeureDeref.
                SpanTâche = New TimeSpan(0, Vak.Duree.hr, Vak.Duree.mn, 0)

                For NumBar = 1 To Gant.VacPrs(IdX).Requis
                    With Chart1.Series(1)
                        .Points.AddXY(Gant.VacPrs(IdX).NomPrs, HeureDeref.Add(SpanTâche))
                        ' Colour is chosen by the entry index IdX, so all bars of one entry share
                        ' a colour.
                        .Points(ChartNumBar).Color = ColorPoints(IdX)
                        ' The tooltip shows the same duration that sets the bar's length,
                        ' converted to text by MhrEnString.
                        .Points(ChartNumBar).ToolTip = MhrEnString(Vak.Duree)
                        ChartNumBar += 1
                    End With
                Next
            Else
                '********** Début Barre
                Chart1.Series(1).Points.AddXY(Gant.VacPrs(IdX).NomPrs, HeureDeref.Add(SpanTpsVide))
                '********** Visibilité 0%
                Chart1.Series(1).Points(ChartNumBar).Color = Color.Transparent
                ' Entries with nothing required still get a transparent point here, which keeps
                ' both series at the same point count.
                ChartNumBar += 1
            End If
        Next

        ' The axis scale is recomputed after the point sets have been replaced.
        Chart1.ChartAreas(0).RecalculateAxesScale()

        ' Putting the four series in the same StackedGroupName tells the chart control to stack
        ' them into a single column per category.
        Chart1.Series("series1")("StackedGroupName") = "Group1"
        Chart1.Series("series2")("StackedGroupName") = "Group1"
        Chart1.Series("series3")("StackedGroupName") = "Group1"
        Chart1.Series("series4")("StackedGroupName") = "Group1"

    End Sub

    ''' <summary>
    ''' Refills ComboUser from the assignment slots 1 to 98 of the first element of Klsvac.LstVak.
    ''' Slot 0 and any slot above 98 are not read.
    ''' </summary>
    Public Sub Rafraichir_ComboUser()

        SaisieActive = False

        ComboUser.Items.Clear()

        For NumAff = 1 To 98
            With Klsvac.LstVak(0).Affect(NumAff)
                If .Active Then
                    ' Keeps only names that still compare above a single space once spaces are
                    ' trimmed, so empty and all-blank names are skipped.
                    If .NomAff.Trim(" ") > " " Then
                        ComboUser.Items.Add(.NomAff)
                    End If
                End If
            End With
        Next

        ' When there are names, the first one is selected and the button shows the delete text;
        ' when there are none, the box is blanked and the button shows the add text.
        If ComboUser.Items.Count > 0 Then
            ComboUser.Text = ComboUser.Items(0)
            BttnAjoutUser.Text = COMForm_BttnSuppr_Txt
        Else
            ComboUser.Text = ""
            BttnAjoutUser.Text = COMForm_BttnAjout_Txt
        End If

        SaisieActive = True

    End Sub

    Private Sub Rafraichir_CoulContrôl()

        ' Each of the three buttons gets its own border colour from the current theme, while all
        ' three share the same free-state back and fore colours.
        With QlsClr.ThèmEnCours

            Bttn_Compt.FlatAppearance.BorderColor = .BCoulControl_Compt
            Bttn_Regle.FlatAppearance.BorderColor = .BCoulControl_Regle
            Bttn_Attrib.FlatAppearance.BorderColor = .BCoulControl_Attri

            Bttn_Compt.BackColor = .BCoulFormAllBttnLLibre
            Bttn_Compt.ForeColor = .FCoulFormAllBttnLLibre

            Bttn_Regle.BackColor = .BCoulFormAllBttnLLibre
            Bttn_Regle.ForeColor = .FCoulFormAllBttnLLibre

            Bttn_Attrib.BackColor = .BCoulFormAllBttnLLibre
            Bttn_Attrib.ForeColor = .FCoulFormAllBttnLLibre

        End With

    End Sub

    ''' <summary>
    ''' Does nothing unless ParEnCours is 14. With SurZonOnly False the summary groups are always
    ''' rebuilt; with SurZonOnly True they are rebuilt only when Synthèse_surZon is set. The form is
    ''' activated in both of these cases.
    ''' </summary>
    Public Sub Rafraichir_BilanCours(ByVal SurZonOnly As Boolean)

        If ParEnCours <> 14 Then Exit Sub

        If Not SurZonOnly Or Synthèse_surZon Then
            Rafraichir_GroupRepart()
            Rafraichir_GroupMaxJour()
            Rafraichir_GroupConsec()
            ' Each chart is refreshed only when its menu item on Form_AIN is checked.
            If Form_AIN.TSMI_Division.Checked Then Rafraichir_BilanCharts()
            If Form_AIN.TSMI_Partage.Checked Then Rafraichir_AllChartTask()
        End If

        Me.Activate()
    End Sub

    ''' <summary>
    ''' Creates LblOTT and, for each of the JrsParSem days, a button showing a model name and a
    ''' label showing the date. The days are laid out from the Monday of the week that contains
    ''' column ColAuj. This method sets sizes, names, colours and text, but it does not set the
    ''' controls' positions.
    ''' </summary>
    Private Sub Creer_GroupOTT()

        LblOTT = New Label

        With LblOTT
            .Name = "LblOTT"
            .Font = New Drawing.Font("Tahoma", 10, FontStyle.Bold)
            ' The width spans seven buttons with 3-pixel gaps between them. For example,
            ' BttnAllLLc_Lar = 40 gives 7 * 43 - 3 = 298.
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

        Me.Controls.Add(LblOTT)

        Dim IdxCol As Integer
        Dim NumIn As Integer
        If ModAll Then
            NumIn = KlsAll.Hrs_Pln(KlsAll.ColAuj).DayOfWeek
        Else
            NumIn = KlsYll.Hrs_Pln(KlsYll.ColAuj).DayOfWeek
        End If

        ' DayOfWeek gives Sunday as 0; it is remapped to 7 so that Monday to Sunday become 1 to 7.
        If NumIn = 0 Then NumIn = 7

        For NumJr = 0 To JrsParSem - 1

            If ModAll Then
                '!DayOfWeek de Lun à Dim donne 1 à 7
            Else
            End If

            ' Buttons and labels are stored by day index in BttnPrs and LblJrs, so these arrays
            ' must hold at least JrsParSem slots.
            BttnPrs(NumJr) = New Button

            With BttnPrs(NumJr)
                .Size = New Size(BttnAllLLc_Lar + 1, BttnPrs_Hau)
                .FlatStyle = FlatStyle.Flat
                .TextAlign = ContentAlignment.MiddleCenter
                .Name = "Prs_" & NumJr
                .Font = New Drawing.Font("Tahoma", TailleFontAllBttnPrs, FontStyle.Regular)
                If ModAll Then
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
                    ' Shifts from today's column back to Monday and then forward by NumJr. For
                    ' example, with ColAuj = 10 on a Wednesday (NumIn = 3), NumJr = 0 gives column
                    ' 8 and NumJr = 6 gives column 14.
                    IdxCol = KlsAll.ColAuj + NumJr + 1 - NumIn
                    ' Button text is cut to the first 5 characters and trimmed. Names of 5
                    ' characters or fewer are shown unchanged.
                    If Klsgnt.lstGnt(KlsAll.IdGnt_Col(IdxCol)).NomGnt.Length > 5 Then
                        .Text = Klsgnt.lstGnt(KlsAll.IdGnt_Col(IdxCol)).NomGnt.Substring(0, 5).Trim(" ")
                    Else
                        .Text = Klsgnt.lstGnt(KlsAll.IdGnt_Col(IdxCol)).NomGnt
                    End If
                Else
                    .BackColor = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
                    .ForeColor = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
                    IdxCol = KlsYll.ColAuj + NumJr + 1 - NumIn
                    If Klsgnt.lstGnt(KlsYll.IdGnt_Col(IdxCol)).NomGnt.Length > 5 Then
                        .Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(IdxCol)).NomGnt.Substring(0, 5).Trim(" ")
                    Else
                        .Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(IdxCol)).NomGnt
                    End If
                End If
            End With

            Me.Controls.Add(BttnPrs(NumJr))

            LblJrs(NumJr) = New Label

            With LblJrs(NumJr)
                .Size = New Size(BttnAllLLc_Lar, LblJrs_Hau)
                .FlatStyle = FlatStyle.Flat
                .TextAlign = ContentAlignment.MiddleCenter
                .Name = "Jour" & NumJr
                .BackColor = QlsClr.ThèmEnCours.BCoulLblJrsOk
                .ForeColor = QlsClr.ThèmEnCours.FCoulLblJrs
            End With
            If ModAll Then
                With KlsAll
                    ' The label shows the day number and the short month name from that column's
                    ' date, as formatted by the current culture.
                    LblJrs(NumJr).Text = .Hrs_Pln(IdxCol).ToString("dd") & " " & .Hrs_Pln(IdxCol).ToString("MMM")
                End With
            Else
                With KlsYll
                    LblJrs(NumJr).Text = .Hrs_Pln(IdxCol).ToString("dd") & " " & .Hrs_Pln(IdxCol).ToString("MMM")
                End With
            End If

            Me.Controls.Add(LblJrs(NumJr))

        Next

    End Sub

    ''' <summary>
    ''' Sets LblOTT's text to the name of the current block, BlcEnCours.
    ''' </summary>
    Private Sub Refresh_LblOTT()
        With LblOTT
            .Text = BlcEnCours.NomBlc
        End With
    End Sub

    ''' <summary>
    ''' Lists only the models for which Klsgnt.Est_IdUtil returns True. The displayed text is then
    ''' set to the model of column ColCellEC from the ModAll or Yll source, and that model does not
    ''' have to be in the list.
    ''' </summary>
    Public Sub Rafraichir_ComboGnt()

        SaisieActive = False

        ComboGnt.Items.Clear()
        For i = 0 To Klsgnt.lstGnt.Count - 1
            If Klsgnt.Est_IdUtil(i) Then ComboGnt.Items.Add(Klsgnt.lstGnt(i).NomGnt)
        Next
        If ModAll Then
            ComboGnt.Text = Klsgnt.lstGnt(KlsAll.IdGnt_Col(ColCellEC)).NomGnt
        Else
            ComboGnt.Text = Klsgnt.lstGnt(KlsYll.IdGnt_Col(ColCellEC)).NomGnt
        End If

        SaisieActive = True
    End Sub

    Public Sub Dimension_AmplitudHoraire()

        'Obligé de passer par une variable pour forcer le recalcul de la valeur
        Dim MatinOK As Boolean = My_Settings_PremCren < 12
        ' Morning counts as used when the first slot is before 12, and afternoon when the last
        ' slot is after 13. Both can be true at once.
        Dim AprèmOK As Boolean = My_Settings_DernCren > 13

        ' The computed flags are stored in OldMatinOk and OldAprèmOk.
        OldMatinOk = MatinOK
        OldAprèmOk = AprèmOK

        'Mesure les textes
        Dim LargMax1 As Integer = LblDebAM.Size.Width
        ' LargMax1 and LargMax2 are the widths the up/down controls are offset by. When both
        ' half-days are shown, each is widened to the wider of the AM and PM labels so that both
        ' rows line up.
        Dim LargMax2 As Integer = LblFinPM.Size.Width

        'Ajuste les textes
        If MatinOK And AprèmOK Then
            'On change la largeur
            If LblDebPM.Size.Width > LargMax1 Then LargMax1 = LblDebPM.Size.Width
            If LblFinAM.Size.Width > LargMax2 Then LargMax2 = LblFinAM.Size.Width
        End If

        LblDebAM.Location = New Point(marge, EcarBord)
        UpDoHrDebAM.Location = New Point(LblDebAM.Location.X + LargMax1 + 5, LblDebAM.Location.Y - 3)
        LblTwoPointAM.Location = New Point(UpDoHrDebAM.Location.X + UpDoHrDebAM.Size.Width + 2, LblDebAM.Location.Y)
        UpDoMnDebAM.Location = New Point(LblTwoPointAM.Location.X + LblTwoPointAM.Size.Width + 2, UpDoHrDebAM.Location.Y)

        LblFinAM.Location = New Point(marge + 350, LblDebAM.Location.Y)
        LblHrFinAM.Location = New Point(LblFinAM.Location.X + LargMax2 + 5, LblFinAM.Location.Y)
        LblMnFinAM.Location = New Point(LblFinAM.Location.X + LargMax2 + 50, LblFinAM.Location.Y)

        ' The PM row sits 30 pixels below the AM label.
        LblDebPM.Location = New Point(marge, LblDebAM.Location.Y + LblDebAM.Size.Height + 30)
        LblHrDebPM.Location = New Point(LblDebPM.Location.X + LargMax1 + 5, LblDebPM.Location.Y)
        LblTwoPointPM.Location = New Point(LblTwoPointAM.Location.X, LblDebPM.Location.Y)

        ' With both half-days there are two rows. With only one, the end controls are moved onto
        ' the AM row and the form keeps a single row. For example, first slot 8 and last slot 11
        ' hide the AM end label and the whole PM start group.
        If MatinOK And AprèmOK Then
            UpDoMnDebPM.Location = New Point(UpDoMnDebAM.Location.X, LblDebPM.Location.Y - 3)
            LblFinPM.Location = New Point(LblFinAM.Location.X, LblDebPM.Location.Y)
            UpDoHrFinPM.Location = New Point(LblHrFinAM.Location.X, LblDebPM.Location.Y - 3)
            LblMnFinPM.Location = New Point(LblMnFinAM.Location.X, LblFinPM.Location.Y)
            BttnCan.Location = New Point(LblMnFinPM.Location.X + LblMnFinPM.Size.Width + 50, LblFinPM.Location.Y - 2)
        Else
            UpDoMnDebPM.Location = New Point(UpDoMnDebAM.Location.X, UpDoHrDebAM.Location.Y)
            LblFinPM.Location = New Point(LblFinAM.Location.X, LblFinAM.Location.Y)
            UpDoHrFinPM.Location = New Point(LblHrFinAM.Location.X, LblFinAM.Location.Y - 3)
            LblMnFinPM.Location = New Point(LblMnFinAM.Location.X, LblFinAM.Location.Y)
            BttnCan.Location = New Point(LblMnFinPM.Location.X + LblMnFinPM.Size.Width + 50, LblFinAM.Location.Y - 2)
        End If

        LblDebAM.Visible = True
        UpDoHrDebAM.Visible = True
        LblTwoPointAM.Visible = True
        UpDoMnDebAM.Visible = MatinOK
        LblFinAM.Visible = MatinOK And AprèmOK
        LblHrFinAM.Visible = MatinOK And AprèmOK
        LblMnFinAM.Visible = MatinOK
        LblDebPM.Visible = MatinOK And AprèmOK
        LblHrDebPM.Visible = MatinOK And AprèmOK
        LblTwoPointPM.Visible = MatinOK And AprèmOK
        UpDoMnDebPM.Visible = AprèmOK
        LblFinPM.Visible = True
        UpDoHrFinPM.Visible = True
        LblMnFinPM.Visible = AprèmOK
        BttnCan.Visible = True

        ' The form size is taken from the bottom-right corner of BttnCan plus margins of 20 and
        ' 45, and Dimensionner is then called with Lar and Hau set.
        Lar = BttnCan.Location.X + BttnCan.Size.Width + 20
        Hau = BttnCan.Location.Y + BttnCan.Size.Height + 45

        Dimensionner()

    End Sub

    ''' <summary>
    ''' Lists the backup folders of the current session into ComboBackUp and stores their full paths
    ''' in AllRepBackUp at the same indexes. A combo index therefore maps directly to a path. If the
    ''' folder is missing, a dialog is shown and RécupBackup_Failed is set instead.
    ''' </summary>
    Public Sub RecupAllSubBackUp()

        Dim ExemplBackUp As String
        Dim SsRepBackU As String

        Dim dateTime As Date : dateTime = Nothing

        'Définit les cycle de repetition des sauvegardes en lecture
        Dim Regx As New System.Text.RegularExpressions.Regex("\d+")

        'Def le Rep à rechercher non celui de l'application
        Dim SubRep As String
        ' Drops the first three characters of Rep_RePlan, such as a drive root like "C:\", so that
        ' the rest of the path can be rebuilt under Rep_RePlanBackUp. Paths of 2 characters or
        ' fewer give an empty sub-path.
        If Rep_RePlan.Length > 2 Then
            SubRep = Rep_RePlan.Remove(0, 3)
        Else
            SubRep = ""
        End If

        Dim AdrImport As String = Rep_RePlanBackUp & SubRep

        If My.Computer.FileSystem.DirectoryExists(AdrImport) Then

            Dim AllSubRep() As String

            AllSubRep = System.IO.Directory.GetDirectories(AdrImport)

            ' The path list is recreated here, so it stays empty if the search finds no matching
            ' folder.
            AllRepBackUp = New List(Of String)
            AllRepBackUp.Clear()

            ComboBackUp.Items.Clear()

            'Certains rep sont des dossiers coupes du projet en cours, d'autres sont d'autres projets
            ' Sélectionne les rep back-up du projets en cours
            Dim Match As Text.RegularExpressions.MatchCollection

            ' A folder is kept only if its name ends in "h", starts with NomSessEnCours, and has
            ' exactly five runs of digits left once that prefix is removed.
            For Each SsRepBackU In AllSubRep

                'verifie que c'est une fin de repertoire de date
                If SsRepBackU.Substring(SsRepBackU.Length - 1, 1) = "h" Then

                    If SsRepBackU.Length >= AdrImport.Length Then

                        '****************** SsRepBack0x ************************
                        ExemplBackUp = System.IO.Path.GetFileName(SsRepBackU)

                        ' Vérifie que la sauvegarde porte sur le plan courant 
                        If ExemplBackUp.Length >= NomSessEnCours.Length Then

                            ' Vérifie que c'est un page backup du plan coupant
                            If NomSessEnCours = ExemplBackUp.Substring(0, NomSessEnCours.Length) Then

                                ' Effacement du nom de la cession
                                ExemplBackUp = ExemplBackUp.Remove(0, NomSessEnCours.Length)

                                ' Recup dans la chain de caractère les valeurs numérique de la date
                                'Retourne le nombre d'occurence d'une chaine de caractère 

                                Match = Regx.Matches(ExemplBackUp)

                                'définit le nombre de Match : ajout de 5 valeurs AnMoJrHrMn
                                If Match.Count = 5 Then

                                    ' The five digit runs A to E are joined as "#A/B/C D:E#" and
                                    ' converted with CDate. If the conversion throws, the
                                    ' exception is caught and that folder is skipped.
                                    Try

                                        ' cherche la date de la sauvegarde sur fichier
                                        ' dans des champs de caractère
                                        dateTime = CDate("#" & Match(0).Value & "/" & Match(1).Value _
                                                          & "/" & Match(2).Value & " " & Match(3).Value _
                                                          & ":" & Match(4).Value & "#")

                                        If IsDate(dateTime) Then
                                            ComboBackUp.Items.Add("  " & dateTime.ToLongDateString _
                                                            & " - " & dateTime.ToShortTimeString)
                                            AllRepBackUp.Add(SsRepBackU)
                                        End If

                                    Catch ex As Exception

                                    End Try

                                End If

                            End If

                        End If
                    End If
                End If

            Next

            ' The last listed backup is preselected.
            If ComboBackUp.Items.Count > 0 Then
                ComboBackUp.Text = ComboBackUp.Items(ComboBackUp.Items.Count - 1)
            End If
        Else
            MonDial_Ok(EchecRécupération_Txt, AdrImport & Est_introuvable_Txt, "", Ico_Interdiction)
            RécupBackup_Failed = True
        End If

    End Sub

    ''' <summary>
    ''' Shortens LblInfoMod3 one character per pass and adds " ..." until its width is below the
    ''' panel width minus 4, or until no characters are left. Each pass keeps one character fewer of
    ''' the original text. For example, "ABCDEF" becomes "ABCDE ..." and then "ABCD ...", and the
    ''' last possible result is " ...".
    ''' </summary>
    Private Sub Ajust_LblInfoMod3()

        Dim CarLoc As Integer = LblInfoMod3.Text.Length
        Dim TxtReduit As String
        'mesure la longeur de la ligne
        Dim LargMax As Integer = PanelWarning.Size.Width - 4

        While LblInfoMod3.Size.Width >= LargMax And CarLoc > 0
            CarLoc -= 1
            'réduit la longeur d'une chaine
            TxtReduit = LblInfoMod3.Text.Substring(0, CarLoc) & " ..."
            LblInfoMod3.Text = TxtReduit
        End While

    End Sub

    Public Sub Colorer_ParamParDéf()

        ' Chooses the All or Yll theme colours for the three limit labels. Only the source of the
        ' colours changes between the two branches.
        If ModAll Then
            With LblMaxDeTouVa
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeTouVa
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeTouVa
            End With
            With LblMaxCreCons
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModACrenCons
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModACrenCons
            End With
            With LblMaxAmplit
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModAMaxDeWECT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModAMaxDeWECT
            End With
        Else
            With LblMaxDeTouVa
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeTouVa
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeTouVa
            End With
            With LblMaxCreCons
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYCrenCons
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYCrenCons
            End With
            With LblMaxAmplit
                .BackColor = QlsClr.ThèmEnCours.BCoulFormCopModYMaxDeWECT
                .ForeColor = QlsClr.ThèmEnCours.FCoulFormCopModYMaxDeWECT
            End With
        End If

    End Sub

    ''' <summary>
    ''' Gère l'objet de paramétrage destiné à minimiser l'occupation 
    ''' de la mémoire
    ''' </summary>
    Public Sub Dimmension_GroupMemoMin()

        Lbl_Const02_12pt.Location = New Point(marge, EcarBord)

        ' BttnCan is fixed at y = 110, and every other control is placed relative to it or to
        ' TrackBarRessources. Moving BttnCan therefore moves the whole group.
        BttnCan.Location = New Point(marge, 110)

        TrackBarRessources.Location = New Point(BttnCan.Location.X + BttnCan.Size.Width + 20, BttnCan.Location.Y - 4)

        ' Bttn_Defaut sits 20 pixels to the right of the track bar and 40 pixels higher.
        Bttn_Defaut.Location = New Point(TrackBarRessources.Location.X + TrackBarRessources.Width + 20, BttnCan.Location.Y - 40)

        ' The two captions are offset by a quarter of the width of the control they label.
        Lbl_Const01_12pt.Location = New Point(TrackBarRessources.Location.X + TrackBarRessources.Size.Width \ 4, Bttn_Defaut.Location.Y)

        Lbl_Times01_12pt.Location = New Point(Bttn_Defaut.Location.X + Bttn_Defaut.Size.Width \ 4, BttnCan.Location.Y + 2)

        LblBridage.Location = New Point(BttnCan.Location.X, BttnCan.Location.Y + BttnCan.Size.Height + 30)

    End Sub

    ''' <summary>
    ''' Restitue l'objet CheckBGAlea selon les fond possible
    ''' 
    ''' </summary>
    Public Sub Actu_CheckBGALea()

        SaisieActive = False

        CheckBGAlea.Checked = My.Settings.BGAlea

        ' The background combo is enabled only when WhitBG is set and BGAlea is not. The
        ' random-background up/down is enabled only when BGAlea is set.
        ComboBG.Enabled = My.Settings.WhitBG And Not My.Settings.BGAlea
        UpDoBGAlea.Enabled = My.Settings.BGAlea

        SaisieActive = True

    End Sub

    ''' <summary>
    ''' Draws Chart2 as a pie of the time spent per skill for row LinBilanCours. Each slice is the
    ''' row's total, over the day or over the cycle, multiplied by HTCompta. Chart2 and its label
    ''' are hidden when the row has no skill holder or the weights sum to zero. Nothing is changed
    ''' when KlsVac.RangDerAct is below 0.
    ''' </summary>
    Public Sub Rafraichir_BilanCharts()

        ' Supprimer des valeurs des legendes et groupbox
        ' Ne pas garder les acquis ayant une périodicité restreinte
        Dim ExisteAcq As Boolean = False
        If KlsVac.RangDerAct > -1 Then
            Dim IdDgt As Integer
            Dim Dgt As Stk_Dgt
            If ModAll Then
                'vérifie si on existe des acquis
                If LiDAllMax > 0 Then
                    'vérifie si il y'a une ressource de disponible pour le jour en cours
                    IdDgt = KlsAll.IdDgt_Lin(LinBilanCours)
                    ' Dgt is assigned only when IdDgt is at least 0, and ExisteAcq can become True
                    ' only after that. The use of Dgt further down is therefore reached only with
                    ' Dgt set.
                    If IdDgt > -1 Then
                        Dgt = Klsdgt.lstDgt(IdDgt)
                        'vérifie si il y'a au moins un avant des acquis
                        If KlsVac.ExistAcquis(Dgt) Then ExisteAcq = True
                    End If
                End If

            Else
                'vérifie si on existe des acquis
                If LiDYllMax > 0 Then
                    'vérifie si il y'a une ressource de disponible pour le jour en cours
                    IdDgt = KlsYll.IdDgt_Lin(LinBilanCours)
                    If IdDgt > -1 Then
                        Dgt = Klsdgt.lstDgt(IdDgt)
                        'vérifie si il y'a au moins un avant des acquis
                        If KlsVac.ExistAcquis(Dgt) Then ExisteAcq = True
                    End If
                End If
            End If

            'vérifie si on existe des acquis
            If ExisteAcq Then

                Try
                    Chart2.PaletteCustomColors = CoulTâches
                Catch ex As Exception
                    MessageBox.Show("Anomalie avec ChartHrs_2:PaletteCustomColors.")
                End Try

                ' Both arrays hold one slot per rank from 0 to RangDerAct, which keeps legend
                ' texts and values aligned by rank.
                Dim LstTitrLgd() As String = New String(KlsVac.RangDerAct) {}
                Dim LstTailAngul() As Integer = New Integer(KlsVac.RangDerAct) {}
                Dim SommeTemps As Integer = 0
                Dim Vack As Integer

                For Ro = 0 To KlsVac.RangDerAct
                    ' Vack converts the rank into an index in LstVak for the totals. The legend
                    ' name below reads Dgt.VakApt directly by rank.
                    Vack = KlsVac.IdAptDansLstVak(Ro)
                    ' Synthèse_surZon chooses whether the weights are the day's totals or the
                    ' cycle's totals.
                    If Synthèse_surZon Then
                        'fait la synthèse de la journée
                        If ModAll Then
                            LstTailAngul(Ro) = KlsAll.Bilan_SurZon(LinBilanCours, Vack) _
                                                * KlsVac.LstVak(Vack).HTCompta
                        Else
                            LstTailAngul(Ro) = KlsYll.VAttrib_SurZon(LinBilanCours, Vack) _
                                                * KlsVac.LstVak(Vack).HTCompta
                        End If
                    Else
                        'fait la synthèse du cycle
                        If ModAll Then
                            LstTailAngul(Ro) = KlsAll.Bilan_SurCyc(LinBilanCours, Vack) _
                                                * KlsVac.LstVak(Vack).HTCompta
                        Else
                            LstTailAngul(Ro) = KlsYll.VAttrib_SurCyc(LinBilanCours, Vack) _
                                                * KlsVac.LstVak(Vack).HTCompta
                        End If
                    End If
                    SommeTemps += LstTailAngul(Ro)
                Next

                ' If the sum is zero, no percentage is computed and the chart is hidden.
                If SommeTemps > 0 Then

                    Chart2.Visible = True

                    Lbl_DivDgt.Visible = True
                    Lbl_DivDgt.Text = Dgt.PrenomDgt & "  " & Dgt.NomDgt
                    Chart2.Series(0).Points.Clear()


                    ' Each weight becomes a rounded percentage for the legend and then a share of
                    ' 360. For example, weights 30 and 10 out of 40 give "75 %" and "25 %", and
                    ' values 270 and 90. Ranks with zero weight get an empty legend text.
                    For Ro = 0 To KlsVac.RangDerAct
                        If LstTailAngul(Ro) > 0 Then
                            ' On affiche le pourcentage et le nom de l'acquis
                            LstTitrLgd(Ro) = Dgt.VakApt(Ro).NomApt & " : " &
                            Math.Round(100 * LstTailAngul(Ro) / SommeTemps).ToString & " %"
                        Else
                            ' On efface le nom associé aux acquis sans temp
                            LstTitrLgd(Ro) = ""
                        End If
                        'sur360 degré
                        LstTailAngul(Ro) = 360 * LstTailAngul(Ro) / SommeTemps
                    Next
                    ' Legend texts are bound as X values and angle shares as Y values. Chart2's
                    ' series is cleared before the texts are built.
                    Chart2.Series(0).Points.DataBindXY(LstTitrLgd, LstTailAngul)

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

    ''' <summary>
    ''' Restyles every chart in ChartTask from rank 0 to RangDerAct that exists, and skips the empty
    ''' slots. Backgrounds become transparent, axis labels take the form's fore colour, and the
    ''' chart's own ForeColor takes the form's back colour.
    ''' </summary>
    Public Sub Colorer_AllChartTask()

        For i = 0 To KlsVac.RangDerAct
            If ChartTask(i) IsNot Nothing Then
                With ChartTask(i)

                    .BackColor = Color.Transparent
                    .ForeColor = Me.BackColor

                    ' Only the first chart area is restyled, and only if the chart has at least
                    ' one area.
                    If .ChartAreas.Count > 0 Then
                        With .ChartAreas(0)

                            .BackColor = Color.Transparent

                            .AxisX.LabelStyle.ForeColor = Me.ForeColor
                            .AxisY.LabelStyle.ForeColor = Me.ForeColor

                        End With
                    End If
                End With
            End If

        Next

    End Sub

#End Region

End Class
