' Writes one planning grid into an Excel sheet through COM. Creer_CelLbl formats a label cell, has
' Colorer_LblExcel choose its colours from the planning data, then copies the label text from
' FormAll. Creer_CelTot does the same for per-column totals on row PreLinExc_PourAll + 2 *
' LiDAllMax. Both methods read shared state (LLcPln, JrsPln, FormAll, the QlsClr theme), which
' must be filled before they run.
Imports System.Reflection
Imports System.Management
Imports System.Math
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports WindowsApplication.OBase



Partial Module OBase


    Public Partial Class Cls_ALL


        ''' <summary>
        ''' Colours follow a priority order. A day whose LLcMaxMns differs from MaxMnsParJourForm
        ''' gets the forced colours. Otherwise a negative or positive ComptAnn gets the annex
        ''' colours. Only a zero ComptAnn falls through to the reinforcement or default colours and
        ''' the TypeCompt font rule.
        ''' </summary>
        Sub Colorer_LblExcel(iCol As Integer, iLin As Integer, ByRef RefAppExcel As Excel.Application)
            ' Label rows are two sheet rows apart: lin 0 maps to PreLinExc_PourAll + 1, and lin 1
            ' maps to PreLinExc_PourAll + 3.
            Dim CelX As Object = RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * iLin, PreColExc_PourALL + iCol)

            If FormAll.VoirTotJ Or FormAll.VoirTotN Then
                If LLcPln(iCol, iLin).LLcMaxMns > MaxMnsParJourForm Or LLcPln(iCol, iLin).LLcMaxMns < MaxMnsParJourForm Then
                    CelX.interior.color = QlsClr.ThèmEnCours.BCoulFormAllBttnForced
                    CelX.font.color = QlsClr.ThèmEnCours.FCoulFormAllBttnForced
                Else

                    If LLcPln(iCol, iLin).ComptAnn < 0 Then
                        CelX.interior.color = QlsClr.ThèmEnCours.BCoulLLcAnnexeNeg
                        CelX.font.color = QlsClr.ThèmEnCours.FCoulLLcAnnexe
                    Else

                        If LLcPln(iCol, iLin).ComptAnn > 0 Then
                            CelX.interior.color = QlsClr.ThèmEnCours.BCoulLLcAnnexePos
                            CelX.font.color = QlsClr.ThèmEnCours.FCoulLLcAnnexe
                        Else

                            If DgtRen(iLin) Then
                                CelX.interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                                CelX.font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                            Else
                                CelX.interior.color = QlsClr.ThèmEnCours.BCoulFormAll
                                CelX.font.color = QlsClr.ThèmEnCours.FCoulFormAll
                            End If

                            ' TypeCompt only changes the font over the background already chosen.
                            ' Type 2 marks Sundays, and type 3 marks the last day of a month,
                            ' found because the next day is the 1st.
                            Select Case FormAll.TypeCompt
                                Case 2
                                    If JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then CelX.font.color = Color.Red

                                Case 3
                                    If JrsPln(iCol).AddDays(1).Day = 1 Then CelX.font.color = Color.Red

                                Case 4
                                    If CycleMensuel Then
                                        ' Uses the same end-of-period rule as case 5, but only
                                        ' when CycleMensuel is set.
                                        If ((LLcPln(iCol, iLin).IdTask <> ClsVac.Id_TouVa) Or (LLcPln(iCol, iLin).ComptAnn <> 0)) And (LLcPln(iCol, iLin).DDispo) Then
                                            If iCol < FinColAll Then
                                                If LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa And LLcPln(iCol + 1, iLin).ComptAnn = 0 Or (Not LLcPln(iCol + 1, iLin).DDispo) Then
                                                    CelX.font.color = Color.Red
                                                Else
                                                    CelX.font.color = Color.Black
                                                End If
                                            End If
                                        Else
                                            CelX.font.color = Color.Red
                                        End If
                                    Else
                                        ' Without CycleMensuel, the column just before
                                        ' ClsBlp.PreColOtt and the column ClsBlp.DerColOtt are
                                        ' marked red.
                                        If (iCol = ClsBlp.PreColOtt - 1 Or iCol = ClsBlp.DerColOtt) Then CelX.font.color = Color.Red
                                    End If

                                Case 5
                                    ' An available day that is not Id_TouVa, or has a nonzero
                                    ' ComptAnn, turns red when the next day ends the run and black
                                    ' otherwise. At FinColAll the font keeps its colour from
                                    ' above. A day failing this first test is red.
                                    If ((LLcPln(iCol, iLin).IdTask <> ClsVac.Id_TouVa) Or (LLcPln(iCol, iLin).ComptAnn <> 0)) And (LLcPln(iCol, iLin).DDispo) Then
                                        If iCol < FinColAll Then
                                            ' And binds tighter than Or, so this reads as
                                            ' (Id_TouVa with zero ComptAnn) or not DDispo.
                                            If LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa And LLcPln(iCol + 1, iLin).ComptAnn = 0 Or (Not LLcPln(iCol + 1, iLin).DDispo) Then
                                                CelX.font.color = Color.Red
                                            Else
                                                CelX.font.color = Color.Black
                                            End If
                                        End If
                                    Else
                                        CelX.font.color = Color.Red
                                    End If

                            End Select
                        End If
                    End If
                End If
            Else
                ' With neither total view on, setting the font to the background colour hides the
                ' text while the cell stays filled.
                CelX.font.color = CelX.interior.color
            End If

            CelX = Nothing
        End Sub


        Private Sub Creer_CelLbl(col As Integer, lin As Integer, ByRef RefAppExcel As Excel.Application)
            ' Nothing is written without FormAll, because both the colouring and the text read
            ' from it.
            If Not FormAll Is Nothing Then

                Dim CelX As Object = RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * lin, PreColExc_PourALL + col)

                ' The "@" text format stops Excel from turning label text into numbers or dates.
                CelX.NumberFormat = "@"
                CelX.font.size = 7 + AjustFontExcel
                CelX.HorizontalAlignment = 3
                CelX.VerticalAlignment = 2

                ' Colours are set before the text is written into the same cell.
                Colorer_LblExcel(col, lin, RefAppExcel)

                RefAppExcel.Cells(2 * lin + PreLinExc_PourAll + 1, PreColExc_PourALL + col) = FormALL.LblLLC(col, lin).Text


                CelX = Nothing
            End If

        End Sub

        Private Sub Creer_CelTot(col As Integer, ByRef RefAppExcel As Excel.Application)
            ' All totals share one row. With LiDAllMax = 5, that row is PreLinExc_PourAll + 10.
            Dim CelX As Object = RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, PreColExc_PourALL + col)

            CelX.NumberFormat = "@"
            CelX.font.size = 5 + AjustFontExcel
            CelX.borders.lineStyle = 1

            CelX.HorizontalAlignment = 3
            CelX.VerticalAlignment = 2

            ' Saturday and Sunday columns get border weight 2; other days keep the default weight.
            If JrsPln(col).DayOfWeek = DayOfWeek.Sunday Or JrsPln(col).DayOfWeek = DayOfWeek.Saturday Then
                CelX.Borders.Weight = 2
            End If

            Colorer_CelExcelJrs(col, PreLinExc_PourAll + 2 * LiDAllMax, RefAppExcel)

            ' The local reference is dropped here, and the value is then written through a new
            ' Cells lookup of the same address.
            CelX = Nothing

            RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, PreColExc_PourALL + col) = FormAll.LblTot(col).Text

        End Sub

    End Class


End Module
