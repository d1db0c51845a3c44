' Writes one counter row's summary cells, and a column total, into an Excel sheet. Each logical
' line Lin maps to sheet row PreLinExc_PourYLL + 2 * Lin. The reached counter goes in column
' DerColExc_PourYLL + 1, the targeted counter in + 2 and the name in + 4. Each Créer_ routine sets
' the text format, font, borders and theme colours before assigning the value. For every line, the
' renfort flag DgtRen overrides all other colouring.
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Imports WindowsApplication.OBase.Cls_YLL

Partial Module OBase
    Partial Public Class Cls_YLL

#Region "Printing"

        ''' <summary>
        ''' Writes the total for column col on row PreLinExc_PourYLL + 2 * LiDYllMax; for example, 3
        ''' and 12 give row 27. The text is copied from FormYll.LblTot(col), and nothing is written
        ''' while FormYll is Nothing.
        ''' </summary>
        Private Sub Creer_CelTot(col As Integer, ByRef RefAppExcel As Excel.Application)
            If FormYll IsNot Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, PreColExc_PourYLL + col)
                    ' The text format is set before the assignment so that Excel stores the label
                    ' as typed rather than converting it to a number or date.
                    .NumberFormat = "@"
                    .font.size = 7 + AjustFontExcel
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3 'TEXTE CENTRÉ
                    .VerticalAlignment = 2 'TEXTE CENTRÉ
                End With
                ' Colouring is delegated with the absolute sheet row, and only the column is
                ' passed as a relative offset.
                Colorer_CelExcelJrs(col, PreLinExc_PourYLL + 2 * LiDYllMax, RefAppExcel)
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, PreColExc_PourYLL + col) = FormYll.LblTot(col).Text
            End If
        End Sub
        ''' <summary>
        ''' Guarded by FormYTT rather than FormYll, so this cell can be produced while the total
        ''' cells are skipped, or the reverse.
        ''' </summary>
        Private Sub Créer_CelCpt_Atteints(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            If FormYTT IsNot Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 1)
                    .NumberFormat = "@"
                    .font.size = 9 + AjustFontExcel
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3 'TEXTE CENTRÉ
                    .VerticalAlignment = 2 'TEXTE CENTRÉ
                    ' Reinforcement lines take the renfort colours instead of the reached-counter
                    ' colours.
                    If DgtRen(Lin) Then
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                    Else
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                    End If
                End With
                ' The counter is rendered through MnsEnString, and it lands as text because of the
                ' format set above.
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 1) = MnsEnString(Cpt_AttOtt(Lin))
            End If
        End Sub
        ''' <summary>
        ''' Public and unguarded, so it can recolour an existing targeted cell without touching its
        ''' format or value. The first matching rule wins: DgtRen, then Zérotage, then ModShared,
        ''' then ModLinear, then VisOtt_isCompOtt, then the free-target default.
        ''' </summary>
        Public Sub Colorer_CelCpt_Visés(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 2)
                If DgtRen(Lin) Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .font.color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    If Zérotage Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                        .font.color = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                    Else
                        If ModShared Then
                            .interior.color = QlsClr.ThèmEnCours.BCoulFormYTTVisShared
                            .font.color = QlsClr.ThèmEnCours.FCoulFormYTTVisShared
                        ElseIf ModLinear Then
                            .interior.color = QlsClr.ThèmEnCours.BCoulFormAll
                            .font.color = QlsClr.ThèmEnCours.FCoulFormAll
                        Else
                            If VisOtt_isCompOtt(Lin) Then
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                                .font.color = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                            Else
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormYTTLibreVis
                                .font.color = QlsClr.ThèmEnCours.FCoulFormYTTLibreVis
                            End If
                        End If
                    End If
                End If
            End With
        End Sub
        Private Sub Créer_CelCpt_Visés(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            If FormYTT IsNot Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 2)
                    .NumberFormat = "@"
                    .font.size = 9 + AjustFontExcel
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3 'TEXTE CENTRÉ
                    .VerticalAlignment = 2 'TEXTE CENTRÉ
                    .Borders.Weight = Excel.XlBorderWeight.xlMedium ' MES BORdures extérieures sont un peu plus épaisses , pour rendre plus lisible les limites de mes cases doubles
                    ' Called inside the With block, but it resolves the same cell again from Lin,
                    ' so it does not depend on the With target.
                    Colorer_CelCpt_Visés(Lin, RefAppExcel)
                End With
                ' The targeted counter CptVisOtt(Lin) is written after colouring, so recolouring
                ' later through the public routine keeps this value.
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 2) = MnsEnString(CptVisOtt(Lin))
            End If
        End Sub
        ''' <summary>
        ''' Unlike the counter cells, this has no form guard, and it reads lstDgt at the index
        ''' IdDgt_Lin(Lin) directly.
        ''' </summary>
        Private Sub Créer_CelNom_Stat(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            Dim prenom As String, nom As String
            ' Only the first letter of the first name is kept; an empty first name stays empty.
            prenom = Microsoft.VisualBasic.Strings.Left(ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt, 1)
            nom = ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
            ' Names longer than 15 characters keep their first 15. A name of exactly 15 is kept
            ' whole.
            If nom.Length > 15 Then nom = nom.Substring(0, 15)
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 4)
                If DgtRen(Lin) Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .font.color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                    .font.color = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
                End If
                .NumberFormat = "@"
                .font.size = 7 + AjustFontExcel
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            ' The result is the initial, a dot, a space and the surname. A first name starting
            ' with A and a 20-letter surname give "A. " plus its first 15 letters. An empty first
            ' name yields ". " plus the surname.
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 4) = prenom & ". " & nom
        End Sub
#End Region

    End Class
End Module
