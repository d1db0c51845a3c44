' Draws a planning grid into an Excel sheet through interop. Row 1 holds a two-letter name per
' column, row 2 holds that column's date, and each slot of the grid goes to row PreLinExc_PourAll
' + 2 * lin, shifted right by PreColExc_PourALL columns. LLcPln, IdGnt_Col, PrsPln and JrsPln
' share the same column index and must be filled, together with both offsets, before any Creer_
' method runs. The Creer_ methods set format and text, then call the Colorer_ methods, which pick
' colours from QlsClr.ThèmEnCours; Colorer_CelBttn is public so one slot can be recoloured on its
' own.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module OBase
    Partial Class Cls_ALL

        ''' <summary>
        ''' Indexed (column, line); a slot's line lin lands on sheet row PreLinExc_PourAll + 2 *
        ''' lin, so slots fill every second row.
        ''' </summary>
        Public LLcPln(,) As Stc_LLc
        ''' <summary>
        ''' Maps a grid column to its index in ClsGnt.lstGnt, which supplies the header name and the
        ''' day-cell rules.
        ''' </summary>
        Public IdGnt_Col() As Int32
        ''' <summary>
        ''' Per-column list whose Count alone decides the day-cell colour; each entry must be
        ''' non-Nothing for every column that is drawn.
        ''' </summary>
        Public PrsPln() As List(Of Integer)
        ''' <summary>
        ''' Date of each column, used for the row-2 label and for the weekend tests.
        ''' </summary>
        Public JrsPln() As Date
        Public CAllDep As Boolean
        ''' <summary>
        ''' Added to every grid column index to give the sheet column, e.g. offset 3 and col 2 give
        ''' sheet column 5.
        ''' </summary>
        Private PreColExc_PourALL As Int32
        Private PreLinExc_PourAll As Int32

        ''' <summary>
        ''' Header cell in row 1: text format keeps Excel from reinterpreting the name, the colour
        ''' pair follows EstGnt_Primaire, and weekend columns get a heavier border.
        ''' </summary>
        Private Sub Creer_CelPrs(ByVal col As Int32, ByRef RefAppExcel As Excel.Application)
            With RefAppExcel.Cells(1, PreColExc_PourALL + col)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.pattern = 1
                .borders.lineStyle = 1
                If EstGnt_Primaire(col) Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                    .font.Color = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime
                Else
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                    .font.Color = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
                End If
                If JrsPln(col).DayOfWeek = DayOfWeek.Sunday Or JrsPln(col).DayOfWeek = DayOfWeek.Saturday Then
                    .Borders.Weight = 3
                End If
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            ' A name shorter than two characters is written whole.
            RefAppExcel.Cells(1, PreColExc_PourALL + col) = Microsoft.VisualBasic.Strings.Left(ClsGnt.lstGnt(IdGnt_Col(col)).NomGnt, 2)
        End Sub
        ''' <summary>
        ''' Day-cell colour. With ModAVoW the cell turns Nk only when the list exceeds FacultatiMax,
        ''' so a maximum of 2 gives Ok for 2 entries and Nk for 3; without it, any entry at all
        ''' gives Nk and only an empty list gives Ok.
        ''' </summary>
        Private Sub Colorer_CelExcelJrs(ByVal col As Int32, ByVal Lin As Int32, ByRef RefAppExcel As Excel.Application)
            With RefAppExcel.Cells(Lin, PreColExc_PourALL + col)
                If ClsGnt.lstGnt(IdGnt_Col(col)).ModAVoW Then
                    If ClsGnt.lstGnt(IdGnt_Col(col)).FacultatiMax < PrsPln(col).Count Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblVowNk
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblVowOk
                    End If
                Else
                    If PrsPln(col).Count = 0 Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblJrsOk
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblJrsNk
                    End If
                End If
                .font.color = QlsClr.ThèmEnCours.FCoulLblJrs
            End With
        End Sub
        ''' <summary>
        ''' Text format is set before writing so the "dd MMM" label, whose month name follows the
        ''' current culture, stays a string instead of becoming an Excel date.
        ''' </summary>
        Private Sub Creer_CelJrs(ByVal col As Int32, ByRef RefAppExcel As Excel.Application)
            With RefAppExcel.Cells(2, PreColExc_PourALL + col)
                .NumberFormat = "@"
                .font.size = 6 + AjustFontExcel
                Colorer_CelExcelJrs(col, 2, RefAppExcel)
                .borders.lineStyle = 1
                .Borders.Color = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            RefAppExcel.Cells(2, PreColExc_PourALL + col) = JrsPln(col).ToString("dd MMM")
        End Sub
        ''' <summary>
        ''' Reached only for free, unforced slots when ColorBttn is on. An Id_TouVa slot gets a
        ''' weekend or weekday colour with the font set equal to it, hiding any text; any other task
        ''' takes its colour from ColorPoints at the task's rank.
        ''' </summary>
        Private Sub Colorer_CellExColoré(ByVal iCol As Int32, ByVal iLin As Int32, ByRef RefAppExcel As Excel.Application)
            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + iCol)
                If LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then
                    If JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    End If
                    .font.color = .interior.color
                Else
                    .interior.color = ColorPoints(ClsVac.RangAptDeTask(LLcPln(iCol, iLin).IdTask))
                    .font.color = Color.Black
                End If
            End With
        End Sub
        ''' <summary>
        ''' Checks run in this order: unavailable first, then blocked when not LLibre, then forced
        ''' (external or not), and only then the plain or ColorBttn colouring.
        ''' </summary>
        Public Sub Colorer_CelBttn(ByVal iCol As Int32, ByVal iLin As Int32, ByRef RefAppExcel As Excel.Application)
            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + iCol)
                If Not LLcPln(iCol, iLin).DDispo Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                    .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                Else
                    If LLcPln(iCol, iLin).LLibre Then
                        If LLcPln(iCol, iLin).Forced Then
                            If LLcPln(iCol, iLin).Externe Then
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                                .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                            Else
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                                .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                            End If
                        Else
                            If My.Settings.ColorBttn Then
                                Colorer_CellExColoré(iCol, iLin, RefAppExcel)
                            Else
                                .interior.color = Color.White
                                .font.color = Color.Black
                            End If
                        End If
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                        .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                    End If
                End If
                ' Applied after every branch, so an Id_TouVa slot always has its text hidden,
                ' whatever colour it received.
                If LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then .font.color = .interior.color
            End With
        End Sub
        ''' <summary>
        ''' Only Planif slots are formatted and filled; any other slot just gets a border line
        ''' style.
        ''' </summary>
        Private Sub Creer_CelBttn(ByVal col As Int32, ByVal lin As Int32, ByRef RefAppExcel As Excel.Application)
            If LLcPln(col, lin).Planif Then
                With RefAppExcel.Cells(PreLinExc_PourAll + 2 * lin, PreColExc_PourALL + col)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.weight = 2
                    If My.Settings.ColorBttn Then
                        ' Unavailable or forced slots keep a black border; other slots take the
                        ' form background, so their border blends in.
                        If Not LLcPln(col, lin).DDispo Or LLcPln(col, lin).Forced Then
                            .borders.color = Color.Black
                        Else
                            .borders.color = QlsClr.ThèmEnCours.BCoulFormAll
                        End If
                    Else
                        .borders.color = Color.Black
                    End If
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    Colorer_CelBttn(col, lin, RefAppExcel)
                End With
                ' An Id_TouVa slot is left without text; any other IdTask must be a valid index
                ' into ClsVac.lstVac.
                If LLcPln(col, lin).IdTask <> ClsVac.Id_TouVa Then
                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * lin, PreColExc_PourALL + col) = ClsVac.lstVac(LLcPln(col, lin).IdTask).NomVac
                End If
            Else
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * lin, PreColExc_PourALL + col).Borders.LineStyle = 3
            End If
        End Sub

    End Class
End Module
