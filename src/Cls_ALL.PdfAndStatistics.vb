' Exports the planning grid to a landscape PDF table and computes per-line and per-zone statistics
' over the same grid. The shared state is the cell grid LLcPln(Col, Lin), the per-column dates
' JrsPln, LiDAllMax lines, and two column ranges: PremKoall..DernKoall (the "Zon" functions) and
' ClsBlp.PreColOtt..DerColOtt (the "Cyc" functions). Init_QuotaList and Init_StatOfTask clear and
' rebuild their lists on every call, so they can be rerun after the grid changes. Several
' functions read ComptT from earlier columns (Col - 1, Col - 7, col - jr), so those columns must
' exist before the start of the scanned range.
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Partial Module OBase


    Partial Public Class Cls_ALL



        ''' <summary>
        ''' Asks for a file name, then writes one table: two header rows, two rows per line, and a
        ''' totals row. Each row has one label column, one column per shown day and one last column.
        ''' Cells fill the table left to right, so every row must get exactly NbrCol cells. One
        ''' missing or extra cell would shift every later cell.
        ''' </summary>
        Public Sub Vers_PDF()
            ' Mrg goes to AjustTextToCell for header, name and task cells. MrgLbl goes to it for
            ' deviation, label and total cells.
            Dim Mrg As Single = 15
            Dim MrgLbl As Single = 10
            Dim rawdata As DateTime = Now
            Dim fic As String
            ' A4 turned to landscape, with a 5-point margin on each side.
            Dim doc As New Document(PageSize.A4.Rotate, 5, 5, 5, 5)

            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.Filter = Form_AIN_PdfFilter_Txt
            saveFileDialog1.DefaultExt = "pdf"
            saveFileDialog1.InitialDirectory = RepDeDocPDF
            ' The default name is the first four characters of the menu text plus a time stamp in
            ' the "_yy-MM-dd_HH-mm-ss" form. The menu text must have at least four characters, or
            ' Substring throws.
            saveFileDialog1.FileName = Form_AIN_MenuPlanning_txt.Substring(0, 4) & rawdata.ToString("_yy-MM-dd_HH-mm-ss")

            Dim PColAVisu As Int32
            Dim DColAVisu As Int32


            ' With SelTout set, the displayed cycle columns are exported. Otherwise the whole zone
            ' PremKoall..DernKoall is exported.
            If My.Settings.SelTout Then
                PColAVisu = ClsBlp.PreColOtt
                DColAVisu = ClsBlp.DerColOtt
            Else
                PColAVisu = PremKoall
                DColAVisu = DernKoall
            End If

            If (saveFileDialog1.ShowDialog() = DialogResult.OK) Then
                fic = saveFileDialog1.FileName
                ' An existing file is never overwritten here. The user instead gets the
                ' cancelled-copy message at the end.
                If Not My.Computer.FileSystem.FileExists(fic.Trim(" "c)) Then
                    Dim fs As System.IO.FileStream = Nothing
                    Try
                        If String.IsNullOrEmpty(fic) Then
                            rawdata = Now
                            saveFileDialog1.FileName = Form_AIN_MenuPlanning_txt.Substring(0, 4) & rawdata.ToString("_yy-MM-dd_HH-mm-ss")
                        Else
                            Dim FN_WE As String = System.IO.Path.GetFileNameWithoutExtension(fic)
                            If FN_WE.Length > 15 Then
                                FN_WE = FN_WE.Substring(0, 15)
                            End If

                            ' The comparison ignores case. The extension is removed here and
                            ' added back when the stream is created, so the file always ends in
                            ' ".pdf".
                            If fic.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then
                                fic = fic.Substring(0, fic.Length - 4)
                            End If
                        End If

                        ' FileMode.Create makes the file, or truncates it if it exists.
                        fs = New System.IO.FileStream(fic & ".pdf", System.IO.FileMode.Create)
                        ' The writer binds doc to the stream and is passed to every
                        ' AjustTextToCell call.
                        Dim writer As PdfWriter = PdfWriter.GetInstance(doc, fs)   '  Création d'un écrivain 

                        ' The document must be open before any Add call.
                        doc.Open()

                        ' -------------------------------- Titre --------------------------------------    
                        Dim MonFond As iTextSharp.text.Font = FontFactory.GetFont("Helvetica", 9)

                        Dim ThisCom As New Paragraph(Form_AIN_MenuPlanning_txt & "  :  " & ClsBlp.CombOtText(ClsBlp.IdCombOttEnCours) & ".", MonFond)
                        ThisCom.Alignment = Element.ALIGN_CENTER

                        doc.Add(ThisCom)

                        Dim MonFond4 As iTextSharp.text.Font = FontFactory.GetFont("Helvetica", 4)
                        ' A blank 4-point paragraph with 6 points before it spaces the title from
                        ' the table.
                        doc.Add(New Paragraph(" ", MonFond4) With {.SpacingBefore = 6})

                        ' --------------------------------- Création du tableau --------------------------------------                          
                        Dim NbrCol As Int32 = DColAVisu - PColAVisu + 1 + 2
                        ' One column per shown day, plus the name/label column and the last
                        ' objective/total column. For example, 31 days give 33 columns.
                        Dim table As New PdfPTable(NbrCol)
                        table.WidthPercentage = 95

                        ' Spécification de la largeur des colonnes
                        Dim colWidths() As Single = New Single(NbrCol - 1) {}
                        ' These widths are relative. SetWidths scales them so the columns fill 95
                        ' % of the page width.
                        colWidths(0) = 7
                        colWidths(NbrCol - 1) = 4
                        ' The day columns share 89 relative units, capped at 10 each. With 31 days
                        ' each gets 89 / 31 ≈ 2.87. With 5 days, 17.8 is capped to 10, so the
                        ' first and last columns get a larger share after scaling.
                        Dim FSC As Single = 89.0F / (NbrCol - 2)
                        If (FSC > 10) Then
                            FSC = 10
                        End If
                        For I As Integer = 1 To NbrCol - 2
                            colWidths(I) = FSC
                        Next

                        Dim WD_Doc As Single = doc.PageSize.Width
                        ' nbr is the sum of all relative widths. WDC1 turns the first column's
                        ' share into points. On an A4 landscape page (842 points wide) with 31
                        ' days, nbr ≈ 100, so WDC1 ≈ 7 / 100 × 842 × 0.95 ≈ 56.
                        Dim nbr As Single = colWidths(0) + (NbrCol - 2) * colWidths(1) + colWidths(NbrCol - 1)
                        Dim WDC1 As Single = (colWidths(0) / nbr) * WD_Doc * table.WidthPercentage / 100
                        ' From here on FSC holds a day-column width in points, no longer a
                        ' relative width. With 31 days, nbr ≈ 7 + 31 × 2.87 + 4 ≈ 100, so FSC ≈
                        ' 2.87 / 100 × page width × 0.95.
                        FSC = (colWidths(1) / nbr) * WD_Doc * table.WidthPercentage / 100
                        ' WDC2 is the point width of the last column. It is computed the same way
                        ' from its relative width of 4.
                        Dim WDC2 As Single = (colWidths(NbrCol - 1) / nbr) * WD_Doc * table.WidthPercentage / 100

                        table.SetWidths(colWidths)
                        ' Removes as many leading characters as Rep_RePlan has. RepDeSession must
                        ' be at least that long, and the result must not be empty, because the
                        ' next line drops its last character.
                        Dim DebNomFic As String = RepDeSession.Remove(0, Rep_RePlan.Length)

                        Dim titreGch As New PdfPCell(New Phrase(DebNomFic.Substring(0, DebNomFic.Length - 1)))
                        ' Top-left cell of the first header row.
                        table.AddCell(AjustTextToCell(titreGch, writer, Mrg, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC1))


                        ' First header row: one cell per day, with the first two characters of the
                        ' column's NomGnt.
                        For Col As Int32 = PColAVisu To DColAVisu


                            ' Only the first two characters of the name are shown; a shorter name is
                            ' shown whole. Any exception inside the Try ends in the conversion-error
                            ' dialog.
                            Dim PLC As New PdfPCell(New Phrase(Microsoft.VisualBasic.Strings.Left(ClsGnt.lstGnt(IdGnt_Col(Col)).NomGnt, 2)))
                            ' Saturday and Sunday columns are shaded light gray, here and in every
                            ' day cell below.
                            If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Or JrsPln(Col).DayOfWeek = DayOfWeek.Saturday Then
                                PLC.BackgroundColor = BaseColor.LightGray
                            End If

                            table.AddCell(AjustTextToCell(PLC, writer, Mrg, System.Drawing.FontStyle.Regular, BaseColor.BLACK, FSC))

                        Next


                        ' Closes the first header row in the last column.
                        Dim LC As New PdfPCell(New Phrase(Excel_Objectifs_Txt))
                        table.AddCell(AjustTextToCell(LC, writer, Mrg, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC2))
                        ' An empty cell opens the second header row under the top-left cell, so
                        ' the dates line up with the day columns.
                        table.AddCell("")

                        For Col As Int32 = PColAVisu To DColAVisu
                            ' Date cells are colored by the column's PrsPln count. For ModAVoW
                            ' columns the cell is pink only when the count exceeds FacultatiMax;
                            ' for example, FacultatiMax 2 and a count of 3 give pink. For other
                            ' columns any nonzero count gives pink and zero gives cyan.
                            Dim PLC As New PdfPCell(New Phrase(JrsPln(Col).ToString("dd MMM")))
                            If ClsGnt.lstGnt(IdGnt_Col(Col)).ModAVoW Then
                                If ClsGnt.lstGnt(IdGnt_Col(Col)).FacultatiMax < PrsPln(Col).Count Then
                                    PLC.BackgroundColor = BaseColor.PINK
                                Else
                                    PLC.BackgroundColor = BaseColor.CYAN
                                End If
                            Else
                                If PrsPln(Col).Count = 0 Then
                                    PLC.BackgroundColor = BaseColor.CYAN
                                Else
                                    PLC.BackgroundColor = BaseColor.PINK
                                End If
                            End If
                            table.AddCell(AjustTextToCell(PLC, writer, Mrg, System.Drawing.FontStyle.Regular, BaseColor.BLACK, FSC))

                        Next

                        ' Fills the last column of the second header row.
                        table.AddCell("")

                        ' Each line adds two full rows: one with the name and tasks, one with the
                        ' deviation and labels.
                        For Lin As Int32 = 0 To (LiDAllMax - 1)
                            ' Shows the first-name initial, a period and the surname, for example
                            ' "J. Smith".
                            Dim P As String = Microsoft.VisualBasic.Strings.Left(ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt, 1)
                            Dim N As String = ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
                            ' Names longer than 20 characters are cut to 20.
                            If N.Length > 20 Then
                                N = N.Substring(0, 20)
                            End If
                            Dim PLC As New PdfPCell(New Phrase(P & ". " & N))
                            PLC.BackgroundColor = BaseColor.WHITE
                            table.AddCell(AjustTextToCell(PLC, writer, Mrg, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC1))

                            For Col As Int32 = PColAVisu To DColAVisu

                                ' Cells holding Id_TouVa stay empty. Any other task shows its
                                ' NomVac in bold.
                                With LLcPln(Col, Lin)
                                    If .IdTask = ClsVac.Id_TouVa Then
                                        Dim plcV As New PdfPCell(New Phrase(""))
                                        If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Or JrsPln(Col).DayOfWeek = DayOfWeek.Saturday Then
                                            plcV.BackgroundColor = BaseColor.LightGray
                                        End If
                                        table.AddCell(AjustTextToCell(plcV, writer, Mrg, System.Drawing.FontStyle.Bold, BaseColor.BLACK, FSC))
                                    Else
                                        Dim plcV As New PdfPCell(New Phrase(ClsVac.lstVac(.IdTask).NomVac))
                                        If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Or JrsPln(Col).DayOfWeek = DayOfWeek.Saturday Then
                                            plcV.BackgroundColor = BaseColor.LightGray
                                        End If
                                        table.AddCell(AjustTextToCell(plcV, writer, Mrg, System.Drawing.FontStyle.Bold, BaseColor.BLACK, FSC))
                                    End If
                                End With

                            Next

                            ' The last column of the task row shows CptVisOtt, formatted by
                            ' MnsEnString.
                            Dim plcTC As New PdfPCell(New Phrase(MnsEnString(CptVisOtt(Lin))))
                            plcTC.BackgroundColor = BaseColor.WHITE
                            table.AddCell(AjustTextToCell(plcTC, writer, Mrg, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC2))

                            ' DgtRen(Lin) chooses yellow or orange; Zérotage chooses the relative
                            ' or plain deviation label. The deviation is negated before
                            ' formatting, so a stored value of 30 is printed from -30.
                            If DgtRen(Lin) Then
                                If Zérotage Then
                                    Dim plcE As New PdfPCell(New Phrase(Excel_Ecart_Rel_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))))
                                    plcE.BackgroundColor = BaseColor.YELLOW
                                    table.AddCell(AjustTextToCell(plcE, writer, MrgLbl, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC1))
                                Else
                                    Dim plcE As New PdfPCell(New Phrase(Excel_Ecart_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))))
                                    plcE.BackgroundColor = BaseColor.YELLOW
                                    table.AddCell(AjustTextToCell(plcE, writer, MrgLbl, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC1))
                                End If
                            Else
                                If Zérotage Then
                                    Dim plcE As New PdfPCell(New Phrase(Excel_Ecart_Rel_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))))
                                    plcE.BackgroundColor = BaseColor.ORANGE
                                    table.AddCell(AjustTextToCell(plcE, writer, MrgLbl, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC1))
                                Else
                                    Dim plcE As New PdfPCell(New Phrase(Excel_Ecart_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))))
                                    plcE.BackgroundColor = BaseColor.ORANGE
                                    table.AddCell(AjustTextToCell(plcE, writer, MrgLbl, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC1))
                                End If
                            End If

                            For Col As Int32 = PColAVisu To DColAVisu
                                ' The label row copies the text already shown in the form's LblLLC
                                ' label for the same cell. Its color comes from Coul_LblPDF.
                                Dim PLS As New PdfPCell(New Phrase(FormAll.LblLLC(Col, Lin).Text))
                                If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Or JrsPln(Col).DayOfWeek = DayOfWeek.Saturday Then
                                    PLS.BackgroundColor = BaseColor.LightGray
                                End If
                                table.AddCell(AjustTextToCell(PLS, writer, MrgLbl, System.Drawing.FontStyle.Regular, Coul_LblPDF(Col, Lin), FSC))
                            Next


                            ' The attendance total uses the same yellow/orange rule as the
                            ' deviation cell of this line.
                            If DgtRen(Lin) Then
                                Dim plcA As New PdfPCell(New Phrase(MnsEnString(Cpt_AttOtt(Lin))))
                                plcA.BackgroundColor = BaseColor.YELLOW
                                table.AddCell(AjustTextToCell(plcA, writer, MrgLbl, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC2))
                            Else
                                Dim plcA As New PdfPCell(New Phrase(MnsEnString(Cpt_AttOtt(Lin))))
                                plcA.BackgroundColor = BaseColor.ORANGE
                                table.AddCell(AjustTextToCell(plcA, writer, MrgLbl, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC2))
                            End If
                        Next

                        ' Totals row: the overall deviation in the first column.
                        Dim plcTT As New PdfPCell(New Phrase(COMForm_Total_Txt & " =  " & Lbl_EcarTot))
                        table.AddCell(AjustTextToCell(plcTT, writer, MrgLbl, System.Drawing.FontStyle.Regular, BaseColor.BLACK, WDC1))


                        For Col As Int32 = PColAVisu To DColAVisu


                            ' Day totals come from the form's LblTot labels. They use the same
                            ' pink/cyan rule as the date cells.
                            Dim plcT As New PdfPCell(New Phrase(FormAll.LblTot(Col).Text))
                            If ClsGnt.lstGnt(IdGnt_Col(Col)).ModAVoW Then
                                If ClsGnt.lstGnt(IdGnt_Col(Col)).FacultatiMax < PrsPln(Col).Count Then
                                    plcT.BackgroundColor = BaseColor.PINK
                                Else
                                    plcT.BackgroundColor = BaseColor.CYAN
                                End If
                            Else
                                If PrsPln(Col).Count = 0 Then
                                    plcT.BackgroundColor = BaseColor.CYAN
                                Else
                                    plcT.BackgroundColor = BaseColor.PINK
                                End If
                            End If

                            table.AddCell(AjustTextToCell(plcT, writer, Mrg, System.Drawing.FontStyle.Regular, BaseColor.BLACK, FSC))
                        Next

                        ' Fills the last column so the totals row is complete and gets rendered.
                        table.AddCell("")

                        ' The table is added only once all its cells exist.
                        doc.Add(table)


                        ' Close finishes the PDF content and writes it to the stream.
                        doc.Close()

                    Catch ex As Exception
                        ' On any failure the stream is closed if it was opened, and an error
                        ' dialog is shown. The partly written file is left on disk.
                        If fs IsNot Nothing Then
                            fs.Close()
                        End If
                        MonDial_Ok(FormANT_Bttn_Che_v1_Txt & ".", Form_AIN_ConversERROR, "", Ico_ExclamaRouge)
                    End Try
                Else
                    ' Reached when the chosen file already exists.
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                End If
            End If
        End Sub

