' Exports the planning grid to an Excel workbook through Office COM interop, and picks colours for
' PDF labels. Vers_Excel asks for a target file and may widen the shared column range
' PremKoall/DernKoall to the whole planning. It then starts a hidden Excel instance and calls the
' cell builders in a fixed order: header rows, two Excel rows per planning line, the optional
' task-slot block, the totals row, then each column's cells. Vers_Excel sets PreColExc_PourALL,
' DerColExc_PourALL and PreLinExc_PourAll before any builder runs, and Créer_CelCréneauTâches uses
' them to place its cells. Coul_LblPDF reads the same grid to choose a label colour according to
' the counting mode.
Option Explicit On
Imports System.Drawing.Imaging
Imports iTextSharp
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Partial Module OBase

    Partial Public Class Cls_ALL

#Region "PlanDeTache"

        '------------------------------------------EXCEL----------------------------'

        Public Sub Créer_CelCréneauTâches(ByRef RefAppExcel As Excel.Application)
            Dim mhr_UneHrDuJourMenou As New Stc_Mhr
            Dim mhr_24h_0mn As New Stc_Mhr
            ' Used further down to bring an end time that passes midnight back into a single day.
            mhr_24h_0mn.init(24, 0)

            ' The label column sits four columns after the last planning column, so the per-task
            ' columns start at offset +5. The "@" text format keeps Excel from turning the written
            ' "hh:mm" strings into time values.
            With RefAppExcel.Cells(2, DerColExc_PourALL + 4)
                .NumberFormat = "@"
                .HorizontalAlignment = 3 ' Alignement horizontal
                .VerticalAlignment = 2      ' Alignement vertical
                .font.size = 8 + AjustFontExcel
                .font.italic = True
            End With

            RefAppExcel.Cells(2, DerColExc_PourALL + 4) = COMForm_LblTitrDurée_Txt

            ' PreLinExc_PourAll + 2*LiDAllMax - 1 is the last counter row of the planning, and the
            ' row after it is the first free row. With PreLinExc_PourAll = 3 and LiDAllMax = 4,
            ' the start label goes to row 10 and the end label to row 11.
            With RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax) - 1, DerColExc_PourALL + 4)
                .NumberFormat = "@"
                .HorizontalAlignment = 3 ' Alignement horizontal
                .VerticalAlignment = 2      ' Alignement vertical
                .font.size = 8 + AjustFontExcel
                .font.italic = True
            End With

            RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax) - 1, DerColExc_PourALL + 4) = FormVAC_LblDebutVac_Txt + " :"

            With RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax), DerColExc_PourALL + 4)
                .NumberFormat = "@"
                .HorizontalAlignment = 3 ' Alignement horizontal
                .VerticalAlignment = 2      ' Alignement vertical
                .font.size = 8 + AjustFontExcel
                .font.italic = True
            End With

            RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax), DerColExc_PourALL + 4) = FormVAC_LblFinVac_Txt + " :"

            ' Writes one column per task rank from 0 to ClsVac.RangDerAct inclusive.
            ' IdAptDansLstVac maps each rank to its index in lstVac, so column order follows the
            ' ranks, not the list.
            For i = 0 To ClsVac.RangDerAct
                With RefAppExcel.Cells(2, DerColExc_PourALL + 5 + i)
                    .NumberFormat = "@"
                    .Borders.linestyle = Excel.XlLineStyle.xlContinuous                           ' Ajouter un bord à la cellule
                    .HorizontalAlignment = 3 ' Alignement horizontal
                    .VerticalAlignment = 2      ' Alignement vertical
                    .font.size = 8 + AjustFontExcel
                    .Borders.Weight = 3

                End With

                With RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax) - 1, DerColExc_PourALL + 5 + i)
                    .NumberFormat = "@"
                    .Borders.linestyle = Excel.XlLineStyle.xlContinuous                           ' Ajouter un bord à la cellule
                    .HorizontalAlignment = 3 ' Alignement horizontal
                    .VerticalAlignment = 2      ' Alignement vertical
                    .font.size = 8 + AjustFontExcel
                    .Borders.Weight = 3

                End With

                With RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax), DerColExc_PourALL + 5 + i)
                    .NumberFormat = "@"
                    .Borders.linestyle = Excel.XlLineStyle.xlContinuous                           ' Ajouter un bord à la cellule
                    .HorizontalAlignment = 3 ' Alignement horizontal
                    .VerticalAlignment = 2      ' Alignement vertical
                    .font.size = 8 + AjustFontExcel
                    .Borders.Weight = 3

                End With

                Dim SVac As Stc_Vac = ClsVac.lstVac(ClsVac.IdAptDansLstVac(i))

                ' A two-range task shows the sum of both durations, while a single-range task
                ' shows only its first.
                If ClsVac.lstVac(ClsVac.IdAptDansLstVac(i)).BiPlage = True Then
                    RefAppExcel.Cells(2, DerColExc_PourALL + 5 + i) = MhrEnString(Somme(SVac.Duree(1), SVac.Duree(2)))
                Else
                    RefAppExcel.Cells(2, DerColExc_PourALL + 5 + i) = MhrEnString(SVac.Duree(1))

                End If

                RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax) - 1, DerColExc_PourALL + 5 + i) = MhrEnString(SVac.Debut(1))

                ' The end time is the start plus the duration of the last range: the second range
                ' for a two-range task, otherwise the first.
                Dim mhr_DebVac_Plus_Dur As Stc_Mhr
                If ClsVac.lstVac(ClsVac.IdAptDansLstVac(i)).BiPlage = True Then
                    mhr_DebVac_Plus_Dur = Somme(SVac.Debut(2), SVac.Duree(2))
                Else
                    mhr_DebVac_Plus_Dur = Somme(SVac.Debut(1), SVac.Duree(1))
                End If

                ' Totals of MnsParJour minutes or more have 24 h subtracted. For example, if
                ' MnsParJour is 1440, 22:00 + 3:00 gives 1500 minutes and is written as 01:00.
                ' Only one day is removed.
                If (mhr_DebVac_Plus_Dur.hr * 60 + mhr_DebVac_Plus_Dur.mn) < MnsParJour Then
                Else
                    mhr_DebVac_Plus_Dur = Soustract(mhr_DebVac_Plus_Dur, mhr_24h_0mn)

                End If
                RefAppExcel.Cells(PreLinExc_PourAll + (2 * LiDAllMax), DerColExc_PourALL + 5 + i) = MhrEnString(mhr_DebVac_Plus_Dur)

                SVac = Nothing
            Next



        End Sub
        ''' <summary>
        ''' Returns an Excel column width that fits the longest task name inside the current column
        ''' range, with a floor of 6 characters. It reads PremKoall/DernKoall, so it must run after
        ''' Vers_Excel has set them. Cells whose IdTask is 0 or outside lstVac are skipped.
        ''' </summary>
        Public Function MaxLongBttnTextSurSel() As Integer
            Dim MaxLong As Integer = 6
            Dim temp_Long As Integer
            For j As Integer = 0 To LiDAllMax - 1
                For k As Integer = PremKoall To DernKoall
                    If LLcPln(k, j).IdTask > 0 And LLcPln(k, j).IdTask < ClsVac.lstVac.Count Then
                        temp_Long = ClsVac.lstVac(LLcPln(k, j).IdTask).NomVac.Length
                        If temp_Long > MaxLong Then
                            MaxLong = temp_Long
                        End If
                    End If
                Next
            Next

            ' Scales by LarCellExcel/12, and the Integer return rounds the quotient. A
            ' 10-character name with LarCellExcel = 10 gives 100/12 = 8.33, returned as 8.
            Return (MaxLong * My.Settings.LarCellExcel) / 12
        End Function

        ''' <summary>
        ''' Builds the workbook, then saves it. An existing file name cancels the export with a
        ''' message instead of overwriting the file.
        ''' </summary>
        Public Sub Vers_Excel()
            'Déclarez les variables.
            Dim ObjSave As New System.Windows.Forms.SaveFileDialog
            Dim DatActuelle As Date = Now 'Récupère la date du jour
            ObjSave.InitialDirectory = RepDeDocExcel
            ObjSave.Filter = Form_AIN_ExcelFilter_Txt

            ' The default name is the first four characters of the planning menu text followed by
            ' a timestamp, so successive exports get distinct names.
            ObjSave.FileName = LBase.Form_AIN_MenuPlanning_txt.Substring(0, 4) + DatActuelle.ToString("_yy-MM-dd_HH-mm-ss")

            If ObjSave.ShowDialog = System.Windows.Forms.DialogResult.OK Then


                Dim NomFichierver As String = ObjSave.FileName
                If My.Computer.FileSystem.FileExists(NomFichierver.Trim(" "c)) = False Then

                    '-------------------------- Memorisation min et max du FichierADroit ---------------------'
                    Dim temp_PremKoALL = PremKoall
                    ' PremKoall/DernKoall are shared fields that the builders read. They are saved
                    ' here and restored after the Try block, on success or failure, so that a
                    ' "select all" export does not change the user's selection.
                    Dim temp_DernKoALL = DernKoall

                    '---------------Construction d'un pseudo UP pour n tache------------'
                    Dim pre_Col As Integer
                    Dim der_Col As Integer

                    If My.Settings.SelTout = True Then
                        pre_Col = ClsBlp.PreColOtt
                        der_Col = ClsBlp.DerColOtt
                        PremKoall = ClsBlp.PreColOtt
                        DernKoall = ClsBlp.DerColOtt
                    Else
                        pre_Col = PremKoall
                        der_Col = DernKoall
                    End If

                    Dim RefAppExcel As Excel.Application = Nothing
                    Try
                        Ouvrir_ProgressBar_PourExcel()
                        ' The bar gets one step per planning cell (columns × lines), which matches
                        ' the single PerformStep in the innermost loop below.
                        BarreProAll.ProBar.Maximum = ((der_Col - pre_Col + 1) * LiDAllMax)
                        BarreProAll.ProBar.Step = 1

                        '-------------------------EXPEDITION-------------------------------'

                        ' Déclarez une variable pour contenir l'application Excel.

                        RefAppExcel = New Excel.Application

                        With RefAppExcel

                            .Workbooks.Add()
                            .Application.DisplayAlerts = False
                            .Visible = False

                            ' Chosen so that planning column pre_Col lands in Excel column 2,
                            ' leaving column 1 for the line names. With pre_Col = 10,
                            ' PreColExc_PourALL = -8 and 10 + (-8) = 2.
                            PreColExc_PourALL = 1 + (1 - pre_Col)
                            ' The Excel column of the last planning column. The task-slot block in
                            ' Créer_CelCréneauTâches is placed relative to it.
                            DerColExc_PourALL = PreColExc_PourALL + der_Col

                            ' Rows 1 and 2 hold titles. Planning line k uses row 3 + 2k for its
                            ' name and cells and row 4 + 2k for its counters.
                            PreLinExc_PourAll = 3
                            '-------------------------- SetReserve -------------------------'
                            For n As Integer = 1 To 1
                                For m As Integer = 0 To 0


                                    '-------------------- CelTitrEtTribs ---------------'

                                    .Rows(1).rowheight = Math.Round((20 * My.Settings.HauCellExcel) / 12)
                                    .Rows(2).rowheight = Math.Round((20 * My.Settings.HauCellExcel) / 12)

                                    ' The width is computed once and applied to every exported
                                    ' column, so all planning columns have the same width.
                                    Dim maxi = MaxLongBttnTextSurSel()
                                    For i = pre_Col To der_Col

                                        .Columns(PreColExc_PourALL + i).ColumnWidth = maxi
                                    Next

                                    Creer_CelTitrEtTribs(RefAppExcel)

                                    For k = 0 To LiDAllMax - 1
                                        .Rows(PreLinExc_PourAll + (2 * k)).rowheight = Math.Round((25 * My.Settings.HauCellExcel) / 12)
                                        Créer_CelNom(k, RefAppExcel)

                                        .Rows(PreLinExc_PourAll + 1 + (2 * k)).rowheight = Math.Round((15 * My.Settings.HauCellExcel) / 12)
                                        Créer_CelCpt_Ecarts(k, RefAppExcel)

                                        Créer_CelCpt_Visés(k, RefAppExcel)

                                        Créer_CelCpt_Atteints(k, RefAppExcel)

                                        ' The statistics cells and the task-slot block are only
                                        ' written when FullExcel is set.
                                        If My.Settings.FullExcel = True Then
                                            Créer_CelNom_Stat(k, RefAppExcel)
                                            Créer_CelVAttribs(k, RefAppExcel)
                                            Créer_CelWET(k, RefAppExcel, True)


                                            Créer_CelMaxDeTouVa(k, RefAppExcel)
                                        End If

                                    Next


                                    If My.Settings.FullExcel = True Then
                                        Créer_CelCréneauTâches(RefAppExcel)
                                    End If
                                    ' The row after the last counter row gets the counter height
                                    ' and holds the overall gap cells.
                                    .Rows(PreLinExc_PourAll + (2 * LiDAllMax)).rowheight = Math.Round((15 * My.Settings.HauCellExcel) / 12)
                                    Creer_CelEcarTotal(RefAppExcel)

                                    For p = pre_Col To der_Col

                                        Creer_CelPrs(p, RefAppExcel)
                                        Creer_CelJrs(p, RefAppExcel)

                                        For j As Integer = 0 To LiDAllMax - 1
                                            BarreProAll.ProBar.PerformStep()
                                            Creer_CelBttn(p, j, RefAppExcel)
                                            Creer_CelLbl(p, j, RefAppExcel)

                                        Next j

                                        Creer_CelTot(p, RefAppExcel)

                                    Next p


                                Next
                            Next


                            Fermer_ProgressBar_PourExcel()

                            ' This fallback rebuilds the timestamped name without the dialog's
                            ' extension.
                            If String.IsNullOrEmpty(NomFichierver) Then
                                DatActuelle = Now 'Récupère la date du jour
                                NomFichierver = LBase.Form_AIN_MenuPlanning_txt.Substring(0, 4) + "_" +
                                    DatActuelle.ToString("yy-MM-dd_HH-mm-ss")
                            Else
                                ' A trailing ".xlsx" is stripped, so SaveAs receives the name
                                ' without that extension.
                                If NomFichierver.Substring(NomFichierver.Length - 5, 5) = ".xlsx" Then
                                    NomFichierver = NomFichierver.Substring(0, NomFichierver.Length - 5)
                                End If

                            End If

                            ' DisplayAlerts was set to False when the workbook was created, so no
                            ' Excel prompts appear here. It is switched back before Quit.
                            .ActiveWorkbook.SaveAs(NomFichierver)
                            .Workbooks.Close()
                            .Application.DisplayAlerts = True
                            .Visible = False
                            .Quit()
                        End With
                        RefAppExcel = Nothing

                    Catch ex As Exception
                        ' On any exception the user is told, the progress bar is closed and the
                        ' Excel instance is handed to Quitter_Excel_SurErreur. The exception is
                        ' not rethrown, so the range restore below still runs.
                        MonDial_Ok(FormANT_Bttn_Che_v1_Txt + ".", Form_AIN_ConversERROR, "", Ico_ExclamaRouge)
                        Fermer_ProgressBar_PourExcel()
                        Quitter_Excel_SurErreur(RefAppExcel)
                    End Try

                    PremKoall = temp_PremKoALL
                    DernKoall = temp_DernKoALL

                Else
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                End If
            End If


        End Sub


        ''' <summary>
        ''' Gives the PDF colour for the label of grid cell (iCol, iLin) according to
        ''' FormAll.TypeCompt. Red marks a counting boundary. Any mode or case that reaches no
        ''' Return gives Nothing, so the caller has to handle a missing colour.
        ''' </summary>
        Public Function Coul_LblPDF(iCol As Integer, iLin As Integer) As iTextSharp.text.BaseColor

            Select Case FormAll.TypeCompt
                Case 2
                    ' Mode 2 marks Sundays.
                    If JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                        Return iTextSharp.text.BaseColor.RED
                    Else
                    End If

                Case 3
                    ' Mode 3 marks the last day of each month, detected because the next day is
                    ' the 1st.
                    If JrsPln(iCol).AddDays(1).Day = 1 Then
                        Return iTextSharp.text.BaseColor.RED
                    Else
                    End If

                Case 4


                    If CycleMensuel = True Then

                        ' A cell counts as active when it has a task other than Id_TouVa (or a
                        ' nonzero ComptAnn) and DDispo is True. Red marks the last active cell
                        ' before an inactive one.
                        If ((LLcPln(iCol, iLin).IdTask <> ClsVac.Id_TouVa) Or LLcPln(iCol, iLin).ComptAnn <> 0) And LLcPln(iCol, iLin).DDispo = True Then

                            ' The last column, FinColAll, has no right neighbour and is always red
                            ' when active. This check also keeps iCol + 1 inside the grid.
                            If iCol < FinColAll Then

                                If ((LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa) And LLcPln(iCol + 1, iLin).ComptAnn = 0) Or LLcPln(iCol + 1, iLin).DDispo <> True Then
                                    Return iTextSharp.text.BaseColor.RED
                                Else
                                    Return iTextSharp.text.BaseColor.BLACK
                                End If
                            Else
                                Return iTextSharp.text.BaseColor.RED

                            End If
                        Else
                        End If
                    Else

                        ' Without a monthly cycle, only the column just before the exported range
                        ' and its last column are marked.
                        If iCol = (ClsBlp.PreColOtt - 1) Or iCol = ClsBlp.DerColOtt Then
                            Return iTextSharp.text.BaseColor.RED
                        Else

                        End If

                    End If

                ' Mode 5 uses the end-of-run rule from mode 4 whether or not CycleMensuel is set.
                Case 5

                    If ((LLcPln(iCol, iLin).IdTask <> ClsVac.Id_TouVa) Or LLcPln(iCol, iLin).ComptAnn <> 0) And LLcPln(iCol, iLin).DDispo = True Then

                        If iCol < FinColAll Then

                            If ((LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa) And LLcPln(iCol + 1, iLin).ComptAnn = 0) Or LLcPln(iCol + 1, iLin).DDispo <> True Then
                                Return iTextSharp.text.BaseColor.RED
                            Else
                                Return iTextSharp.text.BaseColor.BLACK
                            End If
                        Else
                            Return iTextSharp.text.BaseColor.RED
                        End If
                    Else
                    End If

            End Select

        End Function

#End Region

    End Class
End Module
