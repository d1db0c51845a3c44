' Exports the planning grid to an Excel workbook through Office Interop, and picks label colours
' for a PDF rendering. Vers_Excel chooses the column range, sets the shared Excel offsets
' PreColExc_PourYLL, DerColExc_PourYLL and PreLinExc_PourYLL, then calls the Créer_ and Creer_
' helpers. Those helpers compute every cell address from these offsets, so they are only valid
' during an export. PremKoyll and DernKoyll are widened for the export when everything is
' selected, and restored afterwards.
Imports System.Math
Imports Microsoft.Office.Interop
Imports WindowsApplication.LBase
Imports WindowsApplication.OBase.Niv_Dialog
Imports WindowsApplication.BBase.Klsvélo

Partial Module BBase

    Partial Class Kls_Yll

#Region "Déclarations"

        ''' <summary>
        ''' Full range of planning columns, used instead of the current selection when
        ''' My.Settings.SelTout is set.
        ''' </summary>
        Public PreColOtt As Integer
        Public DerColOtt As Integer
        ''' <summary>
        ''' Indexed as (column, row), matching the loops over PremKoyll..DernKoyll and
        ''' 0..LiDYllMax-1 in MaxLongBttnTextSurSel.
        ''' </summary>
        Public LLcPln(,) As Stk_LLc '  table des Coul, Typ des cellules de donnée Mtr

#End Region

