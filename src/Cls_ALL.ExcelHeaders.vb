Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports Microsoft.VisualBasic

Partial Module OBase

    Partial Public Class Cls_ALL

        ''' <summary>
        ''' Builds the two header rows: the title cell in column 1, the target and reached labels
        ''' just right of DerColExc_PourALL, and, when FullExcel is on, one column per activity
        ''' followed by two more label cells. Every width is a base value times LarCellExcel/12; for
        ''' example, base 20 with LarCellExcel 18 gives Math.Round(360/12) = 30.
        ''' </summary>
        Private Sub Creer_CelTitrEtTribs(ByRef RefAppExcel As Excel.Application)
            Dim L, H As Integer
            With RefAppExcel
                .Columns(1).ColumnWidth = Math.Round((20 * My.Settings.LarCellExcel) / 12)
                With .Cells(1, 1)
                    ' The text format is set before the value is written, so Excel keeps the
                    ' string as typed and does not convert it.
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.lineStyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                End With
                ' The title is RepDeSession with as many leading characters removed as Rep_RePlan
                ' is long, then its last character dropped.
                Dim st As String = RepDeSession.Remove(0, Rep_RePlan.Length)
                .Cells(1, 1) = st.Substring(0, st.Length - 1)
                .Columns(DerColExc_PourALL + 1).ColumnWidth = Math.Round((10 * My.Settings.LarCellExcel) / 12)
                With .Cells(1, DerColExc_PourALL + 1)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.ColorIndex = 15
                    .HorizontalAlignment = 4
                    .VerticalAlignment = 2
                End With
                .Cells(1, DerColExc_PourALL + 1) = Excel_Objectifs_Txt
                .Columns(DerColExc_PourALL + 2).ColumnWidth = Math.Round((10 * My.Settings.LarCellExcel) / 12)
                ' This cell gets only a text format and the same ColorIndex 15 fill as the label
                ' beside it, with no value.
                With (.Cells(1, DerColExc_PourALL + 2))
                    .NumberFormat = "@"
                    .Interior.ColorIndex = 15
                End With
                .Columns(DerColExc_PourALL + 1).ColumnWidth = Math.Round((10 * My.Settings.LarCellExcel) / 12)
                ' Row 2 labels sit under the row 1 target label; column DerColExc_PourALL + 1 also
                ' receives each line's reached count from Créer_CelCpt_Atteints.
                With .Cells(2, DerColExc_PourALL + 1)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2

                End With
                .Cells(2, DerColExc_PourALL + 1) = Excel_Atteints_Txt
                .Columns(DerColExc_PourALL + 2).ColumnWidth = Math.Round((10 * My.Settings.LarCellExcel) / 12)
                With (.Cells(2, DerColExc_PourALL + 2))
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.lineStyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                End With
                .Cells(2, DerColExc_PourALL + 2) = Excel_Visés_Txt

                ' The extra block has a width-5 column at +3, a width-15 column at +4, activity
                ' columns from +5 to +5 + RangDerAct, another width-5 and width-15 pair, and two
                ' row-2 labels at +7 + RangDerAct and +8 + RangDerAct.
                If My.Settings.FullExcel Then
                    .Columns(DerColExc_PourALL + 3).ColumnWidth = Math.Round((5 * My.Settings.LarCellExcel) / 12)
                    .Columns(DerColExc_PourALL + 4).ColumnWidth = Math.Round((15 * My.Settings.LarCellExcel) / 12)

                    ' L runs from 0 to RangDerAct inclusive, giving RangDerAct + 1 columns; if
                    ' RangDerAct is -1 the loop is skipped and the trailing columns start at +5.
                    For L = 0 To ClsVac.RangDerAct
                        ' The width comes from the NomVac length in ClsVac, plus 2 and the font
                        ' adjustment, with a floor of 7 plus the adjustment. With a 3-letter name
                        ' and AjustFontExcel 0, H is 5, which is raised to 7.
                        H = ClsVac.lstVac(ClsVac.IdAptDansLstVac(L)).NomVac.Length + 2 + AjustFontExcel
                        If H < (7 + AjustFontExcel) Then H = 7 + AjustFontExcel
                        .Columns(DerColExc_PourALL + 5 + L).ColumnWidth = Math.Round((H * My.Settings.LarCellExcel) / 12)
                        With .Cells(1, DerColExc_PourALL + 5 + L)
                            .NumberFormat = "@"
                            .font.size = 8 + AjustFontExcel
                            .Interior.pattern = 1
                            .borders.linestyle = 1
                            .HorizontalAlignment = 3
                            .VerticalAlignment = 2
                            .Borders.Weight = 3
                            ' The fill colour is taken from ColorPoints by the same index L as the
                            ' column.
                            .interior.color = ColorPoints(L)
                            .font.color = Color.Black
                        End With
                        ' The header text comes from the VacApt list of the entry at IdDgt_Lin(0),
                        ' while the width above comes from ClsVac's names for the same index.
                        .Cells(1, DerColExc_PourALL + 5 + L) = ClsDgt.lstDgt(IdDgt_Lin(0)).VacApt(L).NomApt
                    Next

                    ' These columns are placed after the last activity column, so their positions
                    ' move with RangDerAct.
                    .Columns(DerColExc_PourALL + 6 + ClsVac.RangDerAct).ColumnWidth = Math.Round((5 * My.Settings.LarCellExcel) / 12)
                    .Columns(DerColExc_PourALL + 7 + ClsVac.RangDerAct).ColumnWidth = Math.Round((15 * My.Settings.LarCellExcel) / 12)
                    With .Cells(2, DerColExc_PourALL + 7 + ClsVac.RangDerAct)
                        .NumberFormat = "@"
                        .font.size = 8 + AjustFontExcel
                        .Interior.pattern = 1
                        .borders.linestyle = 1
                        .HorizontalAlignment = 3
                        .VerticalAlignment = 2
                    End With
                    .Cells(2, DerColExc_PourALL + 7 + ClsVac.RangDerAct) = Excel_WE_Travaillés_Txt
                    .Columns(DerColExc_PourALL + 8 + ClsVac.RangDerAct).ColumnWidth = Math.Round((15 * My.Settings.LarCellExcel) / 12)
                    With (.Cells(2, DerColExc_PourALL + 8 + ClsVac.RangDerAct))
                        .NumberFormat = "@"
                        .font.size = 8 + AjustFontExcel
                        .Interior.pattern = 1
                        .borders.lineStyle = 1
                        .HorizontalAlignment = 3
                        .VerticalAlignment = 2
                    End With
                    .Cells(2, DerColExc_PourALL + 8 + ClsVac.RangDerAct) = Excel_Max_de_Jours_Txt
                End If
            End With
        End Sub
        ''' <summary>
        ''' Writes the reached count for line Lin at row PreLinExc_PourAll + 2 * Lin, so each line
        ''' takes two sheet rows; with PreLinExc_PourAll 3 and Lin 2 the cell is at row 7.
        ''' </summary>
        Private Sub Créer_CelCpt_Atteints(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)
            ' When FormATT is Nothing, the sub returns without formatting or writing the cell.
            If FormATT Is Nothing Then Exit Sub
            With RefAppExcel
                With .Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 1)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.lineStyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2

                    ' When DgtRen(Lin) is set, the renfort colours of the current theme are used;
                    ' otherwise the theme's reached-count label colours are used.
                    If DgtRen(Lin) Then
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                    Else
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                    End If
                End With
                ' The value is written after the text format, so the string from MnsEnString is
                ' stored as text.
                .Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 1) = MnsEnString(Cpt_AttOtt(Lin))
            End With
        End Sub
    End Class

End Module
