' Writes the title block, label cells, per-row attribution cells, a totals row and a
' consecutive-maximum cell into a worksheet through the Excel Interop Application object. Columns
' are placed relative to DerColExc_PourYLL: +1 and +2 hold the two label columns, +5 onward hold
' one column per index 0 to Klsvac.RangDerAct, and +7+RangDerAct and +8+RangDerAct hold the two
' maximum columns. A data line Lin is written to row PreLinExc_PourYLL + 2*Lin, so lines land on
' every other row. Widths are scaled by My.Settings.LarCellExcel / 12, and font sizes are shifted
' by AjustFontExcel.
Option Strict Off
Option Explicit On
Partial Module BBase

#Region "    BBase, Class Kls_Yll"

    '=== (CLASS) KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL - KLS_YLL ===
    Partial Class Kls_Yll


#Region "          Excel - EXCEL - Excel"

#Region "             Excel - Créer_CelTitrEtTribs - créer les cellules de titres et de numéros des tribunes"
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ 
        Private Sub Creer_CelTitrEtTribs(ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            '--- Créer la colonne des libellés des tribunes
            RefAppExcel.Columns(1).ColumnWidth = Math.Round((20 * My.Settings.LarCellExcel) / 12)

            Dim Str As String
            Dim TailleItem As Integer

            ' The first column is widened before the title cell is formatted; NumberFormat "@"
            ' stores the value as text, so Excel does not reinterpret it as a number or date.
            With RefAppExcel.Cells(1, 1)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.pattern = 1
                .borders.lineStyle = 1
                .HorizontalAlignment = 3 'alignement gauche
                .VerticalAlignment = 2 'alignement centre vertical
            End With

            ' Remove cuts the first Rep_RePlan.Length characters from RepDeSession, and Substring
            ' then drops the last character. With a prefix of length 10 and a session value of
            ' length 16, Str keeps 6 characters and the cell gets the first 5. The call throws if
            ' RepDeSession is shorter than Rep_RePlan, or if nothing remains to drop.
            Str = RepDeSession.Remove(0, Rep_RePlan.Length)
            RefAppExcel.Cells(1, 1) = Str.Substring(0, Str.Length - 1)

            '--- Créer la colonne Taux et somme attributions
            RefAppExcel.Columns(DerColExc_PourYLL + 1).ColumnWidth = Math.Round(StKGntLetMax * My.Settings.LarCellExcel / 12)
            ' Widths are rounded to whole units because LarCellExcel/12 is a scale factor where 12
            ' is neutral. With StKGntLetMax 20 and LarCellExcel 18, the width is
            ' Math.Round(20*18/12) = 30.
            With RefAppExcel.Cells(1, DerColExc_PourYLL + 1)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.ColorIndex = 15  'grise clair
                .HorizontalAlignment = 4
                .VerticalAlignment = 2 'alignement centre vertical
            End With
            RefAppExcel.Cells(1, DerColExc_PourYLL + 1) = LBase.Excel_Objectifs_Txt

            ' The second label column gets only the grey fill in row 1, so the two grey cells read
            ' as one header band over the row 2 labels below.
            RefAppExcel.Columns(DerColExc_PourYLL + 2).ColumnWidth = Math.Round(StKGntLetMax * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(1, DerColExc_PourYLL + 2)
                .NumberFormat = "@"
                .Interior.ColorIndex = 15  'grise clair
            End With

            ' Row 2 carries the two sub-labels under the grey band, using a slightly larger font
            ' than row 1.
            With RefAppExcel.Cells(2, DerColExc_PourYLL + 1)
                .NumberFormat = "@"
                .font.size = 9 + AjustFontExcel
                .interior.pattern = 1
                .borders.linestyle = 1
                .HorizontalAlignment = 3 'alignement gauche
                .VerticalAlignment = 2 'alignement centre vertical
            End With
            RefAppExcel.Cells(2, DerColExc_PourYLL + 1) = LBase.Excel_Atteints_Txt

            With RefAppExcel.Cells(2, DerColExc_PourYLL + 2)
                .NumberFormat = "@"
                .font.size = 9 + AjustFontExcel
                .interior.pattern = 1
                .borders.linestyle = 1
                .HorizontalAlignment = 3 'alignement gauche
                .VerticalAlignment = 2 'alignement centre vertical
            End With
            RefAppExcel.Cells(2, DerColExc_PourYLL + 2) = LBase.Excel_Visés_Txt

            ' Only in this mode are the item columns, their headers and the two maximum headers
            ' created; the data routines below write into these columns whether or not the mode is
            ' set.
            If My.Settings.FullExcel Then
                '--- Créer les colonnes numéro et libellés des postes
                RefAppExcel.Columns(DerColExc_PourYLL + 3).ColumnWidth = Math.Round((5) * My.Settings.LarCellExcel / 12)
                RefAppExcel.Columns(DerColExc_PourYLL + 4).ColumnWidth = Math.Round((15) * My.Settings.LarCellExcel / 12)

                Dim IdVac As Integer
                For IdVac = 0 To Klsvac.RangDerAct
                    ' The width comes from the name length plus 2 plus AjustFontExcel, with a
                    ' floor of 7 + AjustFontExcel. With AjustFontExcel 0, a 3-character name gives
                    ' 5, which is raised to 7; a 10-character name gives 12.
                    TailleItem = Klsvac.LstVak(Klsvac.IdAptDansLstVak(IdVac)).NomVac.Length + 2 + AjustFontExcel

                    If TailleItem < 7 + AjustFontExcel Then
                        TailleItem = 7 + AjustFontExcel
                    End If

                    RefAppExcel.Columns(DerColExc_PourYLL + 5 + IdVac).ColumnWidth = Math.Round(TailleItem * My.Settings.LarCellExcel / 12)
                    With RefAppExcel.Cells(1, DerColExc_PourYLL + 5 + IdVac)
                        .NumberFormat = "@"
                        ' The header font size reuses StKGntLetMax, the same value used above as a
                        ' column width.
                        .font.size = StKGntLetMax + AjustFontExcel
                        .Interior.pattern = 1
                        .borders.linestyle = 1
                        .HorizontalAlignment = 3 'alignement gauche
                        .VerticalAlignment = 2 'alignement centre vertical
                        ' The heavier border weight and the ColorPoints(IdVac) fill set headers
                        ' apart. Créer_CelVAttribs uses the same ColorPoints index, so non-zero
                        ' data cells match their header colour.
                        With .Borders
                            .Weight = 3
                        End With
                        With .interior
                            .color = ColorPoints(IdVac)
                        End With
                        .font.color = Color.Black
                    End With
                    ' The header text comes from the first entry of IdDgt_Lin via Klsdgt, while
                    ' the width above was measured from NomVac in Klsvac.LstVak. The two lengths
                    ' can differ.
                    RefAppExcel.Cells(1, DerColExc_PourYLL + 5 + IdVac) = Klsdgt.lstDgt(IdDgt_Lin(0)).VakApt(IdVac).NomApt
                Next

                ' Column +6+RangDerAct is skipped and stays blank. With RangDerAct 4, items fill
                ' +5 to +9, +10 is empty, and the two maxima sit at +11 and +12.
                RefAppExcel.Columns(DerColExc_PourYLL + 7 + Klsvac.RangDerAct).ColumnWidth = Math.Round(15 * My.Settings.LarCellExcel / 12)
                With RefAppExcel.Cells(2, DerColExc_PourYLL + 7 + Klsvac.RangDerAct)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3 'alignement gauche
                    .VerticalAlignment = 2 'alignement centre vertical
                End With
                RefAppExcel.Cells(2, DerColExc_PourYLL + 7 + Klsvac.RangDerAct) = LBase.Excel_Max_de_CrenConsec_Txt

                RefAppExcel.Columns(DerColExc_PourYLL + 8 + Klsvac.RangDerAct).ColumnWidth = Math.Round(15 * My.Settings.LarCellExcel / 12)
                With RefAppExcel.Cells(2, DerColExc_PourYLL + 8 + Klsvac.RangDerAct)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3 'alignement gauche
                    .VerticalAlignment = 2 'alignement centre vertical
                End With
                RefAppExcel.Cells(2, DerColExc_PourYLL + 8 + Klsvac.RangDerAct) = LBase.Excel_Max_de_CrenLib_Txt
            End If
        End Sub
#End Region

#Region "             Excel - Créer_CelVAttribs - créer les cellules Vacations attributions"
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ 
        Public Sub Créer_CelVAttribs(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            Dim IntAttrib, IdVAt As Integer

            '--- Vacation attributions
            For IdVAt = 0 To Klsvac.RangDerAct
                ' Each line maps to row PreLinExc_PourYLL + 2*Lin. For example, with
                ' PreLinExc_PourYLL 3 and Lin 2, the row is 7. Every item cell is formatted even
                ' when it ends up empty.
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 5 + IdVAt)
                    .NumberFormat = "@"
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3 'alignement gauche
                    .VerticalAlignment = 2 'alignement centre vertical
                    .font.size = 8 + AjustFontExcel
                End With

                ' IdAptDansLstVak converts the column index into a list index for VAttrib_SurZon.
                ' A zero count is written as an empty string so only real attributions show, and
                ' only those cells get the item colour.
                IntAttrib = VAttrib_SurZon(Lin, Klsvac.IdAptDansLstVak(IdVAt))
                If IntAttrib = 0 Then
                    RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 5 + IdVAt) = ""
                Else
                    RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 5 + IdVAt) = IntAttrib.ToString
                    With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 5 + IdVAt)
                        .interior.color = ColorPoints(IdVAt)
                        .font.color = Color.Black
                    End With
                End If
            Next
        End Sub
