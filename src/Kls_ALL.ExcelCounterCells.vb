' Writes the per-line summary block of an Excel export to the right of the planning grid, plus a
' duration header on row 2 and a totals row. Each data line Lin lands on worksheet row
' PreLinExc_PourAll + 2 * Lin, and every column is an offset from DerColExc_PourALL: +2 holds the
' counter, +4 the short name, +5 through +5 + RangDerAct one count per task, then +7 + RangDerAct
' and +8 + RangDerAct two maxima. The cell-writing methods set formatting first and the value
' last, with NumberFormat set to text so Excel keeps the strings as written. MaxLongBttnTextSurSel
' separately derives a column width from the longest task name placed in the grid.
Imports Microsoft.Office.Interop.Excel
Imports WindowsApplication.MBase
Imports WindowsApplication.LBase
Imports WindowsApplication.BBase
Imports WindowsApplication.WBase

Imports System.Text.RegularExpressions ' Requis pour verif syntaxe
Imports System.Globalization ' Requis pour verif syntaxe


Partial Module BBase
    Partial Class Kls_ALL



        ''' <summary>
        ''' Picks one colour pair by priority: a reinforcement line (DgtRen) wins over everything,
        ''' then the global Zérotage, ModShared and ModLinear flags in that order. Only when none of
        ''' these is set does VisOtt_isCompOtt choose between the gap colours and the free colours.
        ''' Because it is public and touches only colours, it can recolour the counter cell without
        ''' rewriting its text.
        ''' </summary>
        Public Sub Colorer_CelCpt_Visés(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            ' Same cell as in Créer_CelCpt_Visés. For example, PreLinExc_PourAll 3, Lin 4 and
            ' DerColExc_PourALL 10 give row 11, column 12.
            Dim placeCelCpt = RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 2)

            ' ----- CORPS --------------
            If DgtRen(Lin) Then
                placeCelCpt.interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                placeCelCpt.font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            ElseIf Zérotage Then
                placeCelCpt.interior.color = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                placeCelCpt.font.color = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt

            ElseIf ModShared Then
                placeCelCpt.interior.color = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                placeCelCpt.font.color = QlsClr.ThèmEnCours.FCoulFormATTVisShared

            ElseIf ModLinear Then
                placeCelCpt.interior.color = QlsClr.ThèmEnCours.BCoulFormAll
                placeCelCpt.font.color = QlsClr.ThèmEnCours.FCoulFormAll

            Else
                If VisOtt_isCompOtt(Lin) Then
                    placeCelCpt.interior.color = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                    placeCelCpt.font.color = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                Else
                    placeCelCpt.interior.color = QlsClr.ThèmEnCours.BCoulFormATTLibreVis
                    placeCelCpt.font.color = QlsClr.ThèmEnCours.FCoulFormATTLibreVis
                End If


            End If

        End Sub
        Private Sub Créer_CelCpt_Visés(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)


            ' Without MorfAtt the counter cell is neither formatted, coloured nor filled.
            If MorfAtt Is Nothing Then
                Exit Sub
            End If


            Dim placeCelCpt = RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 2)

            ' ----- FORMATAGE -------------
            placeCelCpt.NumberFormat = "@"
            placeCelCpt.font.size = 8 + AjustFontExcel
            placeCelCpt.borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

            ' ----- ALIGNEMENT ----------
            placeCelCpt.HorizontalAlignment = XlHAlign.xlHAlignCenter
            placeCelCpt.VerticalAlignment = XlVAlign.xlVAlignCenter

            ' ----- BORDURES -----------
            placeCelCpt.Borders.Weight = XlBorderWeight.xlThin

            ' Colour goes on after the formatting and before the value, using the same priority
            ' rules as a standalone recolour.
            Colorer_CelCpt_Visés(Lin, RefAppExcel)

            ' ----- CONTENU -------------

            RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 2) = MnsEnString(CptVisOtt(Lin))

        End Sub

        ''' <summary>
        ''' Builds the name cell as the first initial, a dot, a space and the surname, so a first
        ''' name beginning with A and the surname X give "A. X". The line's IdDgt_Lin entry indexes
        ''' Klsdgt.lstDgt for both parts.
        ''' </summary>
        Private Sub Créer_CelNom_Stat(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application) 'Ces étapes doivent être exécutées à chaque Exportation Excel

            ' An empty first name gives an empty initial.
            Dim StrPrenomDgt As String = Microsoft.VisualBasic.Strings.Left(Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt, 1) ' réduire prénom à une lettre
            Dim StrNomDgt As String = Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
            ' Names longer than 20 characters keep only their first 20. A name of exactly 20
            ' characters is kept whole.
            If StrNomDgt.Length > 20 Then ' laisser de la place pour futur nom & éviter bug formattage si nom trop long
                StrNomDgt = StrNomDgt.Substring(0, 20)
            End If

            Dim placeCel As Object = RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 4)

            ' ----- COULEUR  --------------

            If DgtRen(Lin) Then
                ' A reinforcement line gets the same colours here as on its counter cell, while
                ' every other line gets the name-button colours.
                placeCel.interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                placeCel.font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                placeCel.interior.color = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                placeCel.font.color = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If


            ' ----- FORMATAGE -------------
            placeCel.NumberFormat = "@"
            placeCel.borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

            ' ----- ALIGNEMENT & FONT ----------
            placeCel.HorizontalAlignment = XlHAlign.xlHAlignCenter
            placeCel.VerticalAlignment = XlVAlign.xlVAlignCenter

            ' The font is one point below the 8 + AjustFontExcel used by the other summary cells.
            placeCel.font.size = 7 + AjustFontExcel


            ' ----- CORPS -------------- 

            RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 4) = StrPrenomDgt & ". " & StrNomDgt

        End Sub


        ''' <summary>
        ''' Writes MaxDeCrenConsec_SurZon(Lin) as text two columns after the last task column. With
        ''' DerColExc_PourALL 10 and RangDerAct 3, the task columns are 15 to 18 and this cell is
        ''' column 20.
        ''' </summary>
        Private Sub Créer_CelMaxDeConsec(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            Dim placeCelMax As Object = RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 7 + Klsvac.RangDerAct)


            ' ----- FORMATAGE -------------
            placeCelMax.NumberFormat = "@"
            placeCelMax.borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

            ' ----- ALIGNEMENT & POLICE -------------
            placeCelMax.HorizontalAlignment = XlHAlign.xlHAlignCenter
            placeCelMax.VerticalAlignment = XlVAlign.xlVAlignCenter
            placeCelMax.font.size = 8 + AjustFontExcel

            RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 7 + Klsvac.RangDerAct) = MaxDeCrenConsec_SurZon(Lin).ToString
            ' - - - - - - - - - - - - - - - - 


        End Sub

        ''' <summary>
        ''' Fills the column right after Créer_CelMaxDeConsec's cell (column 21 in the same
        ''' example). My_Settings_OptaStricDeTouVa decides whether MaxDeTouVaStrict_SurZon or
        ''' MaxDeTouVa_SurZon supplies the number.
        ''' </summary>
        Private Sub Créer_CelMaxDeTouVa(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            Dim placeCelMax As Object = RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 8 + Klsvac.RangDerAct)

            ' ----- FORMATAGE -------------
            placeCelMax.NumberFormat = "@"
            placeCelMax.borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

            ' ----- ALIGNEMENT & TAILLE -------------
            placeCelMax.HorizontalAlignment = XlHAlign.xlHAlignCenter
            placeCelMax.VerticalAlignment = XlVAlign.xlVAlignCenter
            placeCelMax.font.size = 8 + AjustFontExcel

            If My_Settings_OptaStricDeTouVa Then
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 8 + Klsvac.RangDerAct) = MaxDeTouVaStrict_SurZon(Lin).ToString
            Else
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 8 + Klsvac.RangDerAct) = MaxDeTouVa_SurZon(Lin).ToString
            End If


        End Sub

        ''' <summary>
        ''' Fills one count cell per task column for the line. The loop index i is the display
        ''' position: it maps through IdAptDansLstVak to the task id that Bilan_SurZon counts, and
        ''' it also selects ColorPoints(i).
        ''' </summary>
        Public Sub Créer_CelVAttribs(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            ' ====================================
            '{Cellules Récap Tâches Attribuées}

            Dim CélCptGlb As Integer ' Déclarée  sous cette forme pour prévenir nouveau cas d'erreur en comparant objet avec INTEGER
            ' Runs RangDerAct + 1 times, so RangDerAct is the last position rather than a count,
            ' and a value of 0 still gives one column.
            For i = 0 To Klsvac.RangDerAct

                Dim placeCelVak As Object = RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + i)
                '------------ FORMATTAGE ---------
                placeCelVak.NumberFormat = "@"
                placeCelVak.borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

                ' ----- ALIGNEMENT & TAILLE --------
                placeCelVak.HorizontalAlignment = XlHAlign.xlHAlignCenter
                placeCelVak.VerticalAlignment = XlVAlign.xlVAlignCenter
                placeCelVak.font.size = 8 + AjustFontExcel

                CélCptGlb = Bilan_SurZon(Lin, Klsvac.IdAptDansLstVak(i))

                ' A zero count writes an empty string and sets no fill. Only nonzero cells get
                ' their ColorPoints colour with black text.
                If CélCptGlb = 0 Then

                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + i) = ""

                Else
                    ' coller chiffre
                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + i) = CélCptGlb.ToString

                    With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + i)
                        '-  -  -  -  -  -  -  -  -  COULEUR Contenu 
                        .interior.color = ColorPoints(i)
                        .font.color = Color.Black
                    End With

                End If

            Next

        End Sub

        Public Sub Créer_TotVAttribs(ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            ' With no lines, the totals row is not written at all.
            If LiDAllMax <= 0 Then
                Exit Sub
            End If

            ' {Intitulé}

            ' ----- ALIGNEMENT & TAILLE & BORDURES --------
            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, DerColExc_PourALL + 4)
                .NumberFormat = "@"
                .borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

                .HorizontalAlignment = XlHAlign.xlHAlignCenter
                .VerticalAlignment = XlVAlign.xlVAlignCenter

                .font.size = 8 + AjustFontExcel
            End With

            ' ----- CONTENU --------
            RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, DerColExc_PourALL + 4) = ComFORM_Totaux_Txt

            ' {Total de vacations} ====================================
            Dim CélCptGlb As Integer ' Déclarée  sous cette forme pour prévenir nouveau cas d'erreur en comparant objet avec INTEGER
            ' ---------------------------
            For i = 0 To Klsvac.RangDerAct

                With RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, DerColExc_PourALL + 5 + i)

                    ' ----- ALIGNEMENT & TAILLE & BORDURES --------
                    .NumberFormat = "@"
                    .borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

                    .HorizontalAlignment = XlHAlign.xlHAlignCenter
                    .VerticalAlignment = XlVAlign.xlVAlignCenter

                    .font.size = 8 + AjustFontExcel
                End With


                CélCptGlb = BilanTot_SurZon(Klsvac.IdAptDansLstVak(i))

                ' Zero totals show as empty cells, and unlike the per-line counts, nonzero totals
                ' get no colour fill.
                If CélCptGlb = 0 Then

                    '  ----- CONTENU --------
                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, DerColExc_PourALL + 5 + i) = ""

                Else
                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, DerColExc_PourALL + 5 + i) = CélCptGlb.ToString


                End If


            Next i

        End Sub


        ''' <summary>
        ''' Writes the header on the fixed row 2. The italic duration label goes in the name column
        ''' without borders, and each task's Duree, turned to text by MhrEnString, goes above its
        ''' task column. The columns follow the same IdAptDansLstVak order as the line and total
        ''' cells, so each duration sits over its counts.
        ''' </summary>
        Public Sub Créer_CelCréneauTâches(ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application) ' qd Loadpln - Deplace pour Bundle

            Dim MonStc_Mhr As New Stc_Mhr
            Dim StcHrsParBloc As New Stc_Mhr
            StcHrsParBloc.init(HrsParBloc, 0)

            ' Pour tâches
            With RefAppExcel.Cells(2, DerColExc_PourALL + 4)
                .NumberFormat = "@"
                .HorizontalAlignment = XlHAlign.xlHAlignCenter
                .VerticalAlignment = XlVAlign.xlVAlignCenter
                .font.size = 8 + AjustFontExcel
                .font.italic = True

            End With

            RefAppExcel.Cells(2, DerColExc_PourALL + 4) = COMForm_LblTitrDurée_Txt

            For i = 0 To (Klsvac.RangDerAct) ' On inclue RepâL pour tri ! Donc pas de pb !

                With RefAppExcel.Cells(2, DerColExc_PourALL + 5 + i)
                    .NumberFormat = "@"

                    .borders.linestyle = XlLineStyle.xlContinuous ' XlBorderWeight.xlThin

                    .HorizontalAlignment = XlHAlign.xlHAlignCenter
                    .VerticalAlignment = XlVAlign.xlVAlignCenter
                    .font.size = 8 + AjustFontExcel
                    ' Header task cells get a medium border weight, heavier than the thin weight
                    ' set on the counter cell.
                    .Borders.Weight = XlBorderWeight.xlMedium


                End With

                ' - - - - - Loadpln- - - - - -
                With Klsvac.LstVak(Klsvac.IdAptDansLstVak(i))

                    RefAppExcel.Cells(2, DerColExc_PourALL + 5 + i) = MhrEnString(.Duree)

                End With

            Next

        End Sub
        Public Function MaxLongBttnTextSurSel() As Integer

            Dim LongMax_BttnText As Integer = 6
            Dim Lin As Integer

            For c = 0 To (OBase.LiDAllMax - 1)

                For S = OBase.PremKoall To OBase.DernKoall

                    ' Only IdTask values from 1 to LstVak.Count - 1 are looked up, so 0, negative
                    ' ids and ids past the end of the list are skipped.
                    If (LLcPln(S, c).IdTask > 0) And (LLcPln(S, c).IdTask < Klsvac.LstVak.Count) Then

                        ' Here Lin holds a name length, not a line index.
                        Lin = Klsvac.LstVak(LLcPln(S, c).IdTask).NomVac.Length

                        If Lin > LongMax_BttnText Then
                            LongMax_BttnText = Lin
                        End If

                    End If


                Next

            Next
            ' CInt rounds a half to the even integer: a length of 15 with LarCellExcel 10 gives
            ' 12.5, which is returned as 12.
            Return CInt(LongMax_BttnText * My.Settings.LarCellExcel / 12) ' Choix & Coef testé sur écran vrai Normal


        End Function

    End Class 'EXPORTs


End Module
