' Writes the title cells and the per-line value cells of an Excel sheet through Excel interop,
' with every column placed relative to DerColExc_PourYLL and every data row derived from
' PreLinExc_PourYLL. Creer_CelTitrEtTribs lays out the first two header rows, and the per-line
' methods each fill one cell or one run of cells for a given line. Those per-line methods assume
' the header's column layout. The two position fields and IdDgt_Lin must be set before any method
' runs. Each zero count from the *_SurZon helpers is written as an empty string, so the cell stays
' blank instead of showing 0.
Imports Microsoft.Office.Interop

Partial Module OBase
    Partial Public Class Cls_YLL
        ''' <summary>
        ''' Indexes into ClsDgt.lstDgt. The header reads only element 0 for the item titles, so the
        ''' array must hold at least one element when FullExcel is on.
        ''' </summary>
        Public IdDgt_Lin() As Integer
        ''' <summary>
        ''' Last sheet column before this block. All header and value columns are offsets from it:
        ''' +1 and +2 for the summary titles, then +5 onward for the items.
        ''' </summary>
        Private DerColExc_PourYLL As Integer
        Private PreLinExc_PourYLL As Integer

        Private Sub Creer_CelTitrEtTribs(ByRef RefAppExcel As Excel.Application)
            Dim LonFin As Integer
            Dim CodTem As String
            ' Widths scale with My.Settings.LarCellExcel / 12. The division yields a Double, so
            ' Math.Round applies banker's rounding: with LarCellExcel = 9, 20*9/12 gives 15 and
            ' 10*9/12 = 7.5 rounds to 8.
            RefAppExcel.Columns(1).ColumnWidth = System.Math.Round(20 * My.Settings.LarCellExcel / 12)

            With RefAppExcel.Cells(1, 1)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.pattern = 1
                .borders.lineStyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                .HorizontalAlignment = 3
                .VerticalAlignment = 2 'xlVAligncenter
            End With

            ' Drops the first Rep_RePlan.Length characters of RepDeSession and then its last
            ' character. It throws if RepDeSession is shorter than Rep_RePlan or if nothing
            ' remains, because Substring would get a length of -1.
            CodTem = RepDeSession.Remove(0, Rep_RePlan.Length)
            RefAppExcel.Cells(1, 1) = CodTem.Substring(0, CodTem.Length - 1)

            RefAppExcel.Columns(DerColExc_PourYLL + 1).ColumnWidth = System.Math.Round(10 * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(1, DerColExc_PourYLL + 1)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.ColorIndex = 15
                .HorizontalAlignment = 4
                .VerticalAlignment = 2
            End With
            RefAppExcel.Cells(1, DerColExc_PourYLL + 1) = Excel_Objectifs_Txt

            RefAppExcel.Columns(DerColExc_PourYLL + 2).ColumnWidth = System.Math.Round(10 * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(1, DerColExc_PourYLL + 2)
                .NumberFormat = "@"
                .Interior.ColorIndex = 15
            End With

            ' The row-2 titles sit under the row-1 title at +1, and the +2 column shares that grey
            ' fill.
            With RefAppExcel.Cells(2, DerColExc_PourYLL + 1)
                .NumberFormat = "@"
                .font.size = 9 + AjustFontExcel
                .Interior.pattern = 1
                .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            RefAppExcel.Cells(2, DerColExc_PourYLL + 1) = Excel_Atteints_Txt

            With RefAppExcel.Cells(2, DerColExc_PourYLL + 2)
                .NumberFormat = "@"
                .font.size = 9 + AjustFontExcel
                .Interior.pattern = 1
                .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            RefAppExcel.Cells(2, DerColExc_PourYLL + 2) = Excel_Visés_Txt

            ' All item, weekend and maximum columns appear only in the full layout. With FullExcel
            ' off, the sheet ends at column +2.
            If My.Settings.FullExcel = True Then
                RefAppExcel.Columns(DerColExc_PourYLL + 3).ColumnWidth = System.Math.Round(5 * My.Settings.LarCellExcel / 12)
                RefAppExcel.Columns(DerColExc_PourYLL + 4).ColumnWidth = System.Math.Round(15 * My.Settings.LarCellExcel / 12)

                For I As Integer = 0 To ClsVac.RangDerAct
                    ' Width follows the name length plus 2 with a floor of 7, both shifted by
                    ' AjustFontExcel. With AjustFontExcel = 0, a 2-character name is raised to 7
                    ' and a 10-character name gives 12.
                    LonFin = ClsVac.lstVac(ClsVac.IdAptDansLstVac(I)).NomVac.Length + 2 + AjustFontExcel
                    If LonFin < 7 + AjustFontExcel Then LonFin = 7 + AjustFontExcel
                    RefAppExcel.Columns(DerColExc_PourYLL + 5 + I).ColumnWidth = System.Math.Round(LonFin * My.Settings.LarCellExcel / 12)

                    With RefAppExcel.Cells(1, DerColExc_PourYLL + 5 + I)
                        .NumberFormat = "@"
                        .font.size = 10 + AjustFontExcel
                        .Interior.pattern = 1
                        .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                        .HorizontalAlignment = 3
                        .VerticalAlignment = 2
                        .Borders.Weight = 3 'xlThick=4
                        ' ColorPoints(I) is reused for non-zero data cells in the same column, so
                        ' values carry their header's colour.
                        .interior.color = ColorPoints(I)
                        .font.color = Color.Black
                    End With
                    ' The title comes from the first IdDgt_Lin entry's VacApt list, while the
                    ' width above comes from lstVac's NomVac, so the two sources must stay in the
                    ' same order.
                    RefAppExcel.Cells(1, DerColExc_PourYLL + 5 + I) = ClsDgt.lstDgt(IdDgt_Lin(0)).VacApt(I).NomApt
                Next
                ' These columns come right after the last item column. For example, with
                ' RangDerAct = 2, items fill +5 to +7, worked weekends go to +8 and the maximum
                ' goes to +9.
                RefAppExcel.Columns(DerColExc_PourYLL + 6 + ClsVac.RangDerAct).ColumnWidth = System.Math.Round(15 * My.Settings.LarCellExcel / 12)
                With RefAppExcel.Cells(2, DerColExc_PourYLL + 6 + ClsVac.RangDerAct)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                End With
                RefAppExcel.Cells(2, DerColExc_PourYLL + 6 + ClsVac.RangDerAct) = Excel_WE_Travaillés_Txt

                RefAppExcel.Columns(DerColExc_PourYLL + 7 + ClsVac.RangDerAct).ColumnWidth = System.Math.Round(15 * My.Settings.LarCellExcel / 12)
                With RefAppExcel.Cells(2, DerColExc_PourYLL + 7 + ClsVac.RangDerAct)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                End With
                RefAppExcel.Cells(2, DerColExc_PourYLL + 7 + ClsVac.RangDerAct) = Excel_Max_de_Jours_Txt
            End If
        End Sub
        Private Sub Créer_CelWET(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)
            Dim CelEnt As Integer

            ' Only writes the value cell. The column header comes from Creer_CelTitrEtTribs.
            CelEnt = NbrDeWET_SurZon(Lin)
            With RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 6 + ClsVac.RangDerAct)
                .NumberFormat = "@"
                .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .Borders.Weight = 3 'xlThick=4
            End With
            If CelEnt = 0 Then
                RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 6 + ClsVac.RangDerAct) = ""
            Else
                RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 6 + ClsVac.RangDerAct) = CelEnt.ToString
            End If
        End Sub

        Public Sub Créer_CelVAttribs(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)
            Dim CelEnt As Integer

            ' Cells are formatted even when the value is zero, so borders show on every item
            ' column of the line.
            For I As Integer = 0 To ClsVac.RangDerAct
                With RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 5 + I)
                    .NumberFormat = "@"
                    .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .font.size = 8 + AjustFontExcel
                End With
                ' The count is looked up by the list index of the item, not by I, which keeps it
                ' aligned with the header order built in the loop above.
                CelEnt = VAttrib_SurZon(Lin, ClsVac.IdAptDansLstVac(I))

                If CelEnt = 0 Then
                    RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 5 + I) = ""

                Else
                    RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 5 + I) = CelEnt.ToString
                    ' Fill colour is applied only to non-zero cells. A zero cell keeps its
                    ' existing fill.
                    With RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 5 + I)
                        .interior.color = ColorPoints(I)
                        .font.color = Color.Black
                    End With
                End If
            Next
        End Sub

        Private Sub Créer_CelMaxDeTouVa(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)
            Dim CelEnt As Integer

            With RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 7 + ClsVac.RangDerAct)
                .NumberFormat = "@"
                .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
            End With

            ' Fills the column right after the worked-weekends column, matching the title written
            ' under Excel_Max_de_Jours_Txt.
            CelEnt = MaxDeTouVa_SurZon(Lin)
            If CelEnt = 0 Then
                RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 7 + ClsVac.RangDerAct) = ""
            Else
                RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 7 + ClsVac.RangDerAct) = CelEnt.ToString
            End If
        End Sub

        Private Sub Créer_CelWECT(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)
            ' Targets the fixed offset +6, which does not depend on RangDerAct, unlike the other
            ' per-line methods.
            With RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 6)
                .NumberFormat = "@"
                .borders.linestyle = 1 ' xlContinuous=1, xlDash=-4115, xlDashDot=4, xlDashDotDot=5, xlDot=-4118, xlDouble=-4119, xlSlantDashDot=13, xlLineStyleNone=-4142
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
            End With

            ' Unlike the other per-line methods, this one writes the value even when it is zero,
            ' so it appears as the text "0".
            RefAppExcel.Cells(PreLinExc_PourYLL + (2 * Lin), DerColExc_PourYLL + 6) = MaxDeWECT_SurCyc(Lin).ToString
        End Sub

    End Class

End Module