#End Region

#Region "             Excel - Créer_TotVAttribs - créer les cellules totaux des attributions de chaque vacation"
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ 
        Public Sub Créer_TotVAttribs(ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            Dim IdVAt, IntAttrib As Integer

            ' The totals row is placed on the row that line LiDYllMax would use. Nothing is
            ' written when LiDYllMax is zero or negative, which also avoids placing totals over
            ' the header rows.
            If LiDYllMax > 0 Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 4)
                    .NumberFormat = "@"
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3 'alignement gauche
                    .VerticalAlignment = 2 'alignement centre vertical
                    .font.size = 8 + AjustFontExcel
                End With
                ' The totals label goes in column +4, just left of the first item column.
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 4) = LBase.ComFORM_Totaux_Txt

                For IdVAt = 0 To Klsvac.RangDerAct
                    With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 5 + IdVAt)
                        .NumberFormat = "@"
                        .borders.linestyle = 1
                        .HorizontalAlignment = 3 'alignement gauche
                        .VerticalAlignment = 2 'alignement centre vertical
                        .font.size = 8 + AjustFontExcel
                    End With

                    ' The total for each column comes from VAttribAll_SurZon through the same
                    ' index mapping as the per-line cells. Zero is again shown as empty, but
                    ' totals are not coloured.
                    IntAttrib = VAttribAll_SurZon(Klsvac.IdAptDansLstVak(IdVAt))
                    If IntAttrib = 0 Then
                        RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 5 + IdVAt) = ""
                    Else
                        RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, DerColExc_PourYLL + 5 + IdVAt) = IntAttrib.ToString
                    End If
                Next
            End If
        End Sub
#End Region

#Region "             Excel - Créer_CelMaxVacConsec - créer la case du maximum consécutif de la personne ligne Lin de la liste visible"
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++ 
        Private Sub Créer_CelMaxVacConsec(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            ' This writes under the header placed at +7+RangDerAct in row 2. The value from
            ' MaxDeCrenConsec_SurZon is stored as text, zero included, unlike the attribution
            ' cells.
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 7 + Klsvac.RangDerAct)
                .NumberFormat = "@"
                .borders.linestyle = 1
                .HorizontalAlignment = 3 'alignement gauche
                .VerticalAlignment = 2 'alignement centre vertical
                .font.size = 8 + AjustFontExcel
            End With
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 7 + Klsvac.RangDerAct) = MaxDeCrenConsec_SurZon(Lin).ToString
        End Sub
#End Region

#End Region

    End Class

#End Region

End Module