#Region "Ecart Dûs à des Jours FERIES"

#End Region

#Region "QUOTAS"

        Public Sub Init_QuotaList()
            LstQuotaMin.Clear()
            LstQuotaMax.Clear()
            For I As Int32 = 0 To ClsQta.LstQuo.Count - 1
                ' QuotaMin and QuotaMax are read at DernKoall - PremKoall, the zone column count
                ' minus one; a 28-column zone reads index 27.
                LstQuotaMin.Add(ClsQta.LstQuo(I).QuotaMin(DernKoall - PremKoall))
                LstQuotaMax.Add(ClsQta.LstQuo(I).QuotaMax(DernKoall - PremKoall))
            Next
        End Sub

        ''' <summary>
        ''' Counts, for each task, the zone cells assigned to it. The count is indexed by IdTask, so
        ''' StatOfTask first gets one zero per lstVac entry.
        ''' </summary>
        Public Sub Init_StatOfTask()
            StatOfTask.Clear()
            For PrC As Int32 = 0 To ClsVac.lstVac.Count - 1
                StatOfTask.Add(0)
            Next

            For IdCol As Int32 = PremKoall To DernKoall
                For Idlin As Int32 = 0 To LiDAllMax - 1
                    With LLcPln(IdCol, Idlin)
                        If Not .IdTask = ClsVac.Id_TouVa Then
                            ' Only DDispo cells count. A cell is skipped only when it is both
                            ' Forced and Externe; a Forced cell that is not Externe is still
                            ' counted.
                            If .DDispo And Not (.Forced And .Externe) Then
                                StatOfTask(.IdTask) += 1
                            End If
                        End If
                    End With
                Next
            Next
        End Sub

        ''' <summary>
        ''' Returns True when the minimum quotas of the ranked tasks need more cells than the zone
        ''' holds. It always returns False when OptaQuotaMin is off.
        ''' </summary>
        Public Function QuotaMinTrop() As Boolean 'Permet la sélection/désélection de MenuItem_Optimisation_QuotaMin.Select
            Dim SomQuotaMin As Int32 = 0
            If My.Settings.OptaQuotaMin = False Then
                QuotaMinTrop = False
            Else
                For RangPrc As Int32 = 0 To ClsVac.RangDerAct
                    ' Ranks 0..RangDerAct are mapped to quota entries through IdAptDansLstVac.
                    SomQuotaMin += ClsQta.LstQuo(ClsVac.IdAptDansLstVac(RangPrc)).QuotaMin(DernKoall - PremKoall)
                Next
                ' Capacity is lines × zone columns. For example, 10 lines × 7 columns give 70
                ' cells; a quota sum of 75 returns True.
                If LiDAllMax * (DernKoall - PremKoall + 1) < SomQuotaMin Then
                    QuotaMinTrop = True
                Else
                    QuotaMinTrop = False
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns the sum of maximum quotas minus the zone's requirement. A positive value means
        ''' the maximum quotas exceed what the columns need.
        ''' </summary>
        Public Function EcartQuotaMax() As Int32

            Dim BesPr As Int32
            Dim BesReq As Int32 = 0

            For Col As Int32 = PremKoall To DernKoall
                BesReq += ClsGnt.lstGnt(IdGnt_Col(Col)).NbrDeReq
                If ClsGnt.lstGnt(IdGnt_Col(Col)).ModAVoW Then
                    ' For ModAVoW columns, FacultatiMax is taken off that column's NbrDeReq.
                    BesReq -= ClsGnt.lstGnt(IdGnt_Col(Col)).FacultatiMax
                End If
            Next


            Dim SomQuotaMax As Int32 = 0
            For RangPrc As Int32 = 0 To ClsVac.RangDerAct
                BesPr = ClsVac.IdAptDansLstVac(RangPrc)
                SomQuotaMax += ClsQta.LstQuo(BesPr).QuotaMax(DernKoall - PremKoall)
            Next

            ' Example: three columns of NbrDeReq 5, one of them ModAVoW with FacultatiMax 2, give
            ' BesReq = 13. Quotas of 6 and 8 then give 14 - 13 = 1.
            EcartQuotaMax = SomQuotaMax - BesReq
        End Function

        ''' <summary>
        ''' Same calculation as EcartQuotaMax, but uses minimum quotas and FacultatiMin instead.
        ''' </summary>
        Public Function EcartQuotaMin() As Int32

            Dim BesPr As Int32
            Dim BesReq As Int32 = 0

            For Col As Int32 = PremKoall To DernKoall
                BesReq += ClsGnt.lstGnt(IdGnt_Col(Col)).NbrDeReq
                If ClsGnt.lstGnt(IdGnt_Col(Col)).ModAVoW Then
                    ' Here FacultatiMin, not FacultatiMax, is taken off ModAVoW columns.
                    BesReq -= ClsGnt.lstGnt(IdGnt_Col(Col)).FacultatiMin
                End If
            Next

            Dim SomQuotaMin As Int32 = 0
            For RangPrc As Int32 = 0 To ClsVac.RangDerAct
                BesPr = ClsVac.IdAptDansLstVac(RangPrc)
                SomQuotaMin += ClsQta.LstQuo(BesPr).QuotaMin(DernKoall - PremKoall)
            Next
            EcartQuotaMin = SomQuotaMin - BesReq
        End Function

#End Region

#Region "Zérotage"

        ''' <summary>
        ''' Ne donne pas le nbre de Cel Planif de TouVa mais le max de sa somme
        ''' </summary>
        Public Function MaxDeTouVa_SurZon(Lin As Int32) As Int32
            Dim MaxTemp As Int32 = 0
            Dim CptTemp As Int32 = 0
            ' Counts the longest run of adjacent zone columns whose cell is planned, available,
            ' holds Id_TouVa and has ComptAnn = 0. Any other cell ends the run; for example, T T x
            ' T T T gives 3.
            For Col As Int32 = PremKoall To DernKoall
                With LLcPln(Col, Lin)
                    If (.Planif And .IdTask = ClsVac.Id_TouVa And .ComptAnn = 0) And .DDispo Then
                        CptTemp += 1
                    Else
                        If CptTemp > MaxTemp Then
                            MaxTemp = CptTemp
                        End If
                        CptTemp = 0
                    End If

                End With
            Next
            ' Catches a run that lasts to the last column, which the loop never closes.
            If CptTemp > MaxTemp Then
                MaxTemp = CptTemp
            End If
            MaxDeTouVa_SurZon = MaxTemp
        End Function

        ''' <summary>
        ''' Ne donne pas le nbre de Cel Planif de TouVa mais le max de sa somme
        ''' </summary>
        Public Function MaxDeTouVa_SurCyc(Lin As Int32) As Int32
            Dim MaxTemp As Int32 = 0
            Dim CptTemp As Int32 = 0
            ' Same run rule, over the cycle columns.
            For Col As Int32 = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                With LLcPln(Col, Lin)
                    If (.Planif And .IdTask = ClsVac.Id_TouVa And .ComptAnn = 0) And .DDispo Then
                        CptTemp += 1
                    Else
                        If CptTemp > MaxTemp Then
                            MaxTemp = CptTemp
                        End If
                        CptTemp = 0
                    End If

                End With
            Next
            If CptTemp > MaxTemp Then
                MaxTemp = CptTemp
            End If
            MaxDeTouVa_SurCyc = MaxTemp
        End Function


        ''' <summary>
        ''' Returns the longest run of worked weekends in the zone. A cell counts as worked when it
        ''' is planned, available, and either not Id_TouVa or has ComptAnn &gt; 0.
        ''' </summary>
        Public Function MaxDeWECT_SurZon(Lin As Int32) As Int32
            Dim MaxTemp As Int32 = 0
            Dim CptTemp As Int32 = 0
            For Col As Int32 = PremKoall To DernKoall
                ' With My_Settings_FullWE, a worked Saturday counts the whole weekend.
                If JrsPln(Col).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(Col, Lin)
                        If .Planif And .DDispo And (Not .IdTask = ClsVac.Id_TouVa Or .ComptAnn > 0) Then
                            CptTemp += 1
                            ' Changing the For variable skips two more columns, past the Sunday.
                            ' The weekend is then counted once, and its Sunday cannot reset the
                            ' run.
                            Col += 2
                        End If
                    End With
                End If
                ' If the Saturday was not counted, the Sunday decides. A worked Sunday extends the
                ' run; an unworked one resets it. For example, worked, worked, then off gives a
                ' maximum of 2.
                If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(Col, Lin)
                        If .Planif And .DDispo And (Not .IdTask = ClsVac.Id_TouVa Or .ComptAnn > 0) Then
                            CptTemp += 1
                        Else
                            CptTemp = 0
                        End If
                    End With
                End If
                If CptTemp > MaxTemp Then
                    MaxTemp = CptTemp
                End If
            Next
            MaxDeWECT_SurZon = MaxTemp
        End Function

        ''' <summary>
        ''' Returns True as soon as any of the seven columns Col - 6..Col is DDispo, and False only
        ''' if none is. Col must be at least 6.
        ''' </summary>
        Private Function HorSemIndispo(Col As Int32, Lin As Int32) As Boolean
            For DebLnd As Int32 = Col - 6 To Col
                If LLcPln(DebLnd, Lin).DDispo Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' For each planned Sunday of the zone whose week has an available cell, it works out a
        ''' weekly amount. It returns the smallest amount, or -1 if no week qualifies.
        ''' </summary>
        Public Function MinHeb_SurZon(Lin As Int32) As Int32
            Dim MinTemp As Int32 = 4320 ' 72 * 60 minutes
            Dim CptTemp As Int32
            For Col As Int32 = PremKoall To DernKoall
                If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                    If LLcPln(Col, Lin).Planif Then
                        If HorSemIndispo(Col, Lin) Then
                            ' The weekly amount is the ComptT difference between this Sunday and
                            ' the Sunday seven columns earlier. The HTReport of the earlier
                            ' Sunday's task is added and this Sunday's is taken off. Example:
                            ' 12000 - 9600 + 0 - 0 = 2400.
                            CptTemp = LLcPln(Col, Lin).ComptT - LLcPln(Col - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(Col - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(Col, Lin).IdTask).HTReport
                            If CptTemp < MinTemp Then
                                MinTemp = CptTemp
                            End If
                        End If

                    End If
                End If
            Next
            ' The start value doubles as a "none found" marker. A week at 4320 or more is never
            ' taken as the minimum.
            If MinTemp = 4320 Then
                MinHeb_SurZon = -1
            Else
                MinHeb_SurZon = MinTemp
            End If
        End Function

        ''' <summary>
        ''' Same calculation over the cycle columns, but it returns 0, not -1, when no week
        ''' qualifies.
        ''' </summary>
        Public Function MinHeb_SurCyc(Lin As Int32) As Int32
            Dim MinTemp As Int32 = 4320 ' 72 * 60 minutes
            Dim CptTemp As Int32
            For Col As Int32 = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                    If LLcPln(Col, Lin).Planif Then
                        If HorSemIndispo(Col, Lin) Then
                            CptTemp = LLcPln(Col, Lin).ComptT - LLcPln(Col - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(Col - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(Col, Lin).IdTask).HTReport
                            If CptTemp < MinTemp Then
                                MinTemp = CptTemp
                            End If
                        End If
                    End If
                End If
            Next
            If MinTemp = 4320 Then
                MinHeb_SurCyc = 0
            Else
                MinHeb_SurCyc = MinTemp
            End If
        End Function


        ''' <summary>
        ''' Counts worked weekends in the cycle columns, using the same Saturday and Sunday rules as
        ''' MaxDeWECT_SurZon, but with no reset.
        ''' </summary>
        Public Function NbrDeWET_SurCyc(Lin As Int32) As Int32
            Dim CptTemp As Int32 = 0
            For Col As Int32 = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                If JrsPln(Col).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(Col, Lin)
                        If .Planif And .DDispo And (Not .IdTask = ClsVac.Id_TouVa Or .ComptAnn > 0) Then
                            CptTemp += 1
                            ' Skips past the Sunday so a weekend with a worked Saturday is counted
                            ' once.
                            Col += 2
                        End If
                    End With
                End If
                If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(Col, Lin)
                        If .Planif And .DDispo And (Not .IdTask = ClsVac.Id_TouVa Or .ComptAnn > 0) Then
                            CptTemp += 1
                        End If
                    End With
                End If
            Next
            Return CptTemp
        End Function


        ''' <summary>
        ''' Same count as NbrDeWET_SurCyc, over the zone columns.
        ''' </summary>
        Public Function NbrDeWET_SurZon(Lin As Int32) As Int32
            Dim CptTemp As Int32 = 0
            For Col As Int32 = PremKoall To DernKoall
                If JrsPln(Col).DayOfWeek = DayOfWeek.Saturday And My_Settings_FullWE Then
                    With LLcPln(Col, Lin)
                        If .Planif And .DDispo And (Not .IdTask = ClsVac.Id_TouVa Or .ComptAnn > 0) Then
                            CptTemp += 1
                            Col += 2
                        End If
                    End With
                End If
                If JrsPln(Col).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(Col, Lin)
                        If .Planif And .DDispo And (Not .IdTask = ClsVac.Id_TouVa Or .ComptAnn > 0) Then
                            CptTemp += 1
                        End If
                    End With
                End If
            Next
            Return CptTemp
        End Function

        ''' <summary>
        ''' Returns the longest run of adjacent worked zone cells, using the same worked-cell test
        ''' as the weekend counts. A trailing run is checked after the loop.
        ''' </summary>
        Public Function MaxVacConsec_SurZon(Lin As Int32) As Int32
            Dim MaxTemp As Int32 = 0
            Dim CptTemp As Int32 = 0
            For Col As Int32 = PremKoall To DernKoall
                If (Not LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa Or LLcPln(Col, Lin).ComptAnn > 0) And LLcPln(Col, Lin).DDispo And LLcPln(Col, Lin).Planif Then
                    CptTemp += 1
                Else
                    If CptTemp > MaxTemp Then
                        MaxTemp = CptTemp
                    End If
                    CptTemp = 0
                End If
            Next
            If CptTemp > MaxTemp Then
                MaxTemp = CptTemp
            End If
            MaxVacConsec_SurZon = MaxTemp
        End Function

