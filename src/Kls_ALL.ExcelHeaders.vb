' Builds the heading cells of an Excel sheet through an Excel Interop Application object, and
' fills one "reached" counter cell per row index. The heading routine titles column 1 from the
' session folder path. It then labels two summary columns just past DerColExc_PourALL. When
' FullExcel is set, it adds one coloured heading per activity index and two more labelled columns
' after them. Every column width is a character count scaled by LarCellExcel/12, and every font
' size is 8 plus AjustFontExcel. The counter routine writes its cell two sheet rows apart per
' index and colours it by the row's DgtRen flag.
Partial Module BBase


    Partial Public Class Kls_ALL

        Private Sub Creer_CelTitrEtTribs(ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            ' The width is 20 characters scaled by LarCellExcel/12, so a setting of 12 keeps 20
            ' and a setting of 18 gives 30.
            RefAppExcel.Columns(1).ColumnWidth = Math.Round(20 * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(1, 1)
                ' The text format "@" is applied before the value is written so Excel keeps the
                ' content as typed text and does not convert it.
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.pattern = 1
                .borders.lineStyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            Dim TxtExc As String
            ' RepDeSession must begin with Rep_RePlan's length. The remainder minus its last
            ' character becomes the title: with "X\Plan\" and "X\Plan\S1\", the remainder "S1\"
            ' gives "S1". An empty remainder makes Substring throw.
            TxtExc = RepDeSession.Remove(0, Rep_RePlan.Length)
            RefAppExcel.Cells(1, 1) = TxtExc.Substring(0, TxtExc.Length - 1)
            ' Both summary columns take their width from StKGntLetMax, scaled like column 1.
            RefAppExcel.Columns(DerColExc_PourALL + 1).ColumnWidth = Math.Round(StKGntLetMax * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(1, DerColExc_PourALL + 1)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.ColorIndex = 15
                .HorizontalAlignment = 4
                .VerticalAlignment = 2
            End With
            RefAppExcel.Cells(1, DerColExc_PourALL + 1) = Excel_Objectifs_Txt

            RefAppExcel.Columns(DerColExc_PourALL + 2).ColumnWidth = Math.Round(StKGntLetMax * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(1, DerColExc_PourALL + 2)
                .NumberFormat = "@"
                .Interior.ColorIndex = 15
            End With
            '----------------------------------------------
            ' Cellules à compléter manuellement si désiré
            '----------------------------------------------

            RefAppExcel.Columns(DerColExc_PourALL + 1).ColumnWidth = Math.Round(StKGntLetMax * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(2, DerColExc_PourALL + 1)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.pattern = 1
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            RefAppExcel.Cells(2, DerColExc_PourALL + 1) = Excel_Atteints_Txt

            RefAppExcel.Columns(DerColExc_PourALL + 2).ColumnWidth = Math.Round(StKGntLetMax * My.Settings.LarCellExcel / 12)
            With RefAppExcel.Cells(2, DerColExc_PourALL + 2)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.pattern = 1
                .borders.lineStyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            RefAppExcel.Cells(2, DerColExc_PourALL + 2) = Excel_Visés_Txt


            ' Column layout with DerColExc_PourALL = 10 and RangDerAct = 2: columns 13 and 14 get
            ' widths 5 and 15, activity headings fill columns 15 to 17, column 18 gets width 5,
            ' and labels go in row 2 of columns 19 and 20.
            If My.Settings.FullExcel Then

                RefAppExcel.Columns(DerColExc_PourALL + 3).ColumnWidth = Math.Round(5 * My.Settings.LarCellExcel / 12)
                RefAppExcel.Columns(DerColExc_PourALL + 4).ColumnWidth = Math.Round(15 * My.Settings.LarCellExcel / 12)

                For i = 0 To Klsvac.RangDerAct
                    Dim larcll%
                    ' The width is the activity name's length plus 2 plus the font adjustment,
                    ' with a floor of 7 plus the adjustment. A 3-letter name with adjustment 0
                    ' gives 5, which is raised to 7.
                    larcll = Klsvac.LstVak(Klsvac.IdAptDansLstVak(i)).NomVac.Length + 2 + AjustFontExcel
                    If larcll < 7 + AjustFontExcel Then larcll = 7 + AjustFontExcel
                    RefAppExcel.Columns(DerColExc_PourALL + 5 + i).ColumnWidth = Math.Round(larcll * My.Settings.LarCellExcel / 12)
                    With RefAppExcel.Cells(1, DerColExc_PourALL + 5 + i)
                        .NumberFormat = "@"
                        .font.size = 8 + AjustFontExcel
                        .Interior.pattern = 1
                        .borders.linestyle = 1
                        .HorizontalAlignment = 3
                        .VerticalAlignment = 2
                        .Borders.Weight = 3
                        .interior.color = ColorPoints(i)
                        .font.color = Color.Black ' Pour rendre cette ligne de titres horizontaux toujours lisible.
                    End With
                    ' The heading text comes from the first row's VakApt(i), while the width above
                    ' comes from LstVak through IdAptDansLstVak(i). Both are indexed by the same
                    ' i, so they must stay in the same order.
                    RefAppExcel.Cells(1, DerColExc_PourALL + 5 + i) = Klsdgt.lstDgt(IdDgt_Lin(0)).VakApt(i).NomApt
                Next

                RefAppExcel.Columns(DerColExc_PourALL + 6 + Klsvac.RangDerAct).ColumnWidth = Math.Round(5 * My.Settings.LarCellExcel / 12)
                RefAppExcel.Columns(DerColExc_PourALL + 7 + Klsvac.RangDerAct).ColumnWidth = Math.Round(15 * My.Settings.LarCellExcel / 12)

                With RefAppExcel.Cells(2, DerColExc_PourALL + 7 + Klsvac.RangDerAct)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                End With
                RefAppExcel.Cells(2, DerColExc_PourALL + 7 + Klsvac.RangDerAct) = Excel_Max_de_CrenConsec_Txt

                RefAppExcel.Columns(DerColExc_PourALL + 8 + Klsvac.RangDerAct).ColumnWidth = Math.Round(15 * My.Settings.LarCellExcel / 12)
                With RefAppExcel.Cells(2, DerColExc_PourALL + 8 + Klsvac.RangDerAct)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .Interior.pattern = 1
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                End With
                RefAppExcel.Cells(2, DerColExc_PourALL + 8 + Klsvac.RangDerAct) = Excel_Max_de_CrenLib_Txt
            End If
        End Sub

        ''' <summary>
        ''' The target row is PreLinExc_PourAll + 2 * Lin, so each index spans two sheet rows: with
        ''' PreLinExc_PourAll = 3 and Lin = 2 it writes row 7. Nothing is written while MorfAtt is
        ''' Nothing.
        ''' </summary>
        Private Sub Créer_CelCpt_Atteints(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            If MorfAtt IsNot Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 1)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.lineStyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    ' Rows flagged in DgtRen take the theme's reinforcement colours; all other
                    ' rows take the reached-counter label colours.
                    If DgtRen(Lin) Then
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                    Else
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                    End If
                End With
                ' The counter Cpt_AttOtt(Lin) is converted to text by MnsEnString, and the earlier
                ' "@" format keeps Excel from reinterpreting it.
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 1) = MnsEnString(Cpt_AttOtt(Lin))
            End If
        End Sub
    End Class

End Module
