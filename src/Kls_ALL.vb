Partial Module BBase
    Partial Public Class Kls_ALL

        ''' <summary>
        ''' Indexed by task id in LstVak; filled by Init_StatOfTask.
        ''' </summary>
        Private StatOfTask As List(Of Integer)
        ''' <summary>
        ''' Parallel to KlsQta.LstQuo; filled by Init_QuotaList.
        ''' </summary>
        Private LstQuotaMin As List(Of Integer)
        Private LstQuotaMax As List(Of Integer)

        ''' <summary>
        ''' Full column range, used instead of the current selection when SelTout is set.
        ''' </summary>
        Public PreColOtt As Integer
        Public DerColOtt As Integer

        Public IdDgt_Lin() As Integer 'Index de la ligne dans lstdgt = index de klsdgt.
        Public DgtRen() As Boolean 'Renfort? pour que le calcul de Cpt_EcarTot aille dans le bon sens.... (évite de prendre une valeur absolue...)

        Public PrsPln() As List(Of Integer) 'Personnes PRévue(au plan), par colonne de date
        Public Hrs_Pln() As Date 'Date et heure de début d'un créneau, par colonne
        Public CptVisOtt() As Integer 'Compteur de Forfait Visé (Min ou Max) ( le voc: VisOtt est afin de le différencier de VOW
        Public Zérotage As Boolean 'Si l'écart tot doit revenir à 0 (opposé de : On cache juste un bazar, sans le résoudre)

        ''' <summary>
        ''' Excel layout offsets, set at the start of Vers_Excel.
        ''' </summary>
        Private PreColExc_PourALL As Integer
        Private DerColExc_PourALL As Integer
        Private PreLinExc_PourAll As Integer

        Public Lbl_EcarTot As String
        Public Sub Vers_Excel()
            Dim chexc As New SaveFileDialog
            Dim intdt As Date = Now
            Dim Koall1, KooAll2 As Integer
            Dim ktp As String
            Dim SDPr, SDDr As Integer
            Dim NblCel As Integer
            'premAll est une var globale (ds Mod: BBase) qui donne la première currcol en cours
            'DernAll = derniAre colonne à traiter, dans le cadre du planning tot.(affichage au complet des visée-attribuées)

            chexc.InitialDirectory = OBase.RepDeDocExcel
            chexc.Filter = LBase.Form_AIN_ExcelFilter_Txt
            ' The default name is the first four characters of the menu text plus a timestamp, so
            ' that text must be at least four characters long.
            chexc.FileName = LBase.Form_AIN_MenuPlanning_txt.Substring(0, 4) + intdt.ToString("_yy-MM-dd_HH-mm-ss")

            If chexc.ShowDialog() = DialogResult.OK Then
                ktp = chexc.FileName
                ' An existing file is never overwritten; the user gets the "already exists" dialog
                ' instead.
                If Not My.Computer.FileSystem.FileExists(ktp.Trim(" ")) Then

                    ' Keep the current range, because under SelTout the export helpers read
                    ' OBase.PremKoall/DernKoall, which are set to the full range below.
                    SDPr = OBase.PremKoall
                    SDDr = OBase.DernKoall
                    If My.Settings.SelTout Then
                        Koall1 = PreColOtt
                        KooAll2 = DerColOtt
                        'et remet les propriétés pour pouvoir écrire le fichier avec les "bons paramètres"
                        OBase.PremKoall = PreColOtt
                        OBase.DernKoall = DerColOtt
                    Else
                        Koall1 = OBase.PremKoall
                        KooAll2 = OBase.DernKoall
                    End If

                    Dim app As Microsoft.Office.Interop.Excel.Application = Nothing
                    Try
                        Ouvrir_ProgressBar_PourExcel()
                        ' One step per person per slot, matching the single PerformStep in the
                        ' nested panorama loop. Example: 28 slots × 6 people = 168 steps.
                        OBase.BarreProAll.ProBar.Maximum = (KooAll2 - Koall1 + 1) * OBase.LiDAllMax
                        OBase.BarreProAll.ProBar.Step = 1

                        app = New Microsoft.Office.Interop.Excel.Application()
                        With app
                            'A. CONFIGURATION DE LA FEUILLE EXCEL

                            Dim Rg As Integer 'ligne (de dgt)
                            Dim i As Integer 'parcours de colonne (idgt lin(i))

                            .Workbooks.Add()
                            ' Keeps Excel from showing prompts during SaveAs; it is switched back
                            ' on before Quit.
                            .Application.DisplayAlerts = False
                            .Visible = False
                            'on ajoute une 1ere ligne vide (uniquement pour permetre les merged et la ligne du titre + comments de: col ET lin)

                            'A.1-Creation du tableau, ligne de tetes= dates&titres; colonne1 = tributs

                            PreColExc_PourALL = 1 + 1 - Koall1
                            DerColExc_PourALL = PreColExc_PourALL + KooAll2
                            PreLinExc_PourAll = 3
                            'on a une 1ere ligne vide, + la 2e ligne prise par les dates/titres; 3e ligne utilisable

                            NblCel = 1 'premiere col contient les tribs...

                            ' Heights scale with the HauCellExcel setting over 12; a setting of 12
                            ' gives exactly 20 points here.
                            .Rows(1).rowheight = Math.Round((20 * My.Settings.HauCellExcel) / 12)
                            .Rows(2).rowheight = Math.Round((20 * My.Settings.HauCellExcel) / 12)

                            ' Computed once: every slot column gets the same width, taken from the
                            ' longest button text in the selection.
                            Dim lcbt As Integer = MaxLongBttnTextSurSel()

                            For i = Koall1 To KooAll2
                                .Columns(PreColExc_PourALL + i).ColumnWidth = lcbt
                            Next i

                            Creer_CelTitrEtTribs(app)

                            ' Each person takes two Excel rows: 3 + 2·Rg for the name and 4 + 2·Rg
                            ' for the counters. The totals row is therefore 3 + 2·LiDAllMax.
                            For Rg = 0 To OBase.LiDAllMax - 1
                                'attention, chaque ligne comprends deux sous-lignes;  toutes les datas sont a 2XRg (par ex:prct= 2R+0)
                                .Rows(PreLinExc_PourAll + 2 * Rg).rowheight = Math.Round((25 * My.Settings.HauCellExcel) / 12)
                                Créer_CelNom(Rg, app)

                                '1ere sousLigne
                                .Rows(PreLinExc_PourAll + 1 + 2 * Rg).rowheight = Math.Round((15 * My.Settings.HauCellExcel) / 12)

                                Créer_CelCpt_Ecarts(Rg, app)

                                Créer_CelCpt_Visés(Rg, app)

                                Créer_CelCpt_Atteints(Rg, app)

                                If My.Settings.FullExcel Then
                                    Créer_CelNom_Stat(Rg, app)

                                    Créer_CelVAttribs(Rg, app)

                                    Créer_CelMaxDeConsec(Rg, app)

                                    Créer_CelMaxDeTouVa(Rg, app)

                                End If
                            Next Rg

                            If My.Settings.FullExcel Then
                                Créer_CelCréneauTâches(app)

                                Créer_TotVAttribs(app)
                            End If

                            .Rows(PreLinExc_PourAll + 2 * (OBase.LiDAllMax)).rowheight = Math.Round((15 * My.Settings.HauCellExcel) / 12)
                            Creer_CelEcarTotal(app)

                            'CrEAtion de la partiE en panorama de tout le planning
                            For i = Koall1 To KooAll2

                                Creer_CelPrs(i, app)

                                Creer_CelJrs(i, app)

                                'et on parcourt le panorama complet
                                For Rg = 0 To OBase.LiDAllMax - 1
                                    OBase.BarreProAll.ProBar.PerformStep()
                                    Creer_CelBttn(i, Rg, app)
                                    Creer_CelLbl(i, Rg, app)
                                Next Rg

                                Creer_CelTot(i, app)

                            Next i

                            Fermer_ProgressBar_PourExcel()

                            If String.IsNullOrEmpty(ktp) Then
                                intdt = Now
                                ktp = LBase.Form_AIN_MenuPlanning_txt.Substring(0, 4) + intdt.ToString("_yy-MM-dd_HH-mm-ss")
                            Else
                                If ktp.Substring(ktp.Length - 5, 5) = ".xlsx" Then ktp = ktp.Substring(0, ktp.Length - 5)
                            End If

                            DirectCast(.ActiveWorkbook, Microsoft.Office.Interop.Excel._Workbook).SaveAs(Filename:=ktp, AccessMode:=Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange)

                            .Workbooks.Close()

                            .Application.DisplayAlerts = True
                            .Visible = False
                            .Quit()

                        End With
                        app = Nothing

                    Catch ex As Exception

                        ' Any failure in building or saving ends here with one error dialog and a
                        ' closed progress bar.
                        OBase.MonDial_Ok(LBase.FormANT_Bttn_Che_v1_Txt + ".", LBase.Form_AIN_ConversERROR, "", OBase.Ico_ExclamaRouge)
                        Fermer_ProgressBar_PourExcel()
                        OBase.Quitter_Excel_SurErreur(app)

                    End Try

                    ' The restore comes after the Try so that the shown column range is put back
                    ' whether the export worked or failed; it undoes the override made under
                    ' SelTout.
                    OBase.PremKoall = SDPr
                    OBase.DernKoall = SDDr

                Else
                    OBase.MonDial_Ok(LBase.Copie_Cancelled_Txt, LBase.Copie_Existe_Txt, "", OBase.Ico_Finger)
                End If
            End If
        End Sub
        ''' <summary>
        ''' iCol is the absolute column index. In counting type 2, the last slot of each EcarKren
        ''' group is red. Example: with EcarKren = 4, columns 3, 7 and 11 are red. Any other
        ''' TypeCompt returns black.
        ''' </summary>
        Public Function Coul_LblPDF(iCol As Integer) As iTextSharp.text.BaseColor
            'Dim iCol : l'indx ABS de la col dsns la lstdate=idxABS=kcol+koall1
            If MorfAll.TypeCompt = 2 Then  'type 2, tribs, pas type 1 (visé,max,ecart,quotaou ecartmin)

                If iCol Mod EcarKren = EcarKren - 1 Then Return iTextSharp.text.BaseColor.RED
                Return iTextSharp.text.BaseColor.BLACK
            Else
                Return iTextSharp.text.BaseColor.BLACK
            End If

        End Function
        Public Sub Vers_PDF()

            Dim fontTextTracking As Single = 15 'juste un reperage de la largeur
            Dim fontTextTrAmin As Single = 10 'pour les text inscrits dedans

            Dim DateLancement As Date = Now 'date et heure precise au moment du lancement de "prepara fichier"
            ' Landscape A4 with 5-point margins.
            Dim adoc As New iTextSharp.text.Document(iTextSharp.text.PageSize.A4.Rotate(), 5, 5, 5, 5)
            Dim DlgEnreg As New SaveFileDialog

            Dim Koall1, KooAll2 As Integer
            Dim NomFic As String

            'premAll est une var globale (ds Mod: BBase) qui donne la première currcol en cours
            'DernAll = derniAre colonne à traiter, dans le cadre du planning tot.(affichage au complet des visée-attribuées)

            DlgEnreg.Filter = LBase.Form_AIN_PdfFilter_Txt
            DlgEnreg.DefaultExt = "pdf"
            DlgEnreg.InitialDirectory = OBase.RepDeDocPDF

            DlgEnreg.FileName = LBase.Form_AIN_MenuPlanning_txt.Substring(0, 4) + DateLancement.ToString("_yy-MM-dd_HH-mm-ss")

            If My.Settings.SelTout Then
                Koall1 = PreColOtt
                KooAll2 = DerColOtt
            Else
                Koall1 = OBase.PremKoall
                KooAll2 = OBase.DernKoall
            End If


            If DlgEnreg.ShowDialog() = DialogResult.OK Then

                NomFic = DlgEnreg.FileName
                If Not My.Computer.FileSystem.FileExists(NomFic.Trim(" ")) Then
                    Dim FileStream As System.IO.FileStream = Nothing
                    Try

                        If String.IsNullOrEmpty(NomFic) Then
                            DateLancement = Now
                            DlgEnreg.FileName = LBase.Form_AIN_MenuPlanning_txt.Substring(0, 4) + DateLancement.ToString("_yy-MM-dd_HH-mm-ss")
                        Else
                            Dim namNoExt As String = System.IO.Path.GetFileNameWithoutExtension(NomFic)
                            If namNoExt.Length > 15 Then namNoExt = namNoExt.Substring(0, 15)
                            If NomFic.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then NomFic = NomFic.Substring(0, NomFic.Length - 4)
                        End If


                        FileStream = New System.IO.FileStream(NomFic + ".pdf", IO.FileMode.Create)
                        Dim pdfWrite As iTextSharp.text.pdf.PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(adoc, FileStream)


                        adoc.Open()

                        'TITRE et declaration de l ecart total
                        'côté gauche, UNE case avec le nom de l'individu - côté droit, UNE case pour le last ecart. 

                        'rem première ligne: semaine + combo tribus
                        Dim PoliceTitre As iTextSharp.text.Font = iTextSharp.text.FontFactory.GetFont("Helvetica", 9)
                        Dim ParaTitre As New iTextSharp.text.Paragraph(" " + LBase.Form_AIN_MenuPlanning_txt + "  :  " + KlsBlq.CombOtText(KlsBlq.IdCombOttEnCours) + ".", PoliceTitre)
                        ParaTitre.Alignment = iTextSharp.text.Element.ALIGN_CENTER
                        adoc.Add(ParaTitre)

                        'deuxieme ligne, vide, petite
                        Dim Petit As iTextSharp.text.Font = iTextSharp.text.FontFactory.GetFont("Helvetica", 4)
                        Dim ParaVide As New iTextSharp.text.Paragraph(" ", Petit)
                        ParaVide.SpacingBefore = 6
                        adoc.Add(ParaVide)

                        Dim nbrcol As Integer
                        Dim i As Integer

                        ' Example: slots 0 to 27 give 28 + 2 = 30 columns.
                        nbrcol = KooAll2 - Koall1 + 1 + 2
                        '2 colonnes en plus: case des noms et case des totaux (prem et der)

                        '1- creer le PdfTable, mais d'abord son tableau de Widths (Largeurs)
                        Dim TablePdf As iTextSharp.text.pdf.PdfPTable = New iTextSharp.text.pdf.PdfPTable(nbrcol)
                        TablePdf.WidthPercentage = 95

                        Dim tableWidths(nbrcol - 1) As Single

                        tableWidths(0) = 7                 'set the width of the first column
                        tableWidths(nbrcol - 1) = 4        'Set the width of the last column

                        ' The slot columns share 89 relative units, capped at 10 each. Example: 28
                        ' slots give 89 / 28 ≈ 3.18; 5 slots would give 17.8, capped to 10.
                        ' SetWidths uses these as relative weights.
                        Dim CelluleTout As Single = 89 / (nbrcol - 2)
                        If CelluleTout > 10 Then CelluleTout = 10

                        For i = 1 To nbrcol - 2
                            tableWidths(i) = CelluleTout ' set the width of the columns in between
                        Next i

                        'Calculs de largeurs

                        Dim LarPage As Single = adoc.PageSize.Width
                        ' Turns each relative width into points on the page: share of the total ×
                        ' landscape A4 width × 95 %. Example: 7 + 28 × 3.18 + 4 ≈ 100 units, so DifEnter ≈
                        ' 0.07 × 842 × 0.95 ≈ 56.0 points; AjustTextToCell gets these to fit the
                        ' text.
                        Dim SommeLargeurs As Single = tableWidths(0) + ((nbrcol - 2) * tableWidths(1)) + tableWidths(nbrcol - 1)
                        Dim DifEnter As Single = (tableWidths(0) / SommeLargeurs) * LarPage * TablePdf.WidthPercentage / 100
                        Dim DifListe As Single = (tableWidths(1) / SommeLargeurs) * LarPage * TablePdf.WidthPercentage / 100
                        Dim DifFinal As Single = (tableWidths(nbrcol - 1) / SommeLargeurs) * LarPage * TablePdf.WidthPercentage / 100

                        TablePdf.SetWidths(tableWidths)
                        '2 bis  boucle pour avoir les dates (en colonne)
                        Dim NomSession As String

                        NomSession = OBase.RepDeSession.Remove(0, OBase.Rep_RePlan.Length)

                        Dim CellSession As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(NomSession.Substring(0, NomSession.Length - 1)))
                        TablePdf.AddCell(OBase.AjustTextToCell(CellSession, pdfWrite, fontTextTracking, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifEnter))


                        ' A date header starts only where i Mod EcarKren = 0 and spans EcarKren
                        ' columns. The row lines up with the slot columns only when Koall1 and the
                        ' slot count are both multiples of EcarKren.
                        For i = Koall1 To KooAll2
                            If i Mod BBase.EcarKren = 0 Then
                                Dim setfont As New iTextSharp.text.Font(iTextSharp.text.Font.TIMES_ROMAN, 7)
                                Dim CellDate As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Hrs_Pln(i).ToString("dddd dd MMMM"), setfont))
                                With CellDate
                                    .Colspan = BBase.EcarKren
                                    .HorizontalAlignment = iTextSharp.text.Element.ALIGN_CENTER
                                    .VerticalAlignment = iTextSharp.text.Element.ALIGN_MIDDLE
                                End With

                                ' DayOfWeek counts from Sunday = 0, so Sunday, Tuesday, Thursday
                                ' and Saturday are white and the other days grey.
                                If Hrs_Pln(i).DayOfWeek Mod 2 = 0 Then
                                    CellDate.BackgroundColor = iTextSharp.text.BaseColor.WHITE
                                Else
                                    CellDate.BackgroundColor = iTextSharp.text.BaseColor.LightGray
                                End If
                                TablePdf.AddCell(CellDate)
                            End If
                        Next i

                        Dim CellObjectifs As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(LBase.Excel_Objectifs_Txt))
                        TablePdf.AddCell(OBase.AjustTextToCell(CellObjectifs, pdfWrite, fontTextTracking, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifFinal))


                        TablePdf.AddCell("")
                        'icones pour voir le personnel au plan
                        For i = Koall1 To KooAll2
                            'or la col de lstprs et de lstJr sont parallèles!
                            Dim Prs As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Klsgnt.lstGnt(IdGnt_Col(i)).NomGnt))

                            If Klsgnt.lstGnt(IdGnt_Col(i)).ModAVoW Then
                                If Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMax < PrsPln(i).Count Then
                                    Prs.BackgroundColor = iTextSharp.text.BaseColor.PINK
                                Else
                                    Prs.BackgroundColor = iTextSharp.text.BaseColor.CYAN
                                End If
                            Else
                                If PrsPln(i).Count = 0 Then
                                    Prs.BackgroundColor = iTextSharp.text.BaseColor.CYAN
                                Else
                                    Prs.BackgroundColor = iTextSharp.text.BaseColor.PINK
                                End If
                            End If

                            TablePdf.AddCell(OBase.AjustTextToCell(Prs, pdfWrite, fontTextTracking, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifListe))
                        Next i

                        TablePdf.AddCell("")

                        Dim rglig As Integer
                        Dim Initiale As String
                        'Les titres et boucle du planning
                        For rglig = 0 To OBase.LiDAllMax - 1
                            ' An empty first name gives an empty initial.
                            Initiale = Microsoft.VisualBasic.Strings.Left(Klsdgt.lstDgt(IdDgt_Lin(rglig)).PrenomDgt, 1)

                            Dim NomTronqué As String = Klsdgt.lstDgt(IdDgt_Lin(rglig)).NomDgt
                            ' Names longer than 20 characters keep their first 20.
                            If NomTronqué.Length > 20 Then NomTronqué = NomTronqué.Substring(0, 20)
                            Dim CellNom As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Initiale + ". " + NomTronqué))
                            CellNom.BackgroundColor = iTextSharp.text.BaseColor.WHITE

                            TablePdf.AddCell(OBase.AjustTextToCell(CellNom, pdfWrite, fontTextTracking, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifEnter))

                            'maintenant envoyer l'adresse LLC de CHAQUE cellule (text, et background)

                            For sli As Integer = Koall1 To KooAll2
                                With LLcPln(sli, rglig)
                                    ' Slots holding the empty task print as blank cells but keep
                                    ' the day shading.
                                    If .IdTask = Klsvac.Id_TouVa Then
                                        Dim CellVide As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(""))

                                        If Hrs_Pln(sli).DayOfWeek Mod 2 = 0 Then '0= dimanche
                                            CellVide.BackgroundColor = iTextSharp.text.BaseColor.WHITE
                                        Else
                                            CellVide.BackgroundColor = iTextSharp.text.BaseColor.LightGray
                                        End If
                                        TablePdf.AddCell(OBase.AjustTextToCell(CellVide, pdfWrite, fontTextTracking, iTextSharp.text.Font.BOLD, iTextSharp.text.BaseColor.BLACK, DifListe))

                                    Else
                                        Dim CellTâche As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(Klsvac.LstVak(.IdTask).NomVac))
                                        If Hrs_Pln(sli).DayOfWeek Mod 2 = 0 Then '0= dimanche
                                            CellTâche.BackgroundColor = iTextSharp.text.BaseColor.WHITE
                                        Else
                                            CellTâche.BackgroundColor = iTextSharp.text.BaseColor.LightGray
                                        End If

                                        TablePdf.AddCell(OBase.AjustTextToCell(CellTâche, pdfWrite, fontTextTracking, iTextSharp.text.Font.BOLD, iTextSharp.text.BaseColor.BLACK, DifListe))
                                    End If

                                End With

                            Next sli

                            Dim CellCompteur As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(OBase.MnsEnString(CptVisOtt(rglig))))
                            CellCompteur.BackgroundColor = iTextSharp.text.BaseColor.WHITE

                            TablePdf.AddCell(OBase.AjustTextToCell(CellCompteur, pdfWrite, fontTextTracking, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifFinal))

                            'le premier label

                            If DgtRen(rglig) Then
                                If Zérotage Then
                                    Dim CellEcart As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(LBase.Excel_Ecart_Rel_Txt + " =  " + OBase.MnsEnString(0 - EcarDe_VisOtt(rglig))))
                                    CellEcart.BackgroundColor = iTextSharp.text.BaseColor.YELLOW
                                    TablePdf.AddCell(OBase.AjustTextToCell(CellEcart, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifEnter))
                                Else
                                    Dim CellEcart As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(LBase.Excel_Ecart_Txt + " =  " + OBase.MnsEnString(0 - EcarDe_VisOtt(rglig))))
                                    CellEcart.BackgroundColor = iTextSharp.text.BaseColor.YELLOW
                                    TablePdf.AddCell(OBase.AjustTextToCell(CellEcart, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifEnter))
                                End If
                            Else
                                If Zérotage Then
                                    Dim CellEcart As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(LBase.Excel_Ecart_Rel_Txt + " =  " + OBase.MnsEnString(0 - EcarDe_VisOtt(rglig))))
                                    CellEcart.BackgroundColor = iTextSharp.text.BaseColor.ORANGE
                                    TablePdf.AddCell(OBase.AjustTextToCell(CellEcart, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifEnter))
                                Else
                                    Dim CellEcart As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(LBase.Excel_Ecart_Txt + " =  " + OBase.MnsEnString(0 - EcarDe_VisOtt(rglig))))
                                    CellEcart.BackgroundColor = iTextSharp.text.BaseColor.ORANGE
                                    TablePdf.AddCell(OBase.AjustTextToCell(CellEcart, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifEnter))
                                End If
                            End If


                            For lcol As Integer = Koall1 To KooAll2
                                Dim CellLLC As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(MorfAll.LblLLC(lcol, rglig).Text))
                                If Hrs_Pln(lcol).DayOfWeek Mod 2 = 0 Then '0= dimanche
                                    CellLLC.BackgroundColor = iTextSharp.text.BaseColor.WHITE
                                Else
                                    CellLLC.BackgroundColor = iTextSharp.text.BaseColor.LightGray
                                End If

                                TablePdf.AddCell(OBase.AjustTextToCell(CellLLC, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, Coul_LblPDF(lcol), DifListe))

                            Next lcol

                            Dim CellAtt As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(OBase.MnsEnString(Cpt_AttOtt(rglig))))
                            If DgtRen(rglig) Then
                                CellAtt.BackgroundColor = iTextSharp.text.BaseColor.YELLOW
                                TablePdf.AddCell(OBase.AjustTextToCell(CellAtt, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifFinal))
                            Else
                                CellAtt.BackgroundColor = iTextSharp.text.BaseColor.ORANGE
                                TablePdf.AddCell(OBase.AjustTextToCell(CellAtt, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifFinal))
                            End If
                        Next rglig

                        'derniere ligne: les totaux
                        Dim CellTotal As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(LBase.COMForm_Total_Txt + " =  " + Lbl_EcarTot))
                        TablePdf.AddCell(OBase.AjustTextToCell(CellTotal, pdfWrite, fontTextTrAmin, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifEnter))
                        For lcol As Integer = Koall1 To KooAll2
                            Dim CellTotCol As New iTextSharp.text.pdf.PdfPCell(New iTextSharp.text.Phrase(MorfAll.LblTot(lcol).Text))
                            If Klsgnt.lstGnt(IdGnt_Col(lcol)).ModAVoW Then
                                If Klsgnt.lstGnt(IdGnt_Col(lcol)).FacultatiMax < PrsPln(lcol).Count Then
                                    CellTotCol.BackgroundColor = iTextSharp.text.BaseColor.PINK
                                Else
                                    CellTotCol.BackgroundColor = iTextSharp.text.BaseColor.CYAN
                                End If
                            Else
                                If PrsPln(lcol).Count = 0 Then
                                    CellTotCol.BackgroundColor = iTextSharp.text.BaseColor.CYAN
                                Else
                                    CellTotCol.BackgroundColor = iTextSharp.text.BaseColor.PINK
                                End If
                            End If

                            TablePdf.AddCell(OBase.AjustTextToCell(CellTotCol, pdfWrite, fontTextTracking, iTextSharp.text.Font.NORMAL, iTextSharp.text.BaseColor.BLACK, DifListe))

                        Next lcol
                        TablePdf.AddCell("")  'cellule blanche pour la fin

                        ' The table is added only once it is complete; Close writes the document
                        ' out to the stream.
                        adoc.Add(TablePdf)
                        adoc.Close()

                    Catch ex As Exception
                        Try
                            If adoc.IsOpen() Then adoc.Close()
                        Catch
                        End Try
                        If FileStream IsNot Nothing Then FileStream.Close()

                        OBase.MonDial_Ok(LBase.FormANT_Bttn_Che_v1_Txt + ".", LBase.Form_AIN_ConversERROR, "", OBase.Ico_ExclamaRouge)
                    End Try
                Else
                    OBase.MonDial_Ok(LBase.Copie_Cancelled_Txt, LBase.Copie_Existe_Txt, "", OBase.Ico_Finger)
                End If

            End If
        End Sub

        ''' <summary>
        ''' One entry per KlsQta.LstQuo item, in the same order, computed for the span DernKoall -
        ''' PremKoall. Call it again after the range changes.
        ''' </summary>
        Public Sub Init_QuotaList()
            Dim i As Integer
            LstQuotaMin.Clear()
            LstQuotaMax.Clear()
            For i = 0 To KlsQta.LstQuo.Count - 1
                LstQuotaMin.Add(KlsQta.LstQuo(i).QuotaMin(OBase.DernKoall - OBase.PremKoall))
                LstQuotaMax.Add(KlsQta.LstQuo(i).QuotaMax(OBase.DernKoall - OBase.PremKoall))
            Next
        End Sub
        'Durant la duree du planning, on garde jour par jour, la position du dgt qui travaille pour 1 tache
        ' initialise l array StatOftask
        Public Sub Init_StatOfTask()
            Dim i As Integer
            Dim j, k As Integer
            StatOfTask.Clear()
            For i = 0 To Klsvac.LstVak.Count - 1
                StatOfTask.Add(0)
            Next
            For j = OBase.PremKoall To OBase.DernKoall
                For k = 0 To OBase.LiDAllMax - 1

                    With LLcPln(j, k)
                        If .IdTask <> Klsvac.Id_TouVa Then

                            If .DDispo And Not (.Forced And .Externe) Then

                                StatOfTask(.IdTask) = StatOfTask(.IdTask) + 1

                            End If
                        End If
                    End With

                Next

            Next
        End Sub
        'pour calculer si le Quota min global est trop faible
        'ou si c'est dû au fait que l'on a trop peu de personnel
        'BUT de la fonction : voir si on a le minimum requis pour couvrir la vacation
        'ce n'est donc pas une question de trop peu de personnel
        'mais bien de trop peu d'heures dispo par rapport aux demandes
        'inutile de préciser qu'il faudra relancer avec les modifs effectuées
        Public Function QuotaMinTrop() As Boolean
            Dim SommeDesQuotasMin As Integer = 0
            Dim i As Integer

            If Not My.Settings.OptaQuotaMin Then
                Return False
            Else
                For i = 0 To Klsvac.RangDerAct
                    SommeDesQuotasMin = SommeDesQuotasMin + KlsQta.LstQuo(Klsvac.IdAptDansLstVak(i)).QuotaMin(OBase.DernKoall - OBase.PremKoall)
                Next

                Return OBase.LiDAllMax * (OBase.DernKoall - OBase.PremKoall + 1) < SommeDesQuotasMin
            End If

        End Function
        ''' <summary>
        ''' Demand is the sum of NbrDeReq over the range, less FacultatiMax on ModAVoW columns. The
        ''' result is total max quota minus demand, so a negative value means the quotas cannot
        ''' reach the demand. Example: quotas 45, demand 40 gives 5.
        ''' </summary>
        Public Function EcartQuotaMax() As Integer
            Dim TotalRequis As Integer = 0
            Dim TotalQuotaMax As Integer = 0
            Dim i As Integer
            For i = OBase.PremKoall To OBase.DernKoall
                TotalRequis = TotalRequis + Klsgnt.lstGnt(IdGnt_Col(i)).NbrDeReq
                If Klsgnt.lstGnt(IdGnt_Col(i)).ModAVoW Then
                    TotalRequis = TotalRequis - Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMax
                End If
            Next
            'calcul du quota max total des vacations sélectionnées pour le calcul
            Dim XQuotaMax As Integer
            Dim k As Integer
            TotalQuotaMax = 0
            For k = 0 To Klsvac.RangDerAct
                XQuotaMax = Klsvac.IdAptDansLstVak(k)
                TotalQuotaMax = TotalQuotaMax + KlsQta.LstQuo(XQuotaMax).QuotaMax(OBase.DernKoall - OBase.PremKoall)

            Next

            Return TotalQuotaMax - TotalRequis
        End Function

        ''' <summary>
        ''' Same as EcartQuotaMax but subtracts FacultatiMin and sums minimum quotas. Example:
        ''' minimum quotas 30 against a demand of 40 gives -10.
        ''' </summary>
        Public Function EcartQuotaMin() As Integer
            'renvoie l'écart entre le total des demandes de la période
            'et le total des quotas mini des vacations sélectionnées
            Dim XQuota As Integer
            Dim TotalRequis As Integer = 0
            Dim TotalQuota As Integer = 0
            Dim i As Integer
            For i = OBase.PremKoall To OBase.DernKoall
                TotalRequis = TotalRequis + Klsgnt.lstGnt(IdGnt_Col(i)).NbrDeReq
                If Klsgnt.lstGnt(IdGnt_Col(i)).ModAVoW Then
                    TotalRequis = TotalRequis - Klsgnt.lstGnt(IdGnt_Col(i)).FacultatiMin
                End If
            Next
            'calcul du quota mini total des vacations sélectionnées pour le calcul
            Dim k As Integer
            TotalQuota = 0
            For k = 0 To Klsvac.RangDerAct
                XQuota = Klsvac.IdAptDansLstVak(k)
                TotalQuota = TotalQuota + KlsQta.LstQuo(XQuota).QuotaMin(OBase.DernKoall - OBase.PremKoall)
            Next

            Return TotalQuota - TotalRequis
        End Function

    End Class

End Module