#End Region

#Region "Nbr d'H de MNS Consecutif"

        ''' <summary>
        ''' Uses the same runs as MaxVacConsec_SurZon, but sums each column's ComptT increment over
        ''' the previous column instead of counting cells. It returns the largest sum. PremKoall
        ''' must be at least 1.
        ''' </summary>
        Public Function MaxMnsConsec_SurZon(Lin As Int32) As Int32
            Dim MaxTemp As Int32 = 0
            Dim CptTemp As Int32 = 0
            For Col As Int32 = PremKoall To DernKoall
                If (Not LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa Or LLcPln(Col, Lin).ComptAnn > 0) And LLcPln(Col, Lin).DDispo And LLcPln(Col, Lin).Planif Then
                    ' Example: ComptT of 1000, 1480 and 1900 across Col - 1, Col and Col + 1 add
                    ' 480 and then 420, giving a run of 900.
                    CptTemp += LLcPln(Col, Lin).ComptT - LLcPln(Col - 1, Lin).ComptT
                Else
                    If CptTemp > MaxTemp Then
                        MaxTemp = CptTemp
                    End If
                    CptTemp = 0
                End If

            Next
            If CptTemp > MaxTemp Then
                MaxTemp = CptTemp
            End If
            MaxMnsConsec_SurZon = MaxTemp
        End Function

        ''' <summary>
        ''' Same as MaxMnsConsec_SurZon, over the cycle columns. PreColOtt must be at least 1.
        ''' </summary>
        Public Function MaxMnsConsec_SurCyc(Lin As Int32) As Int32
            Dim MaxTemp As Int32 = 0
            Dim CptTemp As Int32 = 0
            For Col As Int32 = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                If (Not LLcPln(Col, Lin).IdTask = ClsVac.Id_TouVa Or LLcPln(Col, Lin).ComptAnn > 0) And LLcPln(Col, Lin).DDispo And LLcPln(Col, Lin).Planif Then
                    CptTemp += LLcPln(Col, Lin).ComptT - LLcPln(Col - 1, Lin).ComptT
                Else
                    If CptTemp > MaxTemp Then
                        MaxTemp = CptTemp
                    End If
                    CptTemp = 0
                End If
            Next
            If CptTemp > MaxTemp Then
                MaxTemp = CptTemp
            End If
            MaxMnsConsec_SurCyc = MaxTemp
        End Function