#Region "Excel"

        ''' <summary>
        ''' Offsets written by Vers_Excel before any cell is created; the helpers below read them to
        ''' turn planning coordinates into Excel coordinates.
        ''' </summary>
        Private PreColExc_PourYLL As Integer
        Private DerColExc_PourYLL As Integer
        Private PreLinExc_PourYLL As Integer

        ''' <summary>
        ''' Writes one value per person row into the even Excel row 3+2*Lin, three columns past the
        ''' last task-duration column written by Créer_CelCréneauTâches.
        ''' </summary>
        Private Sub Créer_CelMyxDeTouVa(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            ' *DésignationNom de la cellule
            '   MySetDeTouVa
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 8 + Klsvac.RangDerAct).NumberFormat = "@"
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 8 + Klsvac.RangDerAct).borders.linestyle = 1
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 8 + Klsvac.RangDerAct).HorizontalAlignment = 3
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 8 + Klsvac.RangDerAct).VerticalAlignment = 2
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 8 + Klsvac.RangDerAct).font.size = 8 + AjustFontExcel
            ' The setting selects between MaxDeTouVaStrict_SurZon and MaxDeTouVa_SurZon; the "@"
            ' format above keeps the value stored as text.
            If My_Settings_OptyStricDeTouVa = True Then
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 8 + Klsvac.RangDerAct) = MaxDeTouVaStrict_SurZon(Lin).ToString
            Else
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 8 + Klsvac.RangDerAct) = MaxDeTouVa_SurZon(Lin).ToString
            End If
        End Sub

        ''' <summary>
        ''' Fills row 2 with a label cell, then one duration cell per task rank 0..RangDerAct,
        ''' starting at DerColExc_PourYLL+5.
        ''' </summary>
        Public Sub Créer_CelCréneauTâches(ByRef RefAppExcel As Excel.Application)
            '  CréneauTâches
            Dim StrVal As New Stc_Mhr
            Dim HorVal As New Stc_Mhr
            HorVal.init(HrsParBloc, 0)

            With RefAppExcel.Cells(2, DerColExc_PourYLL + 4)
                .NumberFormat = "@" : .HorizontalAlignment = 3 : .VerticalAlignment = 2 : .font.size = 8 + AjustFontExcel : .font.italic = True
            End With
            RefAppExcel.Cells(2, DerColExc_PourYLL + 4) = LBase.COMForm_LblTitrDurée_Txt
            For k = 0 To Klsvac.RangDerAct
                With RefAppExcel.Cells(2, DerColExc_PourYLL + 5 + k)
                    .NumberFormat = "@" : .borders.linestyle = 1 : .HorizontalAlignment = 3 : .VerticalAlignment = 2 : .font.size = 8 + AjustFontExcel
                    .Borders.Weight = 3
                End With
                ' k is a rank, so IdAptDansLstVak maps it to the task's position in LstVak before
                ' its Duree is read.
                With Klsvac.LstVak(Klsvac.IdAptDansLstVak(k))
                    RefAppExcel.Cells(2, DerColExc_PourYLL + 5 + k) = MhrEnString(.Duree)
                End With
            Next k
        End Sub

        ''' <summary>
        ''' The result is used as the column width for every exported planning column.
        ''' </summary>
        Public Function MaxLongBttnTextSurSel() As Integer
            ' calcule le nbr max de caractères par cellule d'une colonne de la sélection
            Dim Max As Integer = 6 ' Marge de sécurité
            Dim LongTxt As Integer
            Dim C As Integer
            ' Only rows 0..LiDYllMax-1 and the columns PremKoyll..DernKoyll are scanned, so the
            ' width follows whatever range is active when the function is called.
            For x = 0 To LiDYllMax - 1
                For C = PremKoyll To DernKoyll
                    ' Ids of 0 or less, and ids at or past the list size, are skipped, so empty or
                    ' unknown cells never index LstVak.
                    If LLcPln(C, x).IdTask > 0 And LLcPln(C, x).IdTask < Klsvac.LstVak.Count Then
                        LongTxt = Klsvac.LstVak(LLcPln(C, x).IdTask).NomVac.Length
                        If LongTxt > Max Then Max = LongTxt
                    End If
                Next
            Next
            ' Scales the longest name, never below 6, by LarCellExcel/12. For example, a
            ' 10-character name with LarCellExcel 18 gives 15, while with the setting at 12 it
            ' gives 10.
            Return CInt(Max * My.Settings.LarCellExcel / 12)
        End Function

        ''' <summary>
        ''' Exports only when the chosen file does not exist yet; otherwise it shows a cancellation
        ''' dialog and writes nothing.
        ''' </summary>
        Public Sub Vers_Excel()
            Dim FicDialSave As New SaveFileDialog
            Dim dt2 As DateTime = Now
            Dim C1_Tmp As Integer
            Dim C2_Tmp As Integer
            Dim Valh, R, C1, C2, Per1, Per2, Px1, Px2 As Integer
            Dim LarCol As Integer

            Dim NomFic As String

            FicDialSave.InitialDirectory = RepDeDocExcel

            FicDialSave.Filter = Form_AIN_ExcelFilter_Txt '"Fic Excel|*.xlsx"
            ' The default name is the first five characters of the model text followed by a
            ' timestamp.
            FicDialSave.FileName = LBase.Form_AIN_MenuModèle_txt.Substring(0, 5) & dt2.ToString("_yy-MM-dd_HH-mm-ss")
            If FicDialSave.ShowDialog = Windows.Forms.DialogResult.OK Then

                NomFic = FicDialSave.FileName
                If Not My.Computer.FileSystem.FileExists(NomFic.Trim(" ")) Then
                    ' .(+.).Maj  Sauvegarde Courant Plannings
                    ' Sauvegarde Courant Plannings
                    Per1 = PremKoyll : Per2 = DernKoyll
                    ' When SelTout is set, PremKoyll and DernKoyll are overwritten so
                    ' MaxLongBttnTextSurSel and the helpers see the full range. Per1 and Per2 hold
                    ' the old values for restoring after the Try block.
                    If My.Settings.SelTout Then
                        C1 = PreColOtt : C2 = DerColOtt : PremKoyll = PreColOtt : DernKoyll = DerColOtt
                    Else
                        C1 = PremKoyll : C2 = DernKoyll
                    End If
                    Dim AppExcel As Excel.Application = Nothing
                    Try
                        Ouvrir_ProgressBar_PourExcel()
                        ' One step per (column, row) cell; the final loop calls PerformStep
                        ' exactly that many times.
                        BarreProYll.ProBar.Maximum = (C2 - C1 + 1) * LiDYllMax
                        BarreProYll.ProBar.Step = 1

                        AppExcel = New Excel.Application
                        AppExcel.Workbooks.Add()
                        AppExcel.Application.DisplayAlerts = False ' pour empêcher d'avoir des pop-up (confirm)
                        AppExcel.Visible = False


                        ' Maps planning column C1 to Excel column 2. For example, with C1=3 and
                        ' C2=7, PreColExc_PourYLL is -1, columns 3..7 land on Excel columns 2..6,
                        ' and DerColExc_PourYLL is 6.
                        PreColExc_PourYLL = 1 + (1 - C1)
                        DerColExc_PourYLL = PreColExc_PourYLL + C2
                        ' Rows 1 and 2 hold the title and totals, so person rows start at 3.
                        PreLinExc_PourYLL = 3

                        Dim Px As Integer = 1
                        Dim Valk As Integer = 0
                        With AppExcel
                            ' Heights scale with HauCellExcel/12; at 12 this row is 20.
                            .Rows(1).rowheight = Round((20 * My.Settings.HauCellExcel) / 12) ' 15 par défaut 
                            .Rows(2).rowheight = Round((20 * My.Settings.HauCellExcel) / 12) ' pour les Total en Ligne 2
                            ' largeurMax_Col (bouton, PremKoyll
                            LarCol = MaxLongBttnTextSurSel()

                            For Cx As Integer = C1 To C2
                                .Columns(PreColExc_PourYLL + Cx).ColumnWidth = LarCol ' 8 par défaut 
                            Next

                            '---------- Creer En tete de tableau
                            Call Creer_CelTitrEtTribs(AppExcel)

                            ' Each person uses two Excel rows: 3+2*Rx for the name and 4+2*Rx for
                            ' the counters.
                            For Rx As Integer = 0 To LiDYllMax - 1      ' position des personnels en lignes
                                .Rows(PreLinExc_PourYLL + 2 * Rx).rowheight = Round((25 * My.Settings.HauCellExcel) / 12) ' 20 par défaut
                                Créer_CelNom(Rx, AppExcel)

                                .Rows(PreLinExc_PourYLL + 1 + 2 * Rx).rowheight = Round((15 * My.Settings.HauCellExcel) / 12) ' 10 par défaut 
                                Créer_CelCpt_Ecarts(Rx, AppExcel)
                                Créer_CelCpt_Visés(Rx, AppExcel)
                                Créer_CelCpt_Atteints(Rx, AppExcel)

                                If My.Settings.FullExcel Then
                                    Créer_CelNom_Stat(Rx, AppExcel)
                                    Créer_CelVAttribs(Rx, AppExcel)
                                    Créer_CelMaxVacConsec(Rx, AppExcel)
                                    Créer_CelMyxDeTouVa(Rx, AppExcel)
                                End If
                            Next Rx

                            If My.Settings.FullExcel Then
                                Créer_CelCréneauTâches(AppExcel)
                                Créer_TotVAttribs(AppExcel)
                            End If

                            .Rows(PreLinExc_PourYLL + 2 * LiDYllMax).rowheight = Round((15 * My.Settings.HauCellExcel) / 12) ' 10 par defautpour les Total en Ligne
                            Call Créer_CelEcarTot(AppExcel) 'dernière zone

                            ' The grid cells are written last, after the headers and counters,
                            ' while the progress bar advances.
                            For Cx = C1 To C2
                                Creer_CelPrs(Cx, AppExcel)
                                Creer_CelJrs(Cx, AppExcel)
                                For r = 0 To LiDYllMax - 1
                                    BarreProYll.ProBar.PerformStep()
                                    Creer_CelBttn(Cx, r, AppExcel)
                                    Creer_CelLbl(Cx, r, AppExcel)
                                Next r
                                Creer_CelTot(Cx, AppExcel)
                            Next Cx

                        End With
                        Fermer_ProgressBar_PourExcel()

                        ' si nom=="" alors nom = _"Nom Modèle" 
                        If String.IsNullOrEmpty(NomFic) Then
                            dt2 = Now
                            NomFic = (LBase.Form_AIN_MenuModèle_txt.Substring(0, 5) & dt2.ToString("_yy-MM-dd_HH-mm-ss"))
                        Else
                            ' The extension is removed before SaveAs, so the saved name has no
                            ' explicit .xlsx suffix.
                            If NomFic.Substring(NomFic.Length - 5, 5) = ".xlsx" Then NomFic = NomFic.Substring(0, NomFic.Length - 5)
                        End If
                        AppExcel.ActiveWorkbook.SaveAs(NomFic)
                        AppExcel.Workbooks.Close()
                        ' DisplayAlerts is turned back on before Quit, after the save that it had
                        ' silenced.
                        AppExcel.Application.DisplayAlerts = True
                        AppExcel.Visible = False
                        AppExcel.Quit()
                        AppExcel = Nothing
                    Catch ex As Exception
                        ' The error is shown here instead of being raised, so execution continues
                        ' to the line that restores PremKoyll and DernKoyll on both paths.
                        ' AppExcel may still be Nothing if creation failed.
                        MonDial_Ok(LBase.FormANT_Bttn_Che_v1_Txt & ".", LBase.Form_AIN_ConversERROR, "", Ico_ExclamaRouge) 'Erreur de Conversion
                        Fermer_ProgressBar_PourExcel()
                        OBase.Quitter_Excel_SurErreur(AppExcel)
                    End Try
                    '.(-.).Maj  Sauvegarde Courant Plannings
                    PremKoyll = Per1 : DernKoyll = Per2
                Else
                    Call MonDial_Ok(Copie_Cancelled_Txt, Copie_Existe_Txt, "", Ico_Finger) ' "Copie annulée", "Un fichier du même nom existe déjà.", "", Ico_Finger)
                End If

            End If
        End Sub

#End Region

#Region "Pdf"

        ''' <summary>
        ''' Returns red only in TypeCompt mode 2, for the last column of each EcarKren-wide group;
        ''' every other case gets black.
        ''' </summary>
        Public Function Coul_LblPDF(iCol As Integer) As iTextSharp.text.BaseColor
            ' iCol = num Col

            Dim coul_Bttn As iTextSharp.text.BaseColor
            If MorfYll.TypeCompt = 2 Then
                ' With EcarKren=4, columns 3, 7 and 11 give a remainder of 3 and turn red.
                If iCol Mod EcarKren = EcarKren - 1 Then
                    coul_Bttn = iTextSharp.text.BaseColor.RED
                Else
                    coul_Bttn = iTextSharp.text.BaseColor.BLACK
                End If
            Else
                coul_Bttn = iTextSharp.text.BaseColor.BLACK
            End If
            Return coul_Bttn
        End Function

#End Region

    End Class

End Module
