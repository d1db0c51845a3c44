' Writes a planning grid into an Excel sheet through COM interop: row 1 holds a two-letter header
' per column, row 2 the column's date, and each planning line iLin uses a pair of rows, the task
' cell at PreLinExc_PourYLL + 2*iLin and its label at the row below, with columns shifted by
' PreColExc_PourYLL. Each Creer/Créer method sets the format and text of one cell and then calls
' the matching Colorer method. Each Colorer method picks colours from QlsClr.ThèmEnCours based on
' the shared planning state in LLcPln, JrsPln and PrsPln. Colorer_CelBttn and Colorer_LblExcel are
' Public, so a cell can be recoloured after it has been created. Font sizes add AjustFontExcel to
' a fixed base.
Imports Microsoft.Office.Interop
Imports iTextSharp
Imports iTextSharp.text.pdf
Imports iTextSharp.text

Partial Module OBase
    Partial Public Class Cls_YLL

#Region "Création/Coloration des cellules de l'axe des X : Jours et personnes plannifié"
        Private Sub Créer_CelEcarTot(ByRef RefAppExcel As Excel.Application)

            ' With LiDYllMax at zero there are no planning lines, so no total cell is written. The
            ' cell goes in row PreLinExc_PourYLL + 2*LiDYllMax of the first column; for example 3
            ' + 2*10 gives row 23.
            If LiDYllMax > 0 Then

                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, 1)

                    ' The "@" text format keeps Excel from reinterpreting the written string as a
                    ' number or date.
                    .NumberFormat = "@"
                    .font.size = 9 + AjustFontExcel
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .font.bold = True

                End With

                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, 1) = COMForm_Total_Txt + "  =  " + Lbl_EcarTot

            End If

        End Sub

        Private Sub Creer_CelPrs(col As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(1, PreColExc_PourYLL + col)

                .NumberFormat = "@"
                .font.size = 9 + AjustFontExcel
                .Interior.pattern = 1
                .borders.linestyle = 1

                ' EstGnt_Primaire decides between the two theme colour pairs for the header cell.
                If EstGnt_Primaire(col) Then

                    .interior.color = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
                    .font.Color = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime

                Else

                    .interior.color = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                    .font.Color = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon

                End If

                ' Saturday and Sunday columns get a heavier border weight, so weekends stand out
                ' in the header.
                If JrsPln(col).DayOfWeek = DayOfWeek.Sunday Or
                JrsPln(col).DayOfWeek = DayOfWeek.Saturday Then .Borders.Weight = 3

                .HorizontalAlignment = 3
                .VerticalAlignment = 2

            End With

            ' A name shorter than two characters is written whole.
            Dim NomGnt As String = ClsGnt.lstGnt(IdGnt_Col(col)).NomGnt
            ' For a name such as "Marc" the header shows "Ma".
            RefAppExcel.Cells(1, PreColExc_PourYLL + col) = NomGnt.Substring(0, Math.Min(2, NomGnt.Length))

        End Sub

        Private Sub Colorer_CelExcelJrs(col As Integer, Lin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(Lin, PreColExc_PourYLL + col)

                ' Columns whose entry has ModYVoW set are judged against a limit: the cell turns
                ' to the Nk colour only when more people are planned than FacultatiMax allows. For
                ' example, a FacultatiMax of 2 with 3 entries in PrsPln(col) gives Nk. Other
                ' columns are Ok only when PrsPln(col) is empty.
                If ClsGnt.lstGnt(IdGnt_Col(col)).ModYVoW Then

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

        Private Sub Creer_CelJrs(col As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(2, PreColExc_PourYLL + col)

                .NumberFormat = "@"
                .font.size = 7 + AjustFontExcel
                ' Colouring is delegated so that the same rule in Colorer_CelExcelJrs sets the
                ' background of this day cell.
                Colorer_CelExcelJrs(col, 2, RefAppExcel)
                .borders.linestyle = 1
                .Borders.Color = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2

            End With

            ' ToString("dd MMM") uses the current culture, so month abbreviations follow the
            ' machine's language.
            RefAppExcel.Cells(2, PreColExc_PourYLL + col) = JrsPln(col).ToString("dd MMM")

        End Sub

#End Region

#Region "Création/Coloration des cellules de la zone du planning"

        Private Sub Colorer_CellExColoré(iCol As Integer, iLin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iCol)

                ' Cells holding Id_TouVa are shaded by position only: weekend, inside the
                ' PreColOtt..DerColOtt range, or elsewhere. Other tasks take the colour that
                ' ColorPoints gives for the task's rank.
                If LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then

                    If JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Or
                    JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then

                        .interior.color = QlsClr.ThèmEnCours.BCoulFormYllLblOTT

                    Else

                        If iCol >= ClsByc.PreColOtt And iCol <= ClsByc.DerColOtt Then

                            .interior.color = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre

                        Else

                            .interior.color = QlsClr.ThèmEnCours.BCoulFormYll

                        End If

                    End If

                    ' Setting the font to the background colour hides any text in Id_TouVa cells.
                    .font.color = .interior.color

                Else

                    .interior.Color = ColorPoints(ClsVac.RangAptDeTask(LLcPln(iCol, iLin).IdTask))
                    .font.color = Color.Black

                End If

            End With

        End Sub

        Public Sub Colorer_CelBttn(iCol As Integer, iLin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iCol)

                ' Free cells (LLibre) follow the ColorBttn setting, either the task colouring or
                ' plain white on black. Blocked cells always use the theme's blocked colours.
                If LLcPln(iCol, iLin).LLibre Then

                    If My.Settings.ColorBttn Then

                        Colorer_CellExColoré(iCol, iLin, RefAppExcel)

                    Else

                        .interior.color = Color.White
                        .font.Color = Color.Black

                    End If

                Else

                    .interior.color = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                    .font.color = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué

                End If

                ' This check is repeated after the branches because the white/black branch and the
                ' blocked branch set their own font colour, which would otherwise leave Id_TouVa
                ' text visible.
                If LLcPln(iCol, iLin).IdTask = ClsVac.Id_TouVa Then .font.color = .interior.color

            End With

        End Sub

        Private Sub Creer_CelBttn(col As Integer, lin As Integer, ByRef RefAppExcel As Excel.Application)

            ' Only planned cells are formatted and get task text. Any other cell only gets its
            ' border line style changed.
            If LLcPln(col, lin).Planif Then

                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * lin, PreColExc_PourYLL + col)

                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.weight = 2

                    ' The border colour follows the same ColorBttn setting as the fill, so with
                    ' task colouring the borders blend with the form colour.
                    If My.Settings.ColorBttn Then
                        .borders.Color = QlsClr.ThèmEnCours.BCoulFormYll
                    Else
                        .borders.Color = Color.Black
                    End If

                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2

                    Colorer_CelBttn(col, lin, RefAppExcel)

                End With

                ' Id_TouVa cells get no text. Concatenating with "" makes a Nothing name from
                ' NomVac write as an empty string.
                If LLcPln(col, lin).IdTask <> ClsVac.Id_TouVa Then RefAppExcel.Cells(PreLinExc_PourYLL + 2 * lin, PreColExc_PourYLL + col) = ClsVac.lstVac(LLcPln(col, lin).IdTask).NomVac & ""

            Else

                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * lin, PreColExc_PourYLL + col).Borders.LineStyle = 2

            End If

        End Sub

        Public Sub Colorer_LblExcel(iCol As Integer, iLin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * iLin, PreColExc_PourYLL + iCol)

                ' When neither VoirTotJ nor VoirTotN is set, the font is made equal to the
                ' background, so the label text is written but not visible.
                If FormYll.VoirTotJ Or FormYll.VoirTotN Then

                    If DgtRen(iLin) Then

                        .interior.color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort

                    Else

                        .interior.color = QlsClr.ThèmEnCours.BCoulFormYll
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormYll

                    End If

                    ' TypeCompt picks which labels are shown in red. Any value other than 2 to 5
                    ' keeps the theme font colour chosen just above.
                    Select Case FormYll.TypeCompt

                        Case 2

                            If JrsPln(iCol).DayOfWeek = DayOfWeek.Sunday Then .font.Color = Color.Red

                        Case 3

                            ' A day is the last of its month when the next day is the 1st; for
                            ' example, 31 January plus one day gives 1 February, so that label
                            ' turns red.
                            If JrsPln(iCol).AddDays(1).Day = 1 Then .font.Color = Color.Red

                        Case 4

                            ' With CycleMensuel, a label is red when its cell is Id_TouVa, when it
                            ' is in the last column, or when the next column's cell is Id_TouVa,
                            ' so the last cell before a break is marked. Without CycleMensuel,
                            ' only the columns just before PreColOtt and at DerColOtt are marked.
                            If CycleMensuel Then

                                If LLcPln(iCol, iLin).IdTask <> ClsVac.Id_TouVa Then

                                    ' The iCol < FinColYll test keeps the iCol + 1 lookup within
                                    ' the grid; the last column is treated as a block end and
                                    ' turned red.
                                    If iCol < FinColYll Then

                                        If LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa Then
                                            .font.Color = Color.Red
                                        Else
                                            .font.Color = Color.Black
                                        End If

                                    Else

                                        .font.Color = Color.Red

                                    End If

                                Else

                                    .font.Color = Color.Red

                                End If

                            Else

                                If iCol = ClsByc.PreColOtt - 1 Or
                                iCol = ClsByc.DerColOtt Then .font.Color = Color.Red

                            End If

                        Case 5

                            ' Same rule as the CycleMensuel branch of case 4, applied whatever
                            ' CycleMensuel holds.
                            If LLcPln(iCol, iLin).IdTask <> ClsVac.Id_TouVa Then

                                If iCol < FinColYll Then

                                    If LLcPln(iCol + 1, iLin).IdTask = ClsVac.Id_TouVa Then
                                        .font.Color = Color.Red
                                    Else
                                        .font.Color = Color.Black
                                    End If

                                Else

                                    .font.Color = Color.Red

                                End If

                            Else

                                .font.Color = Color.Red

                            End If

                    End Select

                Else

                    .font.color = .interior.color

                End If

            End With

        End Sub

        Private Sub Creer_CelLbl(col As Integer, lin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * lin, PreColExc_PourYLL + col)

                ' Colorer_LblExcel and the text copy both read FormYll without their own check, so
                ' with no FormYll the label cell is left untouched.
                If FormYll IsNot Nothing Then

                    .NumberFormat = "@"
                    .font.size = 7 + AjustFontExcel
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2

                    Colorer_LblExcel(col, lin, RefAppExcel)

                    ' The label text is copied from FormYll.LblLLC, so the sheet shows whatever
                    ' that label currently holds for the same column and line.
                    RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * lin, PreColExc_PourYLL + col) = FormYll.LblLLC(col, lin).Text

                End If

            End With

        End Sub


#End Region
    End Class
End Module