#End Region

#Region "Jour du Cycle, pour Calcul de moyenneJourCycle et activTotPln dans ClsMAM()"

        ''' <summary>
        ''' Gets the rank of the column's date from SemEnCours. The combination index is chosen by
        ''' where the column lies against the shown cycle.
        ''' </summary>
        Public Function JourDuCycle(Col As Int32) As Int32
            With SemEnCours
                If Col >= ClsBlp.PreColOtt And Col <= ClsBlp.DerColOtt Then ' Cad : Colonne doit être affichée 
                    JourDuCycle = .RangJDOttEnCours(JrsPln(Col), ClsBlp.IdCombOttEnCours)
                ElseIf Col > ClsBlp.DerColOtt Then
                    ' Columns after the shown cycle use the next combination index.
                    JourDuCycle = .RangJDOttEnCours(JrsPln(Col), ClsBlp.IdCombOttEnCours + 1)
                Else
                    ' Columns before the shown cycle use the previous combination index.
                    JourDuCycle = .RangJDOttEnCours(JrsPln(Col), ClsBlp.IdCombOttEnCours - 1)
                End If
            End With
        End Function

#End Region

#Region "CpterH, compte hebdo"
        ''' <summary>
        ''' Returns a weekly count for the cell: the ComptT difference back to the previous Sunday,
        ''' adjusted by the HTReport of both end cells.
        ''' </summary>
        Public Function CptHebdo_T(col As Int32, Lin As Int32) As Int32
            Dim jr As Int32 = CInt((JrsPln(col).DayOfWeek))
            ' DayOfWeek gives Sunday as 0. Mapping it to 7 makes Monday..Sunday become 1..7, so
            ' col - jr is the Sunday before; a Sunday reaches back seven columns.
            If jr = 0 Then jr = 7

            Dim Cpt As Int32
            ' When that column would be before column 0, nothing is computed and 0 is returned.
            If col - jr >= 0 Then
                Cpt = LLcPln(col, Lin).ComptT - LLcPln(col - jr, Lin).ComptT
                If LLcPln(col - jr, Lin).DDispo Then
                    ' The earlier cell's HTReport is added when the cell is available and either
                    ' external cells are shown or the cell is not external. It is also added when
                    ' the cell is unavailable but AfficheCP is set.
                    If AffichExt Or Not LLcPln(col - jr, Lin).Externe Then
                        Cpt += ClsVac.lstVac(LLcPln(col - jr, Lin).IdTask).HTReport
                    End If
                Else
                    If AfficheCP Then
                        Cpt += ClsVac.lstVac(LLcPln(col - jr, Lin).IdTask).HTReport
                    End If
                End If

                ' The same conditions decide whether this cell's own HTReport is taken off.
                If LLcPln(col, Lin).DDispo Then
                    If AffichExt Or Not LLcPln(col, Lin).Externe Then
                        Cpt -= ClsVac.lstVac(LLcPln(col, Lin).IdTask).HTReport
                    End If
                Else
                    If AfficheCP Then
                        Cpt -= ClsVac.lstVac(LLcPln(col, Lin).IdTask).HTReport
                    End If
                End If

            End If
            Return Cpt
        End Function
#End Region

    End Class

#Region "TRI"

#Region "Tri à bulles (Delphi)"

#End Region

#End Region
End Module
