' Writes the planning to a new Excel workbook and picks the colours of day labels for a PDF
' export. Vers_Excel asks for a file name and chooses the planning columns, either the current
' selection or the whole range when SelTout is set. It then sets the Excel origin fields
' PreColExc_PourYLL, DerColExc_PourYLL and PreLinExc_PourYLL, which every cell helper reads, and
' fills titles, then per-line rows, then per-column cells before saving. Each planning line uses
' two Excel rows, and the statistic columns sit at fixed offsets to the right of the last planning
' column. Coul_LblPDF is independent of Excel and returns a colour, or Nothing, according to the
' counter type.
Imports WindowsApplication.OBase.Stc_Mhr
Imports WindowsApplication.OBase.Cls_JMl
Imports WindowsApplication.OBase.Cls_Dim
Imports WindowsApplication.OBase.Cls_REL
Imports WindowsApplication.OBase.Cls_Byc

Imports System.Security.Permissions
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Module OBase

    Partial Public Class Cls_YLL
        '
        Private Sub Créer_CelWELC(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            ' Writes to the name row of planning line Lin (the first of its two Excel rows), seven
            ' columns right of the last planning column; the "@" text format keeps the value as
            ' the string written below.
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 7)
                .NumberFormat = "@"
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
            End With
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 7) = MaxDeWELC_SurCyc(Lin).ToString
        End Sub
        ''' <summary>
        ''' Same layout as Créer_CelWELC, but in column DerColExc_PourYLL + 9, holding
        ''' MaxVacConsec_SurZon for the line.
        ''' </summary>
        Private Sub Créer_CelMaxVacConsec(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 9)
                .NumberFormat = "@"
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
            End With
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 9) = MaxVacConsec_SurZon(Lin).ToString
        End Sub
        Private Sub Créer_HrConsec(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            ' Without FormYTT this column is left empty; otherwise column +10 gets
            ' MaxMnsConsec_SurCyc converted by MnsEnString.
            If FormYTT Is Nothing Then Exit Sub
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 10)
                .NumberFormat = "@"
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
            End With
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 10) = MnsEnString(MaxMnsConsec_SurCyc(Lin))
        End Sub
        '
        Public Sub Créer_CelCréneauTâches(ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            Dim Tps As Stc_Mhr
            Tps = New Stc_Mhr

            ' MhrMax holds 24:00 and is subtracted from end times that run past midnight.
            Dim MhrMax As New Stc_Mhr
            MhrMax.init(24, 0)
            '
            With RefAppExcel.Cells(2, DerColExc_PourYLL + 4)
                .NumberFormat = "@"
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
                .font.italic = True
            End With
            ' Row 2, column +4 holds the duration caption; the two label rows below sit at
            ' PreLinExc_PourYLL + 2 * LiDYllMax - 1 and + 2 * LiDYllMax, so with origin row 3 and
            ' 4 lines they are rows 10 and 11.
            RefAppExcel.Cells(2, DerColExc_PourYLL + 4) = COMForm_LblTitrDurée_Txt

            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax - 1, DerColExc_PourYLL + 4)
                .NumberFormat = "@"
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
                .font.italic = True
            End With
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax - 1, DerColExc_PourYLL + 4) = FormVAC_LblDebutVac_Txt & " :"

            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 4)
                .NumberFormat = "@"
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
                .font.italic = True
            End With
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 4) = FormVAC_LblFinVac_Txt & " :"

            ' One column per active task, from column +5 onward, with its duration in row 2, its
            ' start time in the start row and its end time in the end row.
            For idd = 0 To ClsVac.RangDerAct
                With RefAppExcel.Cells(2, DerColExc_PourYLL + 5 + idd)
                    .NumberFormat = "@"
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .font.size = 8 + AjustFontExcel
                    .Borders.Weight = 3
                End With
                '
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax - 1, DerColExc_PourYLL + 5 + idd)
                    .NumberFormat = "@"
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .font.size = 8 + AjustFontExcel
                    .Borders.Weight = 3
                End With
                '
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 5 + idd)
                    .NumberFormat = "@"
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .font.size = 8 + AjustFontExcel
                    .Borders.Weight = 3
                End With
                '
                Dim svac As Stc_Vac
                ' IdAptDansLstVac maps the running rank idd to the task's index in lstVac, so
                ' columns follow rank order rather than list order.
                svac = ClsVac.lstVac(ClsVac.IdAptDansLstVac(idd))
                ' For a two-range task the duration is the sum of both ranges, e.g. 08:00+03:00
                ' and 14:00+04:00 give 07:00; the start shown is always that of the first range.
                If ClsVac.lstVac(ClsVac.IdAptDansLstVac(idd)).BiPlage Then RefAppExcel.Cells(2, DerColExc_PourYLL + 5 + idd) = MhrEnString(Somme(svac.Duree(1), svac.Duree(2))) Else RefAppExcel.Cells(2, DerColExc_PourYLL + 5 + idd) = MhrEnString(svac.Duree(1))
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax - 1, DerColExc_PourYLL + 5 + idd) = MhrEnString(svac.Debut(1))

                ' The end is the second range's end for a two-range task (14:00 + 04:00 = 18:00 in
                ' the example above), else the first range's end.
                If ClsVac.lstVac(ClsVac.IdAptDansLstVac(idd)).BiPlage Then Tps = Somme(svac.Debut(2), svac.Duree(2)) Else Tps = Somme(svac.Debut(1), svac.Duree(1))
                ' A sum such as 22:00 + 04:00 = 26:00 reaching MnsParJour minutes is brought back
                ' by 24:00, giving 02:00.
                If (Tps.hr * 60 + Tps.mn) >= MnsParJour Then Tps = Soustract(Tps, MhrMax)

                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 5 + idd) = MhrEnString(Tps)
            Next
        End Sub
        ''' <summary>
        ''' Returns an Excel column width for the selected columns, based on the longest task name
        ''' shown in any cell between PremKoyll and DernKoyll.
        ''' </summary>
        Public Function MaxLongBttnTextSurSel() As Integer
            ' Six characters is the floor, so short or empty names still get a usable width.
            Dim lMaxL As Integer = 6
            Dim Tai As Integer
            For i As Integer = 0 To LiDYllMax - 1
                For j As Integer = PremKoyll To DernKoyll
                    ' Only IdTask values strictly between 0 and the list count are looked up, so 0
                    ' and out-of-range ids never index lstVac.
                    If LLcPln(j, i).IdTask > 0 And LLcPln(j, i).IdTask < ClsVac.lstVac.Count Then
                        Tai = ClsVac.lstVac(LLcPln(j, i).IdTask).NomVac.Length
                        If Tai > lMaxL Then lMaxL = Tai
                    End If
                Next
            Next
            ' The character count is scaled by LarCellExcel / 12: a 9-character name gives 9 at
            ' setting 12, and 13.5 at setting 18, which CInt rounds to 14.
            Return CInt(lMaxL * My.Settings.LarCellExcel / 12)
        End Function
        Public Sub Vers_Excel()
            '
            Dim SavExc As New SaveFileDialog
            Dim timdat As DateTime = Now
            SavExc.InitialDirectory = RepDeDocExcel
            SavExc.Filter = Form_AIN_ExcelFilter_Txt
            ' Default name is the first five characters of the template menu text plus a
            ' timestamp.
            SavExc.FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) & timdat.ToString("_yy-MM-dd_HH-mm-ss")

            If SavExc.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim nPremCol, nDerCol, nLXlmax As Integer

                Dim Nompp As String = SavExc.FileName

                Dim Pm, Dm As Integer                       '1ère et dernière colonne des dates du planning, sauvegardées avant la sélection de la totalité du planniing
                ' PremKoyll and DernKoyll are restored at the end of the method, after either
                ' branch, including when the Try below catches an error.
                Pm = PremKoyll : Dm = DernKoyll             'sauvegarde avant la sélection de la totalité du planniing
                ' 
                If My.Settings.SelTout Then
                    ' With SelTout the global selection bounds are widened to the whole range, so
                    ' helpers that read PremKoyll/DernKoyll see the same columns as this loop.
                    nPremCol = ClsByc.PreColOtt
                    nDerCol = ClsByc.DerColOtt
                    PremKoyll = ClsByc.PreColOtt
                    DernKoyll = ClsByc.DerColOtt
                Else
                    nPremCol = PremKoyll
                    nDerCol = DernKoyll
                End If
                '
                If Not My.Computer.FileSystem.FileExists(Nompp.Trim(CType(" ", Char))) Then ' si le fichier n'existe pas déjà
                    Dim RefAppExcel As Microsoft.Office.Interop.Excel.Application = Nothing
                    Try
                        Ouvrir_ProgressBar_PourExcel()

                        ' One step per planning cell; the column loop calls PerformStep exactly
                        ' columns × lines times, so the bar ends at its maximum.
                        BarreProYll.ProBar.Maximum = ((nDerCol - nPremCol) + 1) * LiDYllMax
                        BarreProYll.ProBar.Step = 1

                        RefAppExcel = New Microsoft.Office.Interop.Excel.Application  'ouvre  une instance d'excel
                        RefAppExcel.Workbooks.Add()                          'crée un classeur
                        ' With alerts off, Excel shows no confirmation prompts during the export
                        ' and SaveAs.
                        RefAppExcel.Application.DisplayAlerts = False        'force l'effacement de la page existante - pas de message de demande
                        RefAppExcel.Visible = False

                        ' Planning column j lands in Excel column 2 + (j - nPremCol): with
                        ' nPremCol 5 and nDerCol 35, PreColExc_PourYLL is -3, column 5 goes to B
                        ' and column 35 to column 32, which is DerColExc_PourYLL. Column A stays
                        ' free for titles.
                        PreColExc_PourYLL = 1 + (1 - nPremCol)       'décale la colonne du planning de 1 cause titres et tribulations
                        DerColExc_PourYLL = PreColExc_PourYLL + nDerCol
                        PreLinExc_PourYLL = 3
                        '
                        'ajuste la hauteur des lignes
                        '
                        RefAppExcel.Rows(1).rowheight = Math.Round((20 * My.Settings.HauCellExcel) / 12)    'ajuste la hauteur des lignes
                        RefAppExcel.Rows(2).rowheight = Math.Round((20 * My.Settings.HauCellExcel) / 12)
                        ' Computed once for the selection and applied to every planning column
                        ' below.
                        nLXlmax = MaxLongBttnTextSurSel()
                        '
                        'enlarge the slection
                        For j = nPremCol To nDerCol
                            RefAppExcel.Columns(PreColExc_PourYLL + j).ColumnWidth = nLXlmax
                        Next
                        '
                        '--------------------
                        '
                        Creer_CelTitrEtTribs(RefAppExcel)
                        '
                        For i = 0 To LiDYllMax - 1
                            '
                            RefAppExcel.Rows(PreLinExc_PourYLL + (2 * i)).rowheight = Math.Round((25 * My.Settings.HauCellExcel) / 12)
                            Créer_CelNom(i, RefAppExcel)
                            '
                            RefAppExcel.Rows(PreLinExc_PourYLL + (2 * i) + 1).rowheight = Math.Round((15 * My.Settings.HauCellExcel) / 12)
                            Créer_CelCpt_Ecarts(i, RefAppExcel)
                            Créer_CelCpt_Visés(i, RefAppExcel)
                            Créer_CelCpt_Atteints(i, RefAppExcel)
                            ' FullExcel adds the statistic columns to the right of the planning
                            ' columns; the task time table is written once, after all lines.
                            If My.Settings.FullExcel Then
                                Créer_CelNom_Stat(i, RefAppExcel)
                                Créer_CelVAttribs(i, RefAppExcel)
                                Créer_CelWET(i, RefAppExcel)
                                Créer_CelMaxDeTouVa(i, RefAppExcel)
                            End If
                        Next
                        If My.Settings.FullExcel Then Créer_CelCréneauTâches(RefAppExcel)
                        '
                        RefAppExcel.Rows(PreLinExc_PourYLL + (2 * LiDYllMax)).rowheight = Math.Round((15 * My.Settings.HauCellExcel) / 12)
                        Créer_CelEcarTot(RefAppExcel)
                        '-------------
                        '
                        For j = nPremCol To nDerCol
                            Creer_CelPrs(j, RefAppExcel)
                            Creer_CelJrs(j, RefAppExcel)
                            For i = 0 To LiDYllMax - 1                           'boucle sur le nombre de lignes de la matrice LLc
                                BarreProYll.ProBar.PerformStep()
                                Creer_CelBttn(j, i, RefAppExcel)
                                Creer_CelLbl(j, i, RefAppExcel)
                            Next
                            Creer_CelTot(j, RefAppExcel)
                        Next
                        '
                        Fermer_ProgressBar_PourExcel()

                        If String.IsNullOrEmpty(Nompp) Then
                            timdat = Now
                            Nompp = Form_AIN_MenuModèle_txt.Substring(0, 5) & "_" & timdat.ToString("yy-MM-dd_HH-mm-ss")
                        Else
                            ' A trailing ".xlsx" is removed so the name is passed to SaveAs
                            ' without it.
                            If Nompp.Substring(Nompp.Length - 5, 5) = ".xlsx" Then Nompp = Nompp.Substring(0, Nompp.Length - 5)
                        End If
                        RefAppExcel.ActiveWorkbook.SaveAs(Nompp)
                        ' The workbook is closed and the Excel instance quit so no hidden Excel
                        ' process remains after a successful export.
                        RefAppExcel.Workbooks.Close()
                        RefAppExcel.Application.DisplayAlerts = True
                        RefAppExcel.Visible = False
                        RefAppExcel.Quit()
                        RefAppExcel = Nothing

                    Catch ex As Exception
                        ' Any error shows a message, closes the progress bar and passes the
                        ' possibly partly built Excel instance to Quitter_Excel_SurErreur;
                        ' execution then continues to the restore of the selection bounds.
                        MonDial_Ok(FormANT_Bttn_Che_v1_Txt & ".", Form_AIN_ConversERROR, "", Ico_ExclamaRouge)
                        Fermer_ProgressBar_PourExcel()
                        Quitter_Excel_SurErreur(RefAppExcel)
                    End Try
                Else
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)  ' il existe déjà
                End If

                PremKoyll = Pm
                DernKoyll = Dm
            End If
        End Sub

        ''' <summary>
        ''' Colour of the day label at column iCol, line iLin; Nothing means no special colour, RED
        ''' marks a counter boundary, BLACK a non-work cell not followed by work.
        ''' </summary>
        Public Function Coul_LblPDF(ByVal iCol As Integer, ByVal iLin As Integer) As iTextSharp.text.BaseColor
            Select Case FormYll.TypeCompt
                Case 2 ' s'il s'agit d'un compteur immédiat
                    ' Immediate counters mark every Sunday.
                    If JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then Return iTextSharp.text.BaseColor.RED Else Return Nothing
                Case 3 ' s'il s'agit d'un compteur mensuel
                    ' Monthly counters mark the last day of a month, found by the next day being
                    ' the 1st, e.g. 31 January.
                    If JrsPln(iCol).AddDays(1).Day = 1 Then Return iTextSharp.text.BaseColor.RED Else Return Nothing
                Case 4 ' s'il s'agit d'un compteur cyclique
                    ' Monthly cycles use the same rule as case 5; other cycles mark only the
                    ' column before PreColOtt and the column DerColOtt.
                    If CycleMensuel Then
                        '
                        If Not LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then ' si ce n'est pas une case [travail]
                            ' Checking iCol < FinColYll keeps iCol + 1 inside the cycle; a
                            ' non-work cell on the last cycle column is always red.
                            If iCol < FinColYll Then ' si l'index de la cellule en cours n'est pas le dernier jour du cycle
                                If LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa Then Return iTextSharp.text.BaseColor.RED Else Return iTextSharp.text.BaseColor.BLACK 'si le jour qui suit est un [travail]
                            Else
                                Return iTextSharp.text.BaseColor.RED
                            End If
                        Else
                            Return Nothing
                        End If
                        '
                    Else
                        If iCol = ClsByc.PreColOtt - 1 Or iCol = ClsByc.DerColOtt Then Return iTextSharp.text.BaseColor.RED Else Return Nothing
                    End If
                Case 5 'Si c'est un CET WELC
                    ' Work cells ([travail], Id_TouVa) get Nothing; a non-work cell is red when
                    ' the next day is work, so the end of each rest run stands out, and black
                    ' otherwise.
                    If Not LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then ' si ce n'est pas une case [travail]
                        If iCol < FinColYll Then ' si l'index de la cellule en cours n'est pas le dernier jour du cycle
                            If LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa Then Return iTextSharp.text.BaseColor.RED Else Return iTextSharp.text.BaseColor.BLACK 'si le jour qui suit est un [travail]
                        Else
                            Return iTextSharp.text.BaseColor.RED
                        End If
                    Else
                        Return Nothing
                    End If
                Case Else
                    Return Nothing
            End Select
        End Function

    End Class

End Module
