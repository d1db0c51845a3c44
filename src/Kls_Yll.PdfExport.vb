' Exports the plan grid to a landscape A4 PDF table through iTextSharp, and provides the counters
' that the export and other code read from the same grid. Most counters subtract ComptT (or
' CptTry) at the column just before a range from ComptT at the range's last column, and use that
' difference as the count over the range. Three column ranges recur: PremKoyll..DernKoyll,
' PreColOtt..DerColOtt and PreColRet..DerColRet, each over rows 0..LiDYllMax-1 of LLcPln. The Try
' variants read task ids from SolTry.KolPln inside PremKoyll..DernKoyll and from LLcPln outside
' it. The export calls Cpt_AttOtt and EcarDe_VisOtt, so those must be consistent with the grid
' before Vers_PDF runs.
Imports System.IO
Imports iTextSharp.text

Partial Module BBase
    Partial Class Kls_Yll


        ''' <summary>
        ''' Asks for a target name, refuses a name that already exists, then writes one table with
        ''' NbCol columns. Column 0 holds names, one column follows per grid column in the chosen
        ''' range, and a final column holds totals. The table has a day-title row and a column-name
        ''' row. Each grid row then adds two table rows, one for tasks and one for labels, and a
        ''' final totals row closes the table.
        ''' </summary>
        Public Sub Vers_PDF()
            ' Both values go to AjustTextToCell as its fourth argument. Header, name and task
            ' cells get 15, and gap, label and total cells get 10.
            Const CréneauFnCell As Single = 15
            Const EcartFnCell As Single = 10
            Dim MaintNow As Date = Now()
            ' A4 is rotated to landscape with 5 pt margins on every side. The page width of 842 pt
            ' becomes TLrgTotalCol below.
            Dim Doc_PDF As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4.Rotate, 5, 5, 5, 5)
            Dim Brp As New SaveFileDialog
            Dim ColDéb, ColFin As Integer

            Brp.Filter = Form_AIN_PdfFilter_Txt
            Brp.DefaultExt = "pdf"
            Brp.FileName = "Planning.pdf"
            Brp.InitialDirectory = RepDeDocPDF
            ' This overrides the "Planning.pdf" default with the first five characters of
            ' Form_AIN_MenuModèle_txt plus a "_yy-MM-dd_HH-mm-ss" stamp. That text needs at least
            ' five characters, or Substring throws before the dialog opens.
            Brp.FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) & MaintNow.ToString("_yy-MM-dd_HH-mm-ss")

            ' SelTout decides whether the export spans PreColOtt..DerColOtt or only
            ' PremKoyll..DernKoyll. Every per-column loop below uses ColDéb..ColFin.
            If My.Settings.SelTout Then
                ColDéb = PreColOtt ' Voir My.Settings.SelTout
                ColFin = DerColOtt
            Else
                ColDéb = PremKoyll
                ColFin = DernKoyll
            End If


            If Brp.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim Tpv As String = Brp.FileName
                ' Nothing is written when the chosen file already exists. The Else branch at the
                ' end only shows a message.
                If My.Computer.FileSystem.FileExists(Tpv.Trim(" "c)) = False Then
                    Dim FileStream_PDF As FileStream = Nothing
                    Try
                        Dim PdfWriter_PDF As iTextSharp.text.pdf.PdfWriter
                        Dim Fnt_Titre_PDF As iTextSharp.text.Font
                        Dim TxTitre_Paraf As iTextSharp.text.Paragraph
                        Dim hDFn_Col As Date
                        Dim Fnt_Vid_Paraf As iTextSharp.text.Font
                        Dim NbCol As Integer
                        Dim TabPDFPln As iTextSharp.text.pdf.PdfPTable
                        Dim TabLrg() As Single
                        Dim TLrgCell_Col, RCF As Single
                        Dim ContTb_Dgt As String
                        Dim UneCellText_Csp_PDF As iTextSharp.text.pdf.PdfPCell
                        Dim ContCellCpt As iTextSharp.text.pdf.PdfPCell
                        Dim PrenDgt, NDgt As String
                        Dim UneCellDgt_PDF As iTextSharp.text.pdf.PdfPCell
                        Dim Tcont As String
                        Dim UneCellTxt_PDF As iTextSharp.text.pdf.PdfPCell

                        If String.IsNullOrEmpty(Tpv) Then
                            MaintNow = Now()
                            Brp.FileName = Form_AIN_MenuModèle_txt.Substring(0, 5) & MaintNow.ToString("_yy-MM-dd_HH-mm-ss")
                        Else
                            Tcont = Path.GetFileNameWithoutExtension(Tpv)
                            If Tcont.Length > 15 Then Tcont = Tcont.Substring(0, 15)
                            If Tpv.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then Tpv = Tpv.Substring(0, Tpv.Length - 4)
                        End If
                        FileStream_PDF = New FileStream(Tpv & ".pdf", FileMode.Create)
                        ' iText requires the writer to be bound to the document before Open, and
                        ' content can only be added after Open.
                        PdfWriter_PDF = iTextSharp.text.pdf.PdfWriter.GetInstance(Doc_PDF, FileStream_PDF)
                        Doc_PDF.Open()

                        Fnt_Titre_PDF = iTextSharp.text.FontFactory.GetFont("Helvetica", 9)
                        ' The title shows the day of column DebColYll and the day six days later,
                        ' which is a seven-day span counted inclusively.
                        hDFn_Col = KlsYll.Hrs_Pln(DebColYll)
                        TxTitre_Paraf = New iTextSharp.text.Paragraph(Form_AIN_MenuModèle_txt & "  :  " & Lbl_Du_Txt & " " & hDFn_Col.ToShortDateString & " " & Lbl_au_Txt & " " & hDFn_Col.AddDays(6).ToShortDateString & ".", Fnt_Titre_PDF)
                        ' A value of 1 is iText's centre alignment.
                        TxTitre_Paraf.Alignment = 1
                        Doc_PDF.Add(TxTitre_Paraf)
                        Fnt_Vid_Paraf = iTextSharp.text.FontFactory.GetFont("Helvetica", 4)
                        ' A 4 pt blank paragraph with 6 pt spacing before it separates the title
                        ' from the table.
                        Doc_PDF.Add(New iTextSharp.text.Paragraph(" ", Fnt_Vid_Paraf) With {.SpacingBefore = 6})

                        ' The +2 adds the name column at index 0 and the total column at index
                        ' NbCol-1. For example, 28 grid columns give NbCol = 30.
                        NbCol = ColFin - ColDéb + 1 + 2

                        TabPDFPln = New iTextSharp.text.pdf.PdfPTable(NbCol) With {.WidthPercentage = 95}
                        ReDim TabLrg(NbCol - 1)
                        TabLrg(0) = 7
                        TabLrg(NbCol - 1) = 4

                        ' The grid columns share what the fixed 7 and 4 leave. With 28 columns
                        ' each gets 89/28 ≈ 3.18. With 5 columns the share would be 17.8, so it is
                        ' capped at 10, and RCF becomes 7 + 50 + 4 = 61.
                        TLrgCell_Col = (100.0F - 7 - 4) / (NbCol - 2)
                        If TLrgCell_Col > 10 Then TLrgCell_Col = 10

                        For i = 1 To NbCol - 2 Step 1
                            TabLrg(i) = TLrgCell_Col
                        Next
                        Dim TLrgTotalCol As Single
                        Dim TLrgCellDgt As Single
                        Dim TLrgCellObj As Single

                        TLrgTotalCol = Doc_PDF.PageSize.Width
                        ' RCF is the sum of the relative widths. Each width is scaled by it to an
                        ' absolute width on the landscape page width at 95%. With 28 slots RCF = 100,
                        ' so the name cell gets 7/100 × 842 × 0.95 ≈ 56.0 pt. These values only guide
                        ' AjustTextToCell; SetWidths still uses the relative array.
                        RCF = (TabLrg(0) + (NbCol - 2) * TabLrg(1) + TabLrg(NbCol - 1))
                        TLrgCellDgt = TabLrg(0) / RCF * TLrgTotalCol * TabPDFPln.WidthPercentage / 100
                        ' From here on TLrgCell_Col holds points, not a relative share. With 28
                        ' columns it is about 3.18/100 × 842 × 0.95 ≈ 25.4 pt, and TLrgCellObj is
                        ' about 32 pt.
                        TLrgCell_Col = TabLrg(1) / RCF * TLrgTotalCol * TabPDFPln.WidthPercentage / 100
                        TLrgCellObj = TabLrg(NbCol - 1) / RCF * TLrgTotalCol * TabPDFPln.WidthPercentage / 100

                        TabPDFPln.SetWidths(TabLrg)

                        Dim txtEntet As String = RepDeSession.Remove(0, Rep_RePlan.Length)

                        UneCellText_Csp_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(txtEntet.Substring(0, txtEntet.Length - 1)))
                        TabPDFPln.AddCell(AjustTextToCell(UneCellText_Csp_PDF, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellDgt))

                        ' A title cell is added only where i Mod EcarKren = 0, and each one spans
                        ' EcarKren columns. The row fills exactly when ColDéb is a multiple of
                        ' EcarKren and the range covers whole groups. For example, EcarKren 4 over
                        ' columns 0..27 gives seven cells.
                        For i = ColDéb To ColFin Step 1
                            If i Mod EcarKren = 0 Then
                                Dim FtTitCol As New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 7)
                                ContCellCpt = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Hrs_Pln(i).ToString("dddd dd MMMM"), FtTitCol))
                                With ContCellCpt
                                    .Colspan = EcarKren
                                    .HorizontalAlignment = Element.ALIGN_CENTER
                                    .VerticalAlignment = Element.ALIGN_MIDDLE
                                End With
                                ' DayOfWeek numbers Sunday as 0, so Sunday, Tuesday, Thursday and
                                ' Saturday are white and the other days are light gray. The same
                                ' test shades every per-day cell below.
                                If Hrs_Pln(i).DayOfWeek Mod 2 = 0 Then
                                    ContCellCpt.BackgroundColor = BaseColor.WHITE
                                Else
                                    ContCellCpt.BackgroundColor = BaseColor.LightGray
                                End If
                                TabPDFPln.AddCell(ContCellCpt)
                            End If
                        Next i

                        UneCellText_Csp_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Excel_Objectifs_Txt))
                        TabPDFPln.AddCell(AjustTextToCell(UneCellText_Csp_PDF, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellObj))

                        ' An empty cell under the name column starts the column-name row.
                        TabPDFPln.AddCell("")
                        For i = ColDéb To ColFin Step 1
                            ContCellCpt = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Klsgnt.lstGnt(IdGnt_Col(i)).NomGnt))
                            ' Columns with ModYVoW turn pink when PrsPln(i) has more entries than
                            ' FacultatiMax, so FacultatiMax 2 with 3 entries is pink. Other
                            ' columns are cyan only when PrsPln(i) is empty.
                            If Klsgnt.lstGnt(IdGnt_Col(i)).ModYVoW Then
                                If Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMax < PrsPln(i).Count Then
                                    ContCellCpt.BackgroundColor = BaseColor.PINK
                                Else
                                    ContCellCpt.BackgroundColor = BaseColor.CYAN
                                End If
                            Else
                                If PrsPln(i).Count = 0 Then
                                    ContCellCpt.BackgroundColor = BaseColor.CYAN
                                Else
                                    ContCellCpt.BackgroundColor = BaseColor.PINK
                                End If
                            End If
                            TabPDFPln.AddCell(AjustTextToCell(ContCellCpt, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCell_Col))
                        Next

                        ' An empty cell under the total column closes the column-name row.
                        TabPDFPln.AddCell("")

                        ' Each grid row produces two table rows. The first holds the name, one
                        ' task per column and CptVisOtt. The second holds the gap label, the form
                        ' label texts and Cpt_AttOtt.
                        For l = 0 To LiDYllMax - 1 Step 1
                            ' An empty first name leaves the initial empty.
                            PrenDgt = Klsdgt.lstDgt(IdDgt_Lin(l)).PrenomDgt
                            ' Only the first letter of the first name is kept, and the last name
                            ' is cut to 20 characters, giving a cell such as "A. " followed by the
                            ' name.
                            If PrenDgt.Length > 1 Then PrenDgt = PrenDgt.Substring(0, 1)
                            NDgt = Klsdgt.lstDgt(IdDgt_Lin(l)).NomDgt
                            If NDgt.Length > 20 Then NDgt = NDgt.Substring(0, 20)
                            ContTb_Dgt = PrenDgt & ". " & NDgt
                            UneCellDgt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(ContTb_Dgt))
                            UneCellDgt_PDF.BackgroundColor = BaseColor.WHITE
                            TabPDFPln.AddCell(AjustTextToCell(UneCellDgt_PDF, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellDgt))
                            For i = ColDéb To ColFin Step 1
                                With LLcPln(i, l)
                                    ' A cell holding Id_TouVa is shown blank. Any other id indexes
                                    ' LstVak for its name, so the id must be a valid LstVak index.
                                    If .IdTask = Klsvac.Id_TouVa Then
                                        UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(""))
                                        If Hrs_Pln(i).DayOfWeek Mod 2 = 0 Then
                                            UneCellTxt_PDF.BackgroundColor = BaseColor.WHITE
                                        Else
                                            UneCellTxt_PDF.BackgroundColor = BaseColor.LightGray
                                        End If
                                        TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Bold, BaseColor.BLACK, TLrgCell_Col))
                                    Else
                                        UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Klsvac.LstVak(.IdTask).NomVac))
                                        If Hrs_Pln(i).DayOfWeek Mod 2 = 0 Then
                                            UneCellTxt_PDF.BackgroundColor = BaseColor.WHITE
                                        Else
                                            UneCellTxt_PDF.BackgroundColor = BaseColor.LightGray
                                        End If
                                        TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Bold, BaseColor.BLACK, TLrgCell_Col))
                                    End If
                                End With
                            Next i

                            ' The trailing cell of the task row shows CptVisOtt for this row,
                            ' formatted by MnsEnString.
                            UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(MnsEnString(CptVisOtt(l))))
                            UneCellTxt_PDF.BackgroundColor = BaseColor.WHITE
                            TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellObj))

                            If DgtRen(l) Then
                                If Zérotage Then
                                    UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase($"{Excel_Ecart_Rel_Txt} =  {MnsEnString(-EcarDe_VisOtt(l))}"))
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.YELLOW
                                    TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellDgt))
                                Else
                                    UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase($"{Excel_Ecart_Txt} =  {MnsEnString(-EcarDe_VisOtt(l))}"))
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.YELLOW
                                    TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellDgt))
                                End If
                            Else
                                If Zérotage Then
                                    UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase($"{Excel_Ecart_Rel_Txt} =  {MnsEnString(-EcarDe_VisOtt(l))}"))
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.ORANGE
                                    TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellDgt))
                                Else
                                    UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase($"{Excel_Ecart_Txt} =  {MnsEnString(-EcarDe_VisOtt(l))}"))
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.ORANGE
                                    TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellDgt))
                                End If

                            End If

                            For i = ColDéb To ColFin Step 1
                                ' The text comes from the form's label for the same column and
                                ' row. Its colour comes from Coul_LblPDF(i), so each column keeps
                                ' its colour.
                                UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(MorfYll.LblLLC(i, l).Text))
                                If Hrs_Pln(i).DayOfWeek Mod 2 = 0 Then
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.WHITE
                                Else
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.LightGray
                                End If

                                TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, Coul_LblPDF(i), TLrgCell_Col))
                            Next i

                            If DgtRen(l) Then
                                UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(MnsEnString(Cpt_AttOtt(l))))
                                UneCellTxt_PDF.BackgroundColor = BaseColor.YELLOW
                                TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellObj))
                            Else
                                UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(MnsEnString(Cpt_AttOtt(l))))
                                UneCellTxt_PDF.BackgroundColor = BaseColor.ORANGE
                                TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellObj))
                            End If
                        Next l
                        ' The totals row repeats the column colour rule of the column-name row on
                        ' the LblTot texts. It then ends with an empty cell.
                        UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase($"{COMForm_Total_Txt} =  {Lbl_EcarTot}"))
                        TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, EcartFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCellDgt))

                        For i = ColDéb To ColFin Step 1
                            UneCellTxt_PDF = New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(MorfYll.LblTot(i).Text))
                            If Klsgnt.lstGnt(IdGnt_Col(i)).ModYVoW Then
                                If Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMax < PrsPln(i).Count Then
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.PINK
                                Else
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.CYAN
                                End If
                            Else
                                If PrsPln(i).Count = 0 Then
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.CYAN
                                Else
                                    UneCellTxt_PDF.BackgroundColor = BaseColor.PINK
                                End If
                            End If
                            TabPDFPln.AddCell(AjustTextToCell(UneCellTxt_PDF, PdfWriter_PDF, CréneauFnCell, Drawing.FontStyle.Regular, BaseColor.BLACK, TLrgCell_Col))
                        Next i
                        TabPDFPln.AddCell("")

                        Doc_PDF.Add(TabPDFPln)
                        ' Closing the document writes the table out to the file.
                        Doc_PDF.Close()

                    Catch ex As Exception
                        ' On any failure the partial file is released and deleted when the stream
                        ' had been opened, and then an error dialog is shown.
                        If FileStream_PDF IsNot Nothing Then
                            FileStream_PDF.Dispose()
                            File.Delete(Tpv & ".pdf")
                        End If
                        MonDial_Ok($"{FormANT_Bttn_Che_v1_Txt}.", Form_AIN_ConversERROR, "", Ico_ExclamaRouge)
                    End Try
                Else
                    MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Rebuilds both lists so that index i matches LstQuo index i. Each value is asked for with
        ''' DernKoyll - PremKoyll, which is the zone's column count minus one.
        ''' </summary>
        Public Sub Init_QuotaList()
            Dim i As Integer

            LstQuotaMin.Clear()
            LstQuotaMax.Clear()
            For i = 0 To (KlsQty.LstQuo.Count - 1) Step 1
                LstQuotaMin.Add(KlsQty.LstQuo.Item(i).QuotaMin(DernKoyll - PremKoyll))
                LstQuotaMax.Add(KlsQty.LstQuo.Item(i).QuotaMax(DernKoyll - PremKoyll))
            Next i
        End Sub
        ''' <summary>
        ''' Counts, per task id, the cells in columns PremKoyll..DernKoyll across all rows that are
        ''' not Id_TouVa. Every other id must be below LstVak.Count. For example, task 3 in five
        ''' cells gives StatOfTask(3) = 5.
        ''' </summary>
        Public Sub Init_StatOfTask()
            Dim i, c As Integer

            StatOfTask.Clear()
            For i = 0 To (Klsvac.LstVak.Count - 1) Step 1
                StatOfTask.Add(0)
            Next i

            For j = PremKoyll To DernKoyll Step 1
                For c = 0 To LiDYllMax - 1 Step 1
                    With LLcPln(j, c)
                        If Not .IdTask = Klsvac.Id_TouVa Then
                            StatOfTask(.IdTask) += 1
                        End If
                    End With
                Next c
            Next j

        End Sub
        ''' <summary>
        ''' Returns False when the option is off. Otherwise it returns True when the summed minimum
        ''' quotas of ranks 0..RangDerAct exceed the zone's cell count. For example, 10 rows × 28
        ''' columns = 280 cells, so a sum of 300 returns True.
        ''' </summary>
        Public Function QuotaMinTrop() As Boolean
            Dim SomDdmExig As Integer = 0

            If Not My.Settings.OptyQuotaMin Then Return False

            For I = 0 To Klsvac.RangDerAct Step 1
                SomDdmExig += KlsQty.LstQuo.Item(Klsvac.IdAptDansLstVak(I)).QuotaMin(DernKoyll - PremKoyll)
            Next I
            Return (SomDdmExig > LiDYllMax * (DernKoyll - PremKoyll + 1))
        End Function

        ''' <summary>
        ''' Demand is the NbrDeReq summed over the zone's columns, minus FacultatiMax for each
        ''' ModYVoW column. The result is the summed QuotaMax minus that demand, so a positive value
        ''' means the maximum quotas exceed the demand.
        ''' </summary>
        Public Function EcartQuotaMax() As Integer
            Dim Id_Apt As Integer
            Dim SDemandMax As Integer = 0
            Dim LbudPlani As Integer = 0

            For i = PremKoyll To DernKoyll Step 1
                SDemandMax += Klsgnt.lstGnt(IdGnt_Col(i)).NbrDeReq
                If Klsgnt.lstGnt(IdGnt_Col(i)).ModYVoW Then SDemandMax -= Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMax
            Next

            LbudPlani = 0
            For I = 0 To Klsvac.RangDerAct Step 1
                Id_Apt = Klsvac.IdAptDansLstVak(I)
                LbudPlani += KlsQty.LstQuo.Item(Id_Apt).QuotaMax(DernKoyll - PremKoyll)
            Next I

            Return (LbudPlani - SDemandMax)
        End Function
        ''' <summary>
        ''' Mirrors EcartQuotaMax, but subtracts FacultatiMin from the demand and sums QuotaMin for
        ''' the supply.
        ''' </summary>
        Public Function EcartQuotaMin() As Integer
            Dim Id_Apt As Integer
            Dim SDemandMin As Integer = 0
            Dim LbudPlani As Integer = 0
            Dim EcartDhd As Integer

            For i = PremKoyll To DernKoyll Step 1
                SDemandMin += Klsgnt.lstGnt(IdGnt_Col(i)).NbrDeReq
                If Klsgnt.lstGnt(IdGnt_Col(i)).ModYVoW Then SDemandMin -= Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMin
            Next

            LbudPlani = 0
            For I = 0 To Klsvac.RangDerAct Step 1
                Id_Apt = Klsvac.IdAptDansLstVak(I)
                LbudPlani += KlsQty.LstQuo.Item(Id_Apt).QuotaMin(DernKoyll - PremKoyll)
            Next I

            EcartDhd = LbudPlani - SDemandMin
            Return EcartDhd
        End Function

        ''' <summary>
        ''' Sums HTCompta of the task in each cell of row lin within PremKoyll..DernKoyll, counting
        ''' only cells where LLibre is False.
        ''' </summary>
        Public Function CptFixe_SurZon(lin As Integer) As Integer
            Dim Cptb As Integer
            Dim Celll As Stk_LLc
            Cptb = 0
            For i = PremKoyll To DernKoyll Step 1
                Celll = LLcPln(i, lin)
                If Not Celll.LLibre Then Cptb = Cptb + Klsvac.LstVak(Celll.IdTask).HTCompta
            Next i
            Return Cptb
        End Function
        ''' <summary>
        ''' Count over PreColOtt..DerColOtt for one row. PreColOtt - 1 must be a valid column.
        ''' </summary>
        Public Function Cpt_AttOtt(Lin As Integer) As Integer
            Return LLcPln(DerColOtt, Lin).ComptT - LLcPln(PreColOtt - 1, Lin).ComptT
        End Function

        ''' <summary>
        ''' Adds up Cpt_AttOtt over every row, with the subtraction written inline.
        ''' </summary>
        Public Function CptTot_AttOtt() As Integer
            Dim Cpt As Integer = 0

            For i = 0 To LiDYllMax - 1 Step 1
                Cpt += (LLcPln(DerColOtt, i).ComptT - LLcPln(PreColOtt - 1, i).ComptT)
            Next i
            Return Cpt
        End Function
        Public Function CptTry_AttOtt(Lin As Integer) As Integer
            Return CptTry(DerColOtt, Lin) - CptTry(PreColOtt - 1, Lin)
        End Function

        ''' <summary>
        ''' Positive when the row's attributed count is below CptVisOtt. The PDF shows this value
        ''' negated.
        ''' </summary>
        Public Function EcarDe_VisOtt(Lin As Integer) As Integer
            Return (CptVisOtt(Lin) - Cpt_AttOtt(Lin))
        End Function
        Public Function EcarDe_VisOtt_Try(Lin As Integer) As Integer
            Return (CptVisOtt(Lin) - CptTry_AttOtt(Lin))
        End Function

        ''' <summary>
        ''' The same ComptT difference over PremKoyll..DernKoyll, so PremKoyll - 1 must be a valid
        ''' column.
        ''' </summary>
        Public Function EcarDeCpt_SurZon(Lin As Integer) As Integer
            Return LLcPln(DernKoyll, Lin).ComptT - LLcPln(PremKoyll - 1, Lin).ComptT
        End Function
        Public Function EcarTotDeCpt_SurZon() As Integer
            Dim Cpt As Integer = 0

            For i = 0 To LiDYllMax - 1 Step 1
                Cpt += (LLcPln(DernKoyll, i).ComptT - LLcPln(PremKoyll - 1, i).ComptT)
            Next i
            Return Cpt
        End Function
        Public Function EcarDeCptTry_SurZon(Lin As Integer) As Integer
            Return CptTry(DernKoyll, Lin) - CptTry(PremKoyll - 1, Lin)
        End Function
        Public Function EcarDeCpt_SurZonRet(Lin As Integer) As Integer
            Return LLcPln(DerColRet, Lin).ComptT - LLcPln(PreColRet - 1, Lin).ComptT
        End Function
        ''' <summary>
        ''' Sums MaxAptParCyc × HTCompta over ranks 0..RangDerAct whose AcqPourCyc is set, with each
        ''' task found by NomApt through RefVac. For example, a rank with MaxAptParCyc 3 and
        ''' HTCompta 8 adds 24.
        ''' </summary>
        Public Function Compt_VADVisOtt(Lin As Integer) As Integer
            Dim Cpt As Integer = 0
            With Klsdgt.lstDgt(IdDgt_Lin(Lin))
                For i = 0 To Klsvac.RangDerAct Step 1
                    If .VakApt(i).AcqPourCyc Then Cpt += (.VakApt(i).MaxAptParCyc * Klsvac.RefVac(.VakApt(i).NomApt).HTCompta)
                Next i
            End With
            Return Cpt
        End Function
        ''' <summary>
        ''' Same sum as Compt_VADVisOtt, but for a given record instead of a grid row. The argument
        ''' is only read.
        ''' </summary>
        Public Function Compt_VADVisOtt_ParDgt(ByRef RefDgt As Stk_Dgt) As Integer
            Dim Cpt As Integer = 0
            With RefDgt
                For i = 0 To Klsvac.RangDerAct Step 1
                    If .VakApt(i).AcqPourCyc Then Cpt += (.VakApt(i).MaxAptParCyc * Klsvac.RefVac(.VakApt(i).NomApt).HTCompta)
                Next i
            End With
            Return Cpt
        End Function
        ''' <summary>
        ''' Adds the row's count over PreColOtt..DerColOtt and removes its count over
        ''' PreColRet..DerColRet.
        ''' </summary>
        Public Function Compt_VADVisOttiel(Lin As Integer) As Integer
            Return Compt_VADVisOtt(Lin) + Cpt_AttOtt(Lin) - EcarDeCpt_SurZonRet(Lin)
        End Function
        ''' <summary>
        ''' Starts from MaxAptParCyc for rank i and subtracts one for each cell of the row in
        ''' PreColRet..DerColRet holding that rank's task. Inside PremKoyll..DernKoyll a cell counts
        ''' only when DDispo is True and LLibre is False. The result can go negative. For example, a
        ''' maximum of 3 with one use before the zone and one after gives 1.
        ''' </summary>
        Public Function VAD_DisPourZon(i As Integer, Lin As Integer) As Integer
            Dim NbrApt As Integer = Klsdgt.lstDgt(IdDgt_Lin(Lin)).VakApt(i).MaxAptParCyc
            Dim IdApt As Integer = Klsvac.IdAptDansLstVak(i)

            For j = PreColRet To PremKoyll - 1 Step 1
                If LLcPln(j, Lin).IdTask = IdApt Then
                    NbrApt -= 1
                End If
            Next j
            For j = PremKoyll To DernKoyll Step 1
                With LLcPln(j, Lin)
                    If .IdTask = IdApt Then
                        If .DDispo And Not .LLibre Then
                            NbrApt -= 1
                        End If
                    End If
                End With
            Next j

            For j = DernKoyll + 1 To DerColRet Step 1
                If LLcPln(j, Lin).IdTask = IdApt Then
                    NbrApt -= 1
                End If
            Next j

            Return NbrApt
        End Function

        ''' <summary>
        ''' Like Compt_VADVisOtt, but each rank is weighted by what VAD_DisPourZon says is still
        ''' available instead of its full maximum.
        ''' </summary>
        Public Function Compt_VADDisZon(Lin As Integer) As Integer
            Dim Cpt As Integer = 0
            Dim QtCptDispo As Integer = 0
            With Klsdgt.lstDgt(IdDgt_Lin(Lin))
                For i = 0 To Klsvac.RangDerAct Step 1
                    If .VakApt(i).AcqPourCyc Then
                        QtCptDispo = VAD_DisPourZon(i, Lin)
                        Cpt += (QtCptDispo * Klsvac.RefVac(.VakApt(i).NomApt).HTCompta)
                    End If
                Next i
            End With

            Return Cpt
        End Function
        Public Function Compt_VADDisZoniel(Lin As Integer) As Integer
            Return Compt_VADDisZon(Lin) + Cpt_AttOtt(Lin) - EcarDeCpt_SurZonRet(Lin)
        End Function
        ''' <summary>
        ''' CyclePartiel chooses the variant of the available total that is adjusted by the Ott and
        ''' Ret ranges.
        ''' </summary>
        Public Function ParfEcar_X(Lin As Integer) As Integer
            If CyclePartiel Then
                Return Compt_VADVisOttiel(Lin) - CptVisOtt(Lin)
            Else
                Return Compt_VADVisOtt(Lin) - CptVisOtt(Lin)
            End If

        End Function
        ''' <summary>
        ''' Rows with DgtRen are skipped. Absolute values keep opposite gaps from cancelling, so
        ''' gaps of -5 and +3 give 8. DgtLib rows use ParfEcar_X, and other rows use EcarDe_VisOtt.
        ''' </summary>
        Public Function ParfaitEcart() As Integer
            Dim Cptb As Integer
            Cptb = 0
            For i = 0 To LiDYllMax - 1 Step 1
                If Not DgtRen(i) Then
                    If DgtLib(i) Then
                        Cptb += Math.Abs(ParfEcar_X(i))
                    Else
                        Cptb += Math.Abs(EcarDe_VisOtt(i))
                    End If
                End If
            Next i

            Return Cptb
        End Function
        ''' <summary>
        ''' CyclePart chooses the PreColRet..DerColRet range, and otherwise PreColOtt..DerColOtt is
        ''' used.
        ''' </summary>
        Public Function ComptAttribués(CyclePart As Boolean, lin As Integer) As Integer
            If CyclePart Then
                Return LLcPln(DerColRet, lin).ComptT - LLcPln(PreColRet - 1, lin).ComptT
            Else
                Return LLcPln(DerColOtt, lin).ComptT - LLcPln(PreColOtt - 1, lin).ComptT
            End If
        End Function
        ''' <summary>
        ''' Replaces the zone's ComptT difference with the HTCompta of only the cells where LLibre
        ''' is False in that zone.
        ''' </summary>
        Public Function Cpt_AttOtt_ExSol(CyclePart As Boolean, Lin As Integer) As Integer
            Return ComptAttribués(CyclePart, Lin) - EcarDeCpt_SurZon(Lin) + CptFixe_SurZon(Lin)
        End Function
        ''' <summary>
        ''' Counts the last EcarKren columns ending at col. For example, with EcarKren 4, col 9
        ''' gives ComptT(9) - ComptT(5), which covers columns 6..9. Below EcarKren it returns
        ''' ComptT(col) itself.
        ''' </summary>
        Public Function CptJournalier_m(col As Integer, Lin As Integer) As Integer
            If col >= EcarKren Then
                Return LLcPln(col, Lin).ComptT - LLcPln(col - EcarKren, Lin).ComptT
            Else
                Return LLcPln(col, Lin).ComptT
            End If
        End Function

        ''' <summary>
        ''' Walks left from Col-1 and counts adjacent cells that are Planif and hold a task, or that
        ''' are empty while CrenOccu_PourConsec returns True. The walk stops at a cell c where (c+1)
        ''' Mod EcarKren = 0, so it never crosses into the previous group. For example, with
        ''' EcarKren 4 and Col 6 it checks 5 and 4, stops at 3, and returns at most 2.
        ''' </summary>
        Public Function ConsecEnAmont(Col As Integer, Lin As Integer) As Integer
            Dim ConsoAmont As Integer
            Dim EmbCren As Boolean
            ConsoAmont = 1

            Do While ConsoAmont <= Col
                With LLcPln(Col - ConsoAmont, Lin)
                    If .IdTask = Klsvac.Id_TouVa And .Planif And (Col - ConsoAmont + 1) Mod EcarKren > 0 Then
                        EmbCren = CrenOccu_PourConsec(Col - ConsoAmont, Lin)
                    Else
                        EmbCren = False
                    End If

                    If (Not .IdTask = Klsvac.Id_TouVa Or EmbCren) And .Planif And (Col - ConsoAmont + 1) Mod EcarKren > 0 Then
                        ConsoAmont += 1
                    Else
                        Exit Do
                    End If
                End With
            Loop

            Return ConsoAmont - 1
        End Function
        ''' <summary>
        ''' Same walk as ConsecEnAmont. Inside PremKoyll..DernKoyll the task id comes from
        ''' SolTry.KolPln, while Planif is still read from LLcPln.
        ''' </summary>
        Public Function ConsecEnAmontTry(Col As Integer, Lin As Integer) As Integer
            Dim ConsoAmont As Integer
            Dim EmbCren As Boolean
            ConsoAmont = 1

            Do While ConsoAmont <= Col
                If Col - ConsoAmont >= PremKoyll And Col - ConsoAmont <= DernKoyll Then
                    With LLcPln(Col - ConsoAmont, Lin)
                        If SolTry.KolPln(Col - ConsoAmont, Lin) = Klsvac.Id_TouVa And .Planif And ((Col - ConsoAmont + 1) Mod EcarKren) > 0 Then
                            EmbCren = CrenOccu_PourConsec(Col - ConsoAmont, Lin)
                        Else
                            EmbCren = False
                        End If

                        If (Not SolTry.KolPln(Col - ConsoAmont, Lin) = Klsvac.Id_TouVa Or EmbCren) And .Planif And ((Col - ConsoAmont + 1) Mod EcarKren) > 0 Then
                            ConsoAmont += 1
                        Else
                            Exit Do
                        End If
                    End With
                Else
                    With LLcPln(Col - ConsoAmont, Lin)
                        If .IdTask = Klsvac.Id_TouVa And .Planif And (Col - ConsoAmont + 1) Mod EcarKren > 0 Then
                            EmbCren = CrenOccu_PourConsec(Col - ConsoAmont, Lin)
                        Else
                            EmbCren = False
                        End If

                        If (Not .IdTask = Klsvac.Id_TouVa Or EmbCren) And .Planif And (Col - ConsoAmont + 1) Mod EcarKren > 0 Then
                            ConsoAmont += 1
                        Else
                            Exit Do
                        End If
                    End With
                End If
            Loop

            Return ConsoAmont - 1
        End Function
        ''' <summary>
        ''' Returns 0 for an empty cell. Otherwise it returns ComptT over the upstream chain plus
        ''' Col itself. For example, Col 6 with a chain of 2 gives ComptT(6) - ComptT(3), which
        ''' covers columns 4..6. When the chain reaches column 0, ComptT(Col) is used as is.
        ''' </summary>
        Public Function CptConsec_PourFormYll(Col As Integer, Lin As Integer) As Integer
            Dim ConsoAmont As Integer

            With LLcPln(Col, Lin)

                If .IdTask = Klsvac.Id_TouVa Then
                    Return 0
                End If

                ConsoAmont = ConsecEnAmont(Col, Lin)

                If Col > ConsoAmont Then
                    Return .ComptT - LLcPln(Col - ConsoAmont - 1, Lin).ComptT
                Else
                    Return .ComptT
                End If

            End With
        End Function

        ''' <summary>
        ''' Same as CptConsec_PourFormYll, but the cell's task comes from SolTry inside
        ''' PremKoyll..DernKoyll and the counts come from CptTry.
        ''' </summary>
        Public Function CptConsec_PourFormYllTry(Col As Integer, Lin As Integer) As Integer
            Dim _IdTk As Integer
            Dim ConsoAmont As Integer

            If Col >= PremKoyll And Col <= DernKoyll Then
                _IdTk = SolTry.KolPln(Col, Lin)
            Else
                _IdTk = LLcPln(Col, Lin).IdTask
            End If

            If _IdTk = Klsvac.Id_TouVa Then
                Return 0
            End If

            ConsoAmont = ConsecEnAmontTry(Col, Lin)

            If Col > ConsoAmont Then
                Return CptTry(Col, Lin) - CptTry(Col - ConsoAmont - 1, Lin)
            Else
                Return CptTry(Col, Lin)
            End If

        End Function

    End Class

End Module
