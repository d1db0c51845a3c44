' These routines draw one planning grid into an Excel sheet through COM interop. Each grid row
' iLin uses two Excel rows: a button row at PreLinExc_PourAll + 2*iLin and a label row just below
' it. The columns are shifted by PreColExc_PourALL. The Creer_ routines set the format and text of
' a cell and then call the matching Colorer_ routine for its colours, so a cell can be recoloured
' later without being rebuilt. The colours come from the current theme in QlsClr and the grid
' state in LLcPln.
Option Explicit On

Imports iTextSharp.text.pdf
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module BBase
    Partial Public Class Kls_ALL

        ''' <summary>
        ''' Colours one button cell by its task alone. A cell holding Klsvac.Id_TouVa gets a theme
        ''' background, and a different one when the column lies within PreColOtt..DerColOtt. Its
        ''' font is set to the same colour, so any text is hidden. Any other task takes its colour
        ''' from ColorPoints at the task's RangAptDeTask rank and is written in black.
        ''' </summary>
        Private Sub Colorer_CellExColoré(ByVal iCol As Integer, ByVal iLin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + iCol)
                If LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                    If iCol >= PreColOtt And iCol <= DerColOtt Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormAll
                    End If
                    .font.color = .interior.color
                Else
                    .interior.color = ColorPoints(Klsvac.RangAptDeTask(LLcPln(iCol, iLin).IdTask))
                    .font.color = Color.Black
                End If

            End With

        End Sub
        ''' <summary>
        ''' Colours a button cell by its state, checked in this order: unavailable, then free
        ''' (forced/external, or free), then blocked. When combined-slot display
        ''' (My_Settings_CrenEnCom) is off, only the root slot returned by RacineDuCren is painted
        ''' this way. Every other slot is made to match the root.
        ''' </summary>
        Public Sub Colorer_CelBttn(ByVal iCol As Integer, ByVal iLin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            Dim CrenAOccup As Integer
            CrenAOccup = RacineDuCren(iCol, iLin)
            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + iCol)
                If iCol = CrenAOccup Or My_Settings_CrenEnCom Then
                    If Not LLcPln(iCol, iLin).DDispo Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                        .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnIndispo
                    ElseIf LLcPln(iCol, iLin).LLibre Then
                        If LLcPln(iCol, iLin).Forced Then
                            If LLcPln(iCol, iLin).Externe Then
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnExterne
                                .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnExterne
                            Else
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                                .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                            End If
                        Else
                            ' With ColorBttn on, a free slot that is not forced is coloured by its
                            ' task rather than given the plain free colour.
                            If My.Settings.ColorBttn Then
                                Colorer_CellExColoré(iCol, iLin, RefAppExcel)
                                If My_Settings_CrenEnCom And Not iCol = CrenAOccup Then 'Lors de l'affichage en case combinées ces dernières portent la couleur (prb des bordures qui disparaissent sinon
                                    ' Reads the root cell's current interior, so the root must
                                    ' already be coloured for this border to match it.
                                    .Borders.Color = RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + CrenAOccup).interior.Color
                                End If
                            Else
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnLLibre
                                .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnLLibre
                            End If
                        End If
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnBloqué
                        .font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnBloqué
                    End If
                    ' The Id_TouVa check runs after the state colouring on purpose, so that it can
                    ' hide the text by copying whatever background was chosen above.
                    If LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                        .font.color = .interior.color
                        If My_Settings_CrenEnCom And Not iCol = CrenAOccup Then
                            ' In combined mode, a non-root empty slot shows its root's unavailable
                            ' or forced state through a black border. It also takes the
                            ' unavailable background when the root is unavailable.
                            If Not (LLcPln(CrenAOccup, iLin).DDispo = True) Or LLcPln(CrenAOccup, iLin).Forced = True Then
                                .Borders.Color = Color.Black
                                If Not (LLcPln(CrenAOccup, iLin).DDispo = True) Then
                                    .interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnIndispo
                                End If
                            End If
                        End If
                    Else
                        Dim Ndx_B As Integer
                        ' Extends this cell's background over the following NCren-1 columns, which
                        ' the task also covers. For example, iCol=5 with NCren=3 paints columns 6
                        ' and 7. With NCren of 1 or less, no extra column is painted.
                        For Ndx_B = 1 To Klsvac.LstVak(LLcPln(iCol, iLin).IdTask).NCren - 1 'Pour que le sous multiple_Décallage de ....

                            RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + iCol + Ndx_B).interior.color = .interior.color
                            RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + iCol + Ndx_B).font.color = .interior.color
                        Next Ndx_B

                    End If


                Else
                    ' A non-root slot outside combined mode gets hidden text and copies the border
                    ' colour of its root cell.
                    .font.color = .interior.color
                    .borders.color = RefAppExcel.Cells(PreLinExc_PourAll + 2 * iLin, PreColExc_PourALL + CrenAOccup).borders.color

                End If
            End With
        End Sub

        ''' <summary>
        ''' Builds a button cell, but only for planned slots; any other slot just gets border style
        ''' 3. The borders are set before Colorer_CelBttn runs, because that routine may overwrite
        ''' the border colour.
        ''' </summary>
        Private Sub Creer_CelBttn(ByVal col As Integer, ByVal lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            If LLcPln(col, lin).Planif Then
                With RefAppExcel.Cells(PreLinExc_PourAll + 2 * lin, PreColExc_PourALL + col)
                    .NumberFormat = "@"
                    .font.SIZE = 8 + AjustFontExcel
                    .borders.weight = 2
                    If My.Settings.ColorBttn Then
                        ' Unavailable or forced slots get black borders. Other slots alternate
                        ' between two theme colours by day: DayOfWeek Mod 2 = 0 is true for
                        ' Sunday, Tuesday, Thursday and Saturday.
                        If Not (LLcPln(col, lin).DDispo = True) Or LLcPln(col, lin).Forced = True Then
                            .borders.Color = Color.Black
                        Else
                            If Hrs_Pln(col).DayOfWeek Mod 2 = 0 Then
                                .borders.Color = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                            Else
                                .borders.Color = QlsClr.ThèmEnCours.BCoulFormAllLbl
                            End If
                        End If
                    Else
                        .borders.Color = Color.Black
                    End If
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .Interior.pattern = Excel.Constants.xlSolid
                    Colorer_CelBttn(col, lin, RefAppExcel)

                End With
                ' The task name is written only for a real task, so an Id_TouVa cell stays without
                ' text.
                If LLcPln(col, lin).IdTask <> Klsvac.Id_TouVa Then
                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * lin, PreColExc_PourALL + col) = Klsvac.LstVak(LLcPln(col, lin).IdTask).NomVac
                End If
            Else

                RefAppExcel.Cells(PreLinExc_PourAll + 2 * lin, PreColExc_PourALL + col).Borders.LineStyle = 3
            End If

        End Sub
        ''' <summary>
        ''' Colours the label cell under a button row. Only when MorfAll.VoJ or VoN is set does it
        ''' get visible colours: reinforcement colours if DgtRen(iLin) is set, else the same
        ''' day-parity colours as the button borders. Otherwise its font takes the background colour
        ''' and the text is hidden.
        ''' </summary>
        Public Sub Colorer_CelLbl(ByVal iCol As Integer, ByVal iLin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * iLin, PreColExc_PourALL + iCol)
                If MorfAll.VoJ Or MorfAll.VoN Then
                    If DgtRen(iLin) Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                        .font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                    Else
                        If Hrs_Pln(iCol).DayOfWeek Mod 2 = 0 Then
                            .interior.color = QlsClr.ThèmEnCours.BCoulFormAllLblOTT
                            .font.color = QlsClr.ThèmEnCours.FCoulFormAllLblOTT
                        Else
                            .interior.color = QlsClr.ThèmEnCours.BCoulFormAllLbl
                            .font.color = QlsClr.ThèmEnCours.FCoulFormAllLbl
                        End If
                    End If
                    Select Case MorfAll.TypeCompt
                        Case 2
                            ' With TypeCompt 2, the last column of each group of EcarKren columns
                            ' is written in red. For example, EcarKren=4 marks columns 3, 7 and
                            ' 11.
                            If iCol Mod EcarKren = EcarKren - 1 Then .font.color = Color.Red
                    End Select
                Else
                    .font.color = .interior.color

                End If
            End With

        End Sub
        ''' <summary>
        ''' Colorer_CelLbl reads MorfAll without checking it, so the Nothing test here is what
        ''' protects it. The text comes from the matching MorfAll.LblLLC label.
        ''' </summary>
        Private Sub Creer_CelLbl(ByVal col As Integer, ByVal lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            With RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * lin, PreColExc_PourALL + col)
                If MorfAll IsNot Nothing Then
                    .NumberFormat = "@"
                    .font.SIZE = 7 + AjustFontExcel
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    Colorer_CelLbl(col, lin, RefAppExcel)
                    RefAppExcel.Cells(2 * lin + PreLinExc_PourAll + 1, PreColExc_PourALL + col) = MorfAll.LblLLC(col, lin).Text
                End If

            End With
        End Sub
        ''' <summary>
        ''' Writes the total for one column on the Excel row that grid row LiDAllMax's buttons would
        ''' use, taking the text from MorfAll.LblTot. Unlike the other colour calls,
        ''' Colorer_CelExcelJrs is passed the absolute Excel row rather than a grid row index.
        ''' </summary>
        Private Sub Creer_CelTot(ByVal col As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

                If MorfAll IsNot Nothing Then
                    With RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, PreColExc_PourALL + col)
                        .NumberFormat = "@"
                        .font.SIZE = 7 + AjustFontExcel
                        .borders.linestyle = 1
                        .HorizontalAlignment = 3
                        .VerticalAlignment = 2
                        Colorer_CelExcelJrs(col, PreLinExc_PourAll + 2 * LiDAllMax, RefAppExcel)
                    End With
                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, PreColExc_PourALL + col) = MorfAll.LblTot(col).Text
                End If

        End Sub

    End Class
End Module
