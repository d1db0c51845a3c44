' Builds a landscape A4 PDF of the current planning grid with iTextSharp, and computes statistics
' over the same shared planning arrays. Vers_PDF reads the day columns (JrsPln, PrsPln, LLcPln),
' the names from ClsDgt and the text of labels already filled on FormYll, and writes two table
' rows for each planning line. The quota helpers combine ClsQty quotas with ClsGnt requirements
' over the selected zone PremKoyll..DernKoyll. The streak and count functions scan one line of
' LLcPln, either over that zone (SurZon) or over the cycle columns ClsByc.PreColOtt..DerColOtt
' (SurCyc). They all expect the planning arrays and the zone bounds to be filled before they are
' called.
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO

Partial Module OBase

    Partial Class Cls_YLL

        '---------------------------------------------------------------------------------------------------
        Sub Vers_PDF()

            ' Header cells and the first row of each line use FontSize; gap cells, second-row
            ' cells and the total line use the smaller FontSize_bis.
            Const FontSize As Single = 15
            Const FontSize_bis As Single = 10
            Dim Dte_DNow As Date
            Dim Element As Object
            ' Landscape A4 with 5-point margins on each side; the column sizing below takes its
            ' page width from the same rotated A4 size.
            Dim Docum = New Document(PageSize.A4.Rotate, 5, 5, 5, 5)
            Dte_DNow = Now

            Dim SaveDig = New SaveFileDialog
            ' Filter and initial folder come from shared values; DefaultExt makes the dialog add
            ' .pdf when the user types no extension.
            SaveDig.Filter = Form_AIN_PdfFilter_Txt
            SaveDig.DefaultExt = "pdf"
            SaveDig.InitialDirectory = RepDeDocPDF
            ' The default name is the first five characters of the model label plus a timestamp
            ' with second precision; Substring needs that label to have at least five characters.
            SaveDig.FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) + Dte_DNow.ToString("_yy-MM-dd_HH-mm-ss")

            Dim PremCo1 As Integer
            Dim DernCo1 As Integer

            ' SelTout exports every cycle column; otherwise only the selected zone is exported.
            ' These bounds set only the number of day columns in the table, while the statistics
            ' functions below always use the zone.
            If My.Settings.SelTout Then
                PremCo1 = ClsByc.PreColOtt
                DernCo1 = ClsByc.DerColOtt
            Else
                PremCo1 = PremKoyll
                DernCo1 = DernKoyll
            End If

            If (SaveDig.ShowDialog() = DialogResult.OK) Then
                Dim fname As String = SaveDig.FileName

                ' An existing file is not overwritten here; the user gets the cancelled message
                ' instead, because FileMode.Create below would replace it.
                If Not My.Computer.FileSystem.FileExists(fname.Trim(" ")) Then

                    Dim fs As FileStream = Nothing
                    Try
                        If String.IsNullOrEmpty(fname) Then
                            Dte_DNow = Now
                            SaveDig.FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) + Dte_DNow.ToString("_yy-MM-dd_HH-mm-ss")

                        Else
                            Dim fichier = Path.GetFileNameWithoutExtension(fname)
                            Dim Car_Lim As Integer = 15

                            If fichier.Length > Car_Lim Then
                                fichier = fichier.Substring(0, Car_Lim)
                            End If
                            ' A trailing '.pdf' in any letter case is removed, so appending '.pdf'
                            ' below never produces 'name.pdf.pdf'.
                            If fname.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then
                                fname = fname.Substring(0, fname.Length - 4)
                            End If
                        End If

                        ' GetInstance ties the document to this stream; Docum.Open must come after
                        ' it and before any Add.
                        fs = New FileStream(fname + ".pdf", FileMode.Create)

                        Dim writer As PdfWriter = PdfWriter.GetInstance(Docum, fs)

                        Docum.Open()

                        Dim ArialThinItalic As Font = FontFactory.GetFont("Helvetica", 9)
                        ' Title line: the model label, the text of the current cycle combo entry
                        ' and a full stop, centred (Alignment 1).
                        Dim Titre As New Paragraph(Form_AIN_MenuModèle_txt + "  :  " + ClsByc.CombOtText(ClsByc.IdCombOttEnCours) + ".", ArialThinItalic)
                        Titre.Alignment = 1

                        Docum.Add(Titre)
                        Dim ArialThinItalicsmall As Font = FontFactory.GetFont("Helvetica", 4)
                        ' A blank 4-point paragraph with 6 points of spacing before it separates
                        ' the title from the table.
                        Element = New Paragraph(" ", ArialThinItalicsmall) With {
                            .SpacingBefore = 6
                        }

                        Docum.Add(Element)

                        ' Make a table and add a title row.
                        With Docum
                            Dim PDF_NbDeCol As Integer
                            ' One column per exported day, plus a name column on the left and a
                            ' total column on the right; for example, days 0 to 27 give 30
                            ' columns.
                            PDF_NbDeCol = DernCo1 - PremCo1 + 1 + 2

                            'Elément tableau, apparency
                            Dim tblTemp As New PdfPTable(PDF_NbDeCol) With {
                                .WidthPercentage = 95
                            }

                            ' ajust width col
                            Dim widthTemp(PDF_NbDeCol - 1) As Single
                            widthTemp(0) = 7 ' gnt
                            widthTemp(PDF_NbDeCol - 1) = 4 'tot 
                            ' The name column gets relative weight 7 and the total column 4, so
                            ' the day columns share the remaining 89, capped at 10 each. With 28
                            ' days each day gets 89/28 ≈ 3.18; with 7 days, 89/7 ≈ 12.7 is capped
                            ' to 10.
                            Dim width_JoR As Single = (100 - 11) / (PDF_NbDeCol - 2)
                            If width_JoR > 10 Then
                                width_JoR = 10
                            End If
                            For I = 1 To PDF_NbDeCol - 2
                                widthTemp(I) = width_JoR
                            Next

                            ' Élément verticaux
                            Dim SizeP As iTextSharp.text.Rectangle = iTextSharp.text.PageSize.A4.Rotate()
                            Dim A4Width As Single = SizeP.Width
                            Dim TemW As Single
                            Dim ColuW_Gnt, ColuW_JoR, ColuW_Tot As Single

                            ' TemW is the sum of all the weights, and each weight becomes an
                            ' absolute width in points on the table, which is 95 % of the page
                            ' wide. For 7 days, TemW = 7 + 70 + 4 = 81, and the rotated A4 width
                            ' is 842 points. That gives about 69.1 points for the name column,
                            ' 98.8 per day and 39.5 for the total, which are passed to
                            ' AjustTextToCell with each cell.
                            TemW = widthTemp(0) + (PDF_NbDeCol - 2) * widthTemp(1) + widthTemp(PDF_NbDeCol - 1)

                            ColuW_Gnt = (widthTemp(0) / TemW) * A4Width * tblTemp.WidthPercentage / 100
                            ColuW_JoR = (widthTemp(1) / TemW) * A4Width * tblTemp.WidthPercentage / 100
                            ColuW_Tot = (widthTemp(PDF_NbDeCol - 1) / TemW) * A4Width * tblTemp.WidthPercentage / 100

                            ' SetWidths takes the relative weights, not the point values; the
                            ' array length must match the column count given to the PdfPTable.
                            tblTemp.SetWidths(widthTemp) 'On applique donc nos valeurs

                            ' Titre à gauche
                            Dim TexttitreGch As String
                            ' The top-left cell shows RepDeSession with a leading part as long as
                            ' Rep_RePlan removed and its last character dropped; this needs
                            ' RepDeSession to be longer than Rep_RePlan.
                            TexttitreGch = RepDeSession.Remove(0, Rep_RePlan.Length)
                            Dim titreGch As New PdfPCell(New Phrase(TexttitreGch.Substring(0, TexttitreGch.Length - 1)))
                            tblTemp.AddCell(AjustTextToCell(titreGch, writer, FontSize, FontStyle.Regular, BaseColor.BLACK, ColuW_Gnt))

                            ' Titre des jours
                            For I2 = PremCo1 To DernCo1
                                ' Uses only the first two characters of NomGnt; a shorter name is
                                ' written whole.
                                Dim titre_Col As New PdfPCell(New Phrase(Microsoft.VisualBasic.Strings.Left(ClsGnt.lstGnt(IdGnt_Col(I2)).NomGnt, 2)))
                                ' Saturday and Sunday columns are shaded light gray in this header
                                ' row and in both body rows of every line; the date row and the
                                ' total line use other colours.
                                If (JrsPln(I2).DayOfWeek = DayOfWeek.Sunday Or JrsPln(I2).DayOfWeek = DayOfWeek.Saturday) Then
                                    titre_Col.BackgroundColor = BaseColor.LightGray
                                End If
                                tblTemp.AddCell(AjustTextToCell(titre_Col, writer, FontSize, FontStyle.Regular, BaseColor.BLACK, ColuW_JoR))
                            Next
                            ' Titre des objectifs
                            Dim titre_Tot As New PdfPCell(New Phrase(Excel_Objectifs_Txt))
                            tblTemp.AddCell(AjustTextToCell(titre_Tot, writer, FontSize, FontStyle.Regular, BaseColor.BLACK, ColuW_Tot))


                            ' Lign 2
                            tblTemp.AddCell("")
                            For I2 = PremCo1 To DernCo1
                                ' Second header row: an empty corner cell, then each day as 'dd
                                ' MMM' (the month abbreviation depends on the current culture),
                                ' coloured by its PrsPln count, then an empty total cell.
                                Dim DateCellt As New PdfPCell(New Phrase(JrsPln(I2).ToString("dd MMM")))
                                ' In a ModYVoW column, pink means PrsPln holds more entries than
                                ' FacultatiMax and cyan means it holds at most that many. In other
                                ' columns, cyan means PrsPln is empty and pink means it has any
                                ' entry. For example, FacultatiMax 2 with 3 entries gives pink,
                                ' and with 2 entries gives cyan.
                                If ClsGnt.lstGnt(IdGnt_Col(I2)).ModYVoW Then
                                    If ClsGnt.lstGnt(IdGnt_Col(I2)).FacultatiMax < PrsPln(I2).Count Then
                                        DateCellt.BackgroundColor = BaseColor.PINK
                                    Else
                                        DateCellt.BackgroundColor = BaseColor.CYAN
                                    End If
                                Else
                                    If PrsPln(I2).Count = 0 Then
                                        DateCellt.BackgroundColor = BaseColor.CYAN
                                    Else
                                        DateCellt.BackgroundColor = BaseColor.PINK
                                    End If
                                End If
                                tblTemp.AddCell(AjustTextToCell(DateCellt, writer, FontSize, FontStyle.Regular, BaseColor.BLACK, ColuW_JoR))
                            Next
                            ' objectifs
                            tblTemp.AddCell("")

                            ' Each planning line adds two table rows, and each row adds exactly
                            ' PDF_NbDeCol cells (label, one per day, total). PdfPTable fills cells
                            ' left to right, so one cell more or fewer would shift every cell
                            ' after it.
                            For I = 0 To LiDYllMAx - 1
                                Dim Pnom, Jnom As String

                                ' Uses only the first initial; an empty first name gives an empty initial.
                                Pnom = Microsoft.VisualBasic.Strings.Left(ClsDgt.lstDgt(IdDgt_Lin(I)).PrenomDgt, 1)
                                Jnom = ClsDgt.lstDgt(IdDgt_Lin(I)).NomDgt
                                Dim Car_Lim As Integer = 20

                                ' Names longer than 20 characters keep their first 20. For example, a
                                ' 25-character name becomes 20 characters, and a 20-character
                                ' name stays whole.
                                If Jnom.Length > Car_Lim Then
                                    Jnom = Jnom.Substring(0, Car_Lim)
                                End If
                                ' The name is shown as the initial, a full stop, a space and the
                                ' name.
                                Dim Nomt As New PdfPCell(New Phrase(Pnom + ". " + Jnom))

                                Nomt.BackgroundColor = BaseColor.WHITE

                                ' Name and gap cells are sized with the name-column width, day
                                ' cells with the day width and totals with the total width.
                                tblTemp.AddCell(AjustTextToCell(Nomt, writer, FontSize, FontStyle.Regular, BaseColor.BLACK, ColuW_Gnt))

                                For I2 = PremCo1 To DernCo1 ' cell of LLC 
                                    With LLcPln(I2, I)
                                        ' Id_TouVa cells print nothing; any other IdTask is used
                                        ' as an index into ClsVac.lstVac, and the task name is
                                        ' printed in bold.
                                        If .IdTask = ClsVac.Id_TouVa Then
                                            Dim Valu As New PdfPCell(New Phrase(""))

                                            If (JrsPln(I2).DayOfWeek = DayOfWeek.Sunday Or JrsPln(I2).DayOfWeek = DayOfWeek.Saturday) Then
                                                Valu.BackgroundColor = BaseColor.LightGray
                                            End If
                                            tblTemp.AddCell(AjustTextToCell(Valu, writer, FontSize, FontStyle.Bold, BaseColor.BLACK, ColuW_JoR))
                                        Else
                                            Dim Valu As New PdfPCell(New Phrase(ClsVac.lstVac(.IdTask).NomVac))
                                            If (JrsPln(I2).DayOfWeek = DayOfWeek.Sunday Or JrsPln(I2).DayOfWeek = DayOfWeek.Saturday) Then
                                                Valu.BackgroundColor = BaseColor.LightGray
                                            End If

                                            tblTemp.AddCell(AjustTextToCell(Valu, writer, FontSize, FontStyle.Bold, BaseColor.BLACK, ColuW_JoR))
                                        End If
                                    End With
                                Next


                                ' The first-row total shows the line's CptVisOtt value formatted
                                ' by MnsEnString.
                                Dim Tote As New PdfPCell(New Phrase(MnsEnString(CptVisOtt(I))))

                                Tote.BackgroundColor = BaseColor.WHITE

                                tblTemp.AddCell(AjustTextToCell(Tote, writer, FontSize, FontStyle.Regular, BaseColor.BLACK, ColuW_Tot))


                                ' The gap cell opens the second row in the name column. DgtRen
                                ' chooses yellow over orange, and Zérotage chooses the label,
                                ' Excel_Ecart_Rel_Txt or Excel_Ecart_Txt. Every branch prints
                                ' EcarDe_VisOtt with its sign flipped, so a stored 30 is printed
                                ' as MnsEnString(-30).
                                If DgtRen(I) Then
                                    'Ecart par participant par rapport au temp requis
                                    If Zérotage Then ' Ecart par participant par rapport au temp requis
                                        Dim EcaTr As New PdfPCell(New Phrase(Excel_Ecart_Rel_Txt + " =  " + MnsEnString(-EcarDe_VisOtt(I))))
                                        EcaTr.BackgroundColor = BaseColor.YELLOW
                                        tblTemp.AddCell(AjustTextToCell(EcaTr, writer, FontSize_bis, FontStyle.Regular, BaseColor.BLACK, ColuW_Gnt))


                                    Else ' Cumule des ecart entre PrsPln et VisOtt ' Les objectifs comulés

                                        Dim EcaTr As New PdfPCell(New Phrase(Excel_Ecart_Txt + " =  " + MnsEnString(-EcarDe_VisOtt(I))))
                                        EcaTr.BackgroundColor = BaseColor.YELLOW
                                        tblTemp.AddCell(AjustTextToCell(EcaTr, writer, FontSize_bis, FontStyle.Regular, BaseColor.BLACK, ColuW_Gnt))

                                    End If

                                Else
                                    If Zérotage Then ' Ecart par participant par rapport au temp requis

                                        Dim EcaTr As New PdfPCell(New Phrase(Excel_Ecart_Rel_Txt + " =  " + MnsEnString(-EcarDe_VisOtt(I))))
                                        EcaTr.BackgroundColor = BaseColor.ORANGE
                                        tblTemp.AddCell(AjustTextToCell(EcaTr, writer, FontSize_bis, FontStyle.Regular, BaseColor.BLACK, ColuW_Gnt))

                                    Else ' Cumule des ecart entre PrsPln et VisOtt ' Les objectifs comulés

                                        Dim EcaTr As New PdfPCell(New Phrase(Excel_Ecart_Txt + " =  " + MnsEnString(-EcarDe_VisOtt(I))))
                                        EcaTr.BackgroundColor = BaseColor.ORANGE
                                        tblTemp.AddCell(AjustTextToCell(EcaTr, writer, FontSize_bis, FontStyle.Regular, BaseColor.BLACK, ColuW_Gnt))

                                    End If

                                End If

                                ' lign 2 objectifs
                                For I2 = PremCo1 To DernCo1

                                    ' Second-row day cells copy the text of the on-screen label
                                    ' for the same day and line, in the colour from Coul_LblPDF,
                                    ' so those FormYll labels must already be filled for every
                                    ' exported column.
                                    Dim Valu As New PdfPCell(New Phrase(FormYll.LblLLC(I2, I).Text))
                                    If (JrsPln(I2).DayOfWeek = DayOfWeek.Sunday Or JrsPln(I2).DayOfWeek = DayOfWeek.Saturday) Then
                                        Valu.BackgroundColor = BaseColor.LightGray
                                    End If
                                    tblTemp.AddCell(AjustTextToCell(Valu, writer, FontSize_bis, FontStyle.Regular, Coul_LblPDF(I2, I), ColuW_JoR))

                                Next
                                ' Ligne 2 Tot
                                If DgtRen(I) Then
                                    Dim Valu As New PdfPCell(New Phrase(MnsEnString(Cpt_AttOtt(I))))
                                    Valu.BackgroundColor = BaseColor.YELLOW
                                    tblTemp.AddCell(AjustTextToCell(Valu, writer, FontSize_bis, FontStyle.Regular, BaseColor.BLACK, ColuW_Tot))
                                Else
                                    Dim Valu As New PdfPCell(New Phrase(MnsEnString(Cpt_AttOtt(I))))
                                    Valu.BackgroundColor = BaseColor.ORANGE
                                    tblTemp.AddCell(AjustTextToCell(Valu, writer, FontSize_bis, FontStyle.Regular, BaseColor.BLACK, ColuW_Tot))

                                End If

                            Next

                            ' Ligne Tot
                            Dim LiTot As New PdfPCell(New Phrase(COMForm_Total_Txt + " =  " + Lbl_EcarTot))
                            ' Total line: the overall gap text Lbl_EcarTot in the name column,
                            ' then each day's FormYll.LblTot text coloured pink or cyan by the
                            ' same rule as the date row, and an empty cell to finish the row.
                            tblTemp.AddCell(AjustTextToCell(LiTot, writer, FontSize_bis, FontStyle.Regular, BaseColor.BLACK, ColuW_Gnt))

                            For I2 = PremCo1 To DernCo1
                                Dim valu_Tot As New PdfPCell(New Phrase(FormYll.LblTot(I2).Text))

                                If ClsGnt.lstGnt(IdGnt_Col(I2)).ModYVoW Then
                                    If ClsGnt.lstGnt(IdGnt_Col(I2)).FacultatiMax < PrsPln(I2).Count Then
                                        valu_Tot.BackgroundColor = BaseColor.PINK
                                    Else
                                        valu_Tot.BackgroundColor = BaseColor.CYAN
                                    End If
                                Else
                                    If PrsPln(I2).Count = 0 Then
                                        valu_Tot.BackgroundColor = BaseColor.CYAN
                                    Else
                                        valu_Tot.BackgroundColor = BaseColor.PINK
                                    End If
                                End If
                                tblTemp.AddCell(AjustTextToCell(valu_Tot, writer, FontSize, FontStyle.Regular, BaseColor.BLACK, ColuW_JoR))
                            Next
                            ' liaison Tot
                            tblTemp.AddCell("")

                            ' Insert the table.
                            .Add(tblTemp)
                        End With

                        ' The document is closed only on this path, which completes the PDF; any
                        ' exception goes to the handler instead.
                        Docum.Close()

                    Catch err As Exception
                        ' Any failure while building the PDF disposes the stream if it was opened
                        ' and shows a generic conversion error.
                        If fs IsNot Nothing Then fs.Dispose()
                        MonDial_Ok(FormANT_Bttn_Che_v1_Txt + ".", Form_AIN_ConversERROR, "", Ico_ExclamaRouge)
                    End Try
                Else
                    ' Shown when the chosen file already exists.
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)

                End If

            End If

        End Sub

        '---------------------------------------------------------------------------------------------------
        Sub Init_QuotaList()

            ' Rebuilds both lists so that position K matches ClsQty.LstQuo(K); clearing first
            ' keeps repeated calls from appending duplicates.
            LstQuotaMin.Clear()
            LstQuotaMax.Clear()
            For K = 0 To ClsQty.LstQuo.Count - 1

                ' Quotas are read at index DernKoyll - PremKoyll, the zone length minus one, so a
                ' 7-column zone reads index 6.
                LstQuotaMin.Add(ClsQty.LstQuo(K).QuotaMin(DernKoyll - PremKoyll))
                LstQuotaMax.Add(ClsQty.LstQuo(K).QuotaMax(DernKoyll - PremKoyll))

            Next
        End Sub

        '---------------------------------------------------------------------------------------------------
        Sub Init_StatOfTask()

            ' StatOfTask gets one zero for each ClsVac.lstVac entry so it can be indexed by
            ' IdTask. Afterwards each slot holds how many zone cells, over all lines, carry that
            ' task. Id_TouVa cells are not counted, and every other IdTask must be below
            ' lstVac.Count.
            StatOfTask.Clear()
            For K = 0 To ClsVac.lstVac.Count - 1

                StatOfTask.Add(0)

            Next

            For K = PremKoyll To DernKoyll
                For J = 0 To LiDYllMax - 1
                    With LLcPln(K, J)
                        If .IdTask <> ClsVac.Id_TouVa Then
                            StatOfTask(.IdTask) = StatOfTask(.IdTask) + 1

                        End If
                    End With

                Next

            Next

        End Sub
        '---------------------------------------------------------------------------------------------------
        Function QuotaMinTrop() As Boolean
            Dim SumeQuotaMin As Integer
            Dim IdApT As Integer

            SumeQuotaMin = 0
            ' Returns False without computing anything when OptyQuotaMin is off.
            QuotaMinTrop = False
            If Not My.Settings.OptyQuotaMin Then
                Exit Function
            End If

            ' Sums the minimum quotas of entries 0..RangDerAct, mapped to quota positions through
            ' IdAptDansLstVac, at the same zone-length index as Init_QuotaList.
            For K = 0 To ClsVac.RangDerAct

                IdApT = ClsVac.IdAptDansLstVac(K)
                SumeQuotaMin = SumeQuotaMin + ClsQty.LstQuo(IdApT).QuotaMin(DernKoyll - PremKoyll)

            Next

            ' True when the zone has fewer cells than the quotas require. For example, 5 lines
            ' over 7 columns give 35 cells, so a minimum total of 36 returns True and 35 returns
            ' False.
            If LiDYllMax * (DernKoyll - PremKoyll + 1) < SumeQuotaMin Then
                QuotaMinTrop = True
            End If

        End Function
        '---------------------------------------------------------------------------------------------------
        Function EcartQuotaMax() As Integer
            Dim IpT As Integer
            Dim DosReqE As Integer
            Dim QuotaMax As Integer

            ' calcule Dos Reserve
            DosReqE = 0
            ' Requirement over the zone: each column adds the NbrDeReq of its ClsGnt entry, and a
            ' ModYVoW column subtracts its FacultatiMax.
            For I2 = PremKoyll To DernKoyll

                DosReqE = DosReqE + ClsGnt.lstGnt(IdGnt_Col(I2)).NbrDeReq
                If ClsGnt.lstGnt(IdGnt_Col(I2)).ModYVoW Then
                    DosReqE = DosReqE - ClsGnt.lstGnt(IdGnt_Col(I2)).FacultatiMax

                End If

            Next

            ' Calcule QuotaMax Disponible
            QuotaMax = 0
            For K = 0 To ClsVac.RangDerAct

                IpT = ClsVac.IdAptDansLstVac(K)
                QuotaMax = QuotaMax + ClsQty.LstQuo(IpT).QuotaMax(DernKoyll - PremKoyll)

            Next

            ' A positive result means the maximum quotas exceed the requirement. For example,
            ' three columns with NbrDeReq 4, one of them ModYVoW with FacultatiMax 1, give 11;
            ' quotas summing to 13 return 2, and quotas summing to 9 return -2.
            EcartQuotaMax = QuotaMax - DosReqE

        End Function
        '---------------------------------------------------------------------------------------------------
        Function EcartQuotaMin() As Integer
            Dim IpT As Integer
            Dim DosReqE As Integer
            Dim QuotaMin As Integer

            ' calcule Dos Reserve
            DosReqE = 0
            ' The requirement is built as in EcartQuotaMax, except that ModYVoW columns subtract
            ' FacultatiMin.
            For I2 = PremKoyll To DernKoyll

                DosReqE = DosReqE + ClsGnt.lstGnt(IdGnt_Col(I2)).NbrDeReq
                If ClsGnt.lstGnt(IdGnt_Col(I2)).ModYVoW Then
                    DosReqE = DosReqE - ClsGnt.lstGnt(IdGnt_Col(I2)).FacultatiMin
                End If

            Next

            ' Calcule QuotaMin Disponible
            QuotaMin = 0
            For K = 0 To ClsVac.RangDerAct

                IpT = ClsVac.IdAptDansLstVac(K)
                QuotaMin = QuotaMin + ClsQty.LstQuo(IpT).QuotaMin(DernKoyll - PremKoyll)

            Next

            ' Minimum quotas minus the requirement; a negative value means the minimums do not
            ' reach it.
            EcartQuotaMin = QuotaMin - DosReqE

        End Function
        '---------------------------------------------------------------------------------------------------
        Function MaxDeTouVa_SurCyc(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer
            Dim ColFin As Integer

            CouMAx = 0
            CouMEnCou = 0
            ' In a cyclic model the scan goes 7 columns past the cycle end, so LLcPln must hold
            ' those columns; a run that continues into them is counted with them.
            If ModèleCyclique Then
                ColFin = ClsByc.DerColOtt + 7
            Else
                ColFin = ClsByc.DerColOtt
            End If

            For col1 = ClsByc.PreColOtt To ColFin

                ' Finds the longest run of Id_TouVa cells on line Lin. The current run is compared
                ' with the best whenever another task breaks it, and once more after the loop for
                ' a run that reaches the last column. For example, T T X T T T, where T is
                ' Id_TouVa, gives 3.
                If LLcPln(col1, Lin).IdTask = ClsVac.Id_TouVa Then
                    CouMEnCou = CouMEnCou + 1
                Else
                    If CouMEnCou > CouMAx Then CouMAx = CouMEnCou
                    CouMEnCou = 0
                End If

            Next

            If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            MaxDeTouVa_SurCyc = CouMAx

        End Function
        '---------------------------------------------------------------------------------------------------
        Function MaxDeTouVa_SurZon(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer

            CouMAx = 0
            CouMEnCou = 0

            ' Same longest-run count limited to the zone, with no extension; it gives 0 when the
            ' line has no Id_TouVa cell there.
            For col1 = PremKoyll To DernKoyll

                If LLcPln(col1, Lin).IdTask = ClsVac.Id_TouVa Then
                    CouMEnCou = CouMEnCou + 1
                Else
                    If CouMEnCou > CouMAx Then CouMAx = CouMEnCou
                    CouMEnCou = 0
                End If

            Next

            If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            MaxDeTouVa_SurZon = CouMAx

        End Function
        '---------------------------------------------------------------------------------------------------
        Function MaxDeWELC_SurZon(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer
            Dim PremC As Integer
            Dim DernC As Integer
            CouMAx = 0
            CouMEnCou = 0
            ' The range is widened so that weekends cut by the zone are read whole. A zone
            ' starting on a Sunday also reads the Saturday before, and one ending on a Saturday
            ' also reads the Sunday after, so JrsPln and LLcPln must hold those columns.
            If JrsPln(PremKoyll).DayOfWeek = DayOfWeek.Sunday Then
                PremC = PremKoyll - 1
            Else
                PremC = PremKoyll
            End If
            If JrsPln(DernKoyll).DayOfWeek = DayOfWeek.Saturday Then
                DernC = DernKoyll + 1
            Else
                DernC = DernKoyll
            End If

            For col1 = PremC To DernC

                ' Finds the longest run of free weekends. With FullWE, a Saturday planned with a
                ' task other than Id_TouVa ends the run and the index jumps to the Monday. The
                ' Sunday check below then skips that weekend, and the loop resumes on the Tuesday.
                If JrsPln(col1).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = 0
                            col1 = col1 + 2
                        End If
                    End With
                End If

                ' Only Sundays add to the count. A free Sunday (not planned, or Id_TouVa) adds one
                ' weekend, and a worked Sunday resets the run. For example, free, free, worked,
                ' free Sundays give 2.
                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = 0
                        Else
                            CouMEnCou = CouMEnCou + 1
                        End If
                    End With
                End If

                ' Checked on every column, so the best run is kept before any later reset.
                If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            Next
            MaxDeWELC_SurZon = CouMAx
        End Function

        '---------------------------------------------------------------------------------------------------
        Function MaxDeWELC_SurCyc(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer

            CouMAx = 0
            CouMEnCou = 0
            ' Same free-weekend run as MaxDeWELC_SurZon, but over the cycle columns and without
            ' widening the range at either end.
            For col1 = ClsByc.PreColOtt To ClsByc.DerColOtt

                If JrsPln(col1).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = 0
                            col1 = col1 + 2
                        End If
                    End With
                End If

                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = 0
                        Else
                            CouMEnCou = CouMEnCou + 1
                        End If
                    End With
                End If


                If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            Next
            MaxDeWELC_SurCyc = CouMAx
        End Function
        '---------------------------------------------------------------------------------------------------
        Function MaxDeWECT_SurZon(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer
            Dim PremC As Integer
            Dim DernC As Integer

            CouMAx = 0
            CouMEnCou = 0

            If JrsPln(PremKoyll).DayOfWeek = DayOfWeek.Sunday Then
                PremC = PremKoyll - 1
            Else
                PremC = PremKoyll
            End If
            If JrsPln(DernKoyll).DayOfWeek = DayOfWeek.Saturday Then
                DernC = DernKoyll + 1
            Else
                DernC = DernKoyll
            End If

            ' Mirror of MaxDeWELC_SurZon that finds the longest run of worked weekends. With
            ' FullWE, a worked Saturday adds one and jumps to the Monday, so that weekend counts
            ' once whatever its Sunday holds. Otherwise, a worked Sunday adds one and a free
            ' Sunday resets the run; for example, worked, worked, free, worked gives 2.
            For col1 = PremC To DernC

                If JrsPln(col1).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = CouMEnCou + 1
                            col1 = col1 + 2
                        End If
                    End With
                End If

                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = CouMEnCou + 1
                        Else
                            CouMEnCou = 0
                        End If
                    End With
                End If

                If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            Next
            MaxDeWECT_SurZon = CouMAx
        End Function
        '---------------------------------------------------------------------------------------------------
        Function MaxDeWECT_SurCyc(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer

            CouMAx = 0
            CouMEnCou = 0

            ' Same worked-weekend run over the cycle columns, without widening the range.
            For col1 = ClsByc.PreColOtt To ClsByc.DerColOtt

                If JrsPln(col1).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = CouMEnCou + 1
                            col1 = col1 + 2
                        End If
                    End With
                End If

                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouMEnCou = CouMEnCou + 1
                        Else
                            CouMEnCou = 0
                        End If
                    End With
                End If

                If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            Next
            MaxDeWECT_SurCyc = CouMAx
        End Function
        '---------------------------------------------------------------------------------------------------
        Function MinHeb_SurZon(Lin As Integer) As Integer
            Dim HebMin As Integer
            Dim Heb As Integer

            ' 4320 is the start value for the minimum; if no Sunday lowers it, the function
            ' returns -1.
            HebMin = 4320 ' un an de dimache a enchainement
            For col1 = PremKoyll To DernKoyll
                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    ' For each Sunday, the weekly figure is the change in ComptT over the 7
                    ' columns ending there, plus the HTReport of the task a week earlier, minus
                    ' that of the current task. For example, ComptT 100 now and 60 a week before,
                    ' with HTReport 5 then and 8 now, gives 100 - 60 + 5 - 8 = 37. Column col1 - 7
                    ' must exist in LLcPln.
                    Heb = LLcPln(col1, Lin).ComptT - LLcPln(col1 - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(col1 - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(col1, Lin).IdTask).HTReport

                    If Heb < HebMin Then HebMin = Heb
                End If

            Next

            ' A zone with no Sunday returns -1, and so does a minimum of exactly 4320.
            Return If(HebMin = 4320, -1, HebMin)

        End Function
        '---------------------------------------------------------------------------------------------------
        Function MinHeb_SurCyc(Lin As Integer) As Integer
            Dim HebMin As Integer
            Dim Heb As Integer

            HebMin = 4320 ' un an de dimache a enchainement
            For col1 = ClsByc.PreColOtt To ClsByc.DerColOtt
                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    Heb = LLcPln(col1, Lin).ComptT - LLcPln(col1 - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(col1 - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(col1, Lin).IdTask).HTReport
                    If Heb < HebMin Then HebMin = Heb
                End If

            Next

            ' Same weekly minimum over the cycle columns, but with no Sunday this version returns
            ' 0 rather than the -1 of MinHeb_SurZon.
            Return If(HebMin = 4320, 0, HebMin)

        End Function
        '---------------------------------------------------------------------------------------------------
        Function NbrDeWET_SurCyc(Lin As Integer) As Integer
            Dim CouET As Integer
            Dim Col11 As Integer
            Dim Col22 As Integer

            CouET = 0
            Col11 = ClsByc.PreColOtt
            Col22 = ClsByc.DerColOtt

            ' Counts worked weekends over the cycle, each at most once. With FullWE, a worked
            ' Saturday counts and the scan jumps past its Sunday; otherwise, a Sunday planned with
            ' a task other than Id_TouVa counts. Free weekends reset nothing here, unlike the run
            ' counts in MaxDeWECT.
            For col1 = Col11 To Col22

                If JrsPln(col1).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouET = CouET + 1
                            col1 = col1 + 2
                        End If
                    End With
                End If

                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouET = CouET + 1
                        End If
                    End With
                End If

            Next
            NbrDeWET_SurCyc = CouET
        End Function

        '---------------------------------------------------------------------------------------------------
        Function NbrDeWET_SurZon(Lin As Integer) As Integer
            Dim CouET As Integer

            CouET = 0

            ' Same count over the zone; unlike the MaxDeWELC and MaxDeWECT zone versions, the
            ' range is not widened to the Saturday before or the Sunday after.
            For col1 = PremKoyll To DernKoyll

                If JrsPln(col1).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouET = CouET + 1
                            col1 = col1 + 2
                        End If
                    End With
                End If

                If JrsPln(col1).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(col1, Lin)
                        If .Planif And .IdTask <> ClsVac.Id_TouVa Then
                            CouET = CouET + 1
                        End If
                    End With
                End If

            Next
            NbrDeWET_SurZon = CouET
        End Function


        '---------------------------------------------------------------------------------------------------
        Function MaxVacConsec_SurCyc(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer
            Dim ColFin As Integer

            CouMAx = 0
            CouMEnCou = 0
            ' The cyclic model again reads 7 extra columns after the cycle end.
            If ModèleCyclique Then
                ColFin = ClsByc.DerColOtt + 7
            Else
                ColFin = ClsByc.DerColOtt
            End If

            For col1 = ClsByc.PreColOtt To ColFin

                ' Finds the longest run of cells that are planned and hold a task other than
                ' Id_TouVa; an unplanned cell breaks the run too. For example, tasks on four
                ' columns, one unplanned column, then tasks on two more give 4.
                If LLcPln(col1, Lin).IdTask <> ClsVac.Id_TouVa And LLcPln(col1, Lin).Planif Then
                    CouMEnCou = CouMEnCou + 1
                Else
                    If CouMEnCou > CouMAx Then CouMAx = CouMEnCou
                    CouMEnCou = 0
                End If

            Next

            If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            MaxVacConsec_SurCyc = CouMAx

        End Function
        '---------------------------------------------------------------------------------------------------
        Function MaxVacConsec_SurZon(Lin As Integer) As Integer
            Dim CouMAx As Integer
            Dim CouMEnCou As Integer

            CouMAx = 0
            CouMEnCou = 0

            ' Same run count over the zone, with no extension past DernKoyll.
            For col1 = PremKoyll To DernKoyll

                If LLcPln(col1, Lin).IdTask <> ClsVac.Id_TouVa And LLcPln(col1, Lin).Planif Then
                    CouMEnCou = CouMEnCou + 1
                Else
                    If CouMEnCou > CouMAx Then CouMAx = CouMEnCou
                    CouMEnCou = 0
                End If

            Next

            If CouMEnCou > CouMAx Then CouMAx = CouMEnCou

            MaxVacConsec_SurZon = CouMAx

        End Function
    End Class

End Module
