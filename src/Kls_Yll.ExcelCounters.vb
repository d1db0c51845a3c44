' Formats and fills two Excel cells for a given line Lin, both on row PreLinExc_PourYLL + 2 * Lin:
' a counter cell two columns after DerColExc_PourYLL and a name cell four columns after it.
' Créer_CelCpt_Visés sets the counter cell's layout, lets Colorer_CelCpt_Visés pick its colours,
' then writes the counter value. Créer_CelNom_Stat colours and writes a short "initial. name"
' label. Because the row doubles Lin, Lin = 3 lands six rows below PreLinExc_PourYLL, and
' consecutive lines are two rows apart.
Partial Module BBase
    Partial Public Class Kls_Yll

        ''' <summary>
        ''' Colours the counter cell without touching its value, so it can be called again to
        ''' recolour an existing cell. The checks run in a fixed order and the first true one
        ''' decides: DgtRen(Lin), then Zérotage, then ModShared, then ModLinear, then
        ''' VisOtt_isCompOtt(Lin). If none is true, the last branch's colours are used.
        ''' </summary>
        Sub Colorer_CelCpt_Visés(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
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
                        Else
                            If ModLinear Then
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
                End If
            End With
        End Sub

        Private Sub Créer_CelCpt_Visés(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)
            ' When MorfYtt is Nothing the cell is neither formatted nor written.
            If MorfYtt IsNot Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 2)
                    ' The text format is set before the value is written, so the string from
                    ' MnsEnString is stored as text.
                    .NumberFormat = "@"
                    .font.size = 9 + OBase.AjustFontExcel
                    .borders.linestyle = 1 : .HorizontalAlignment = 3 : .VerticalAlignment = 2
                    .Borders.Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlMedium
                    Colorer_CelCpt_Visés(Lin, RefAppExcel)
                End With
                ' The value is written only after the formatting and colouring are done.
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 2) = MnsEnString(CptVisOtt(Lin))
            End If
        End Sub

        Private Sub Créer_CelNom_Stat(ByVal Lin As Integer, ByRef RefAppExcel As Microsoft.Office.Interop.Excel.Application)

            ' An empty first name gives an empty initial.
            Dim Lettre As String = Microsoft.VisualBasic.Strings.Left(Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt, 1)
            Dim Deb_NomDgt As String = Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
            ' A name of 15 characters stays whole, and one of 16 or more is cut to 15.
            If Deb_NomDgt.Length > 15 Then Deb_NomDgt = Deb_NomDgt.Substring(0, 15)
            ' A DgtRen line gets the same colours as in the counter cell. Any other line gets the
            ' name-button colours.
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 4)
                If DgtRen(Lin) Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .font.color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                    .font.color = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
                End If
                .NumberFormat = "@"
                .font.size = 7 + OBase.AjustFontExcel
                .borders.linestyle = 1
                .HorizontalAlignment = 3 : .VerticalAlignment = 2
            End With
            ' For example, first name "Anne" and name "Dupont" give "A. Dupont".
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 4) = Lettre & ". " & Deb_NomDgt
        End Sub

    End Class

End Module
