Imports Microsoft.Office.Interop

Partial Module OBase



    Partial Public Class Cls_ALL

        ''' <summary>
        ''' Public, so the counter cell can be recoloured without rebuilding it; Créer_CelCpt_Visés
        ''' also calls it before writing the value.
        ''' </summary>
        Public Sub Colorer_CelCpt_Visés(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application) 'Applicable qu'aux vis der ou ott
            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 2)
                ' Colours are chosen in priority order: DgtRen wins, then the shared flags
                ' Zérotage, ModShared and ModLinear, and only when all of these are false does the
                ' per-line test VisOtt_isCompOtt decide.
                If DgtRen(Lin) = True Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    If Zérotage Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                        .font.color = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                    Else
                        If ModShared Then
                            .interior.color = QlsClr.ThèmEnCours.BCoulFormATTVisShared
                            .font.color = QlsClr.ThèmEnCours.FCoulFormATTVisShared
                        Else
                            If ModLinear Then
                                .interior.color = QlsClr.ThèmEnCours.BCoulFormAll
                                .font.color = QlsClr.ThèmEnCours.FCoulFormAll
                            Else
                                If VisOtt_isCompOtt(Lin) Then
                                    .interior.color = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                                    .font.color = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                                Else
                                    .interior.color = QlsClr.ThèmEnCours.BCoulFormATTLibreVis
                                    .font.color = QlsClr.ThèmEnCours.FCoulFormATTLibreVis
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        End Sub

        Private Sub Créer_CelCpt_Visés(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)

            'Remarque: la cellule n'est créée que si le formulaire ATT existe
            If FormATT IsNot Nothing Then

                ' Column offset +2 from DerColExc_PourALL; text format ("@") keeps the written
                ' string exactly as given.
                With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 2)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    ' Weight 2 gives a thin border, unlike the medium border of the total cell.
                    .Borders.Weight = 2
                End With
                ' Colouring runs after the formatting block and before the value is written, so
                ' the whole cell is set in one pass.
                Colorer_CelCpt_Visés(Lin, RefAppExcel)
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 2) = MnsEnString(CptVisOtt(Lin))
            End If

        End Sub

        Private Sub Créer_CelNom_Stat(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)

            ' Only DgtRen changes the colour here; none of the mode flags used for the counter
            ' cell apply.
            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 4) 'colonne Nom & statuts

                If DgtRen(Lin) = True Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                    .font.color = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
                End If

                .NumberFormat = "@"
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 7 + AjustFontExcel
            End With
            ' An empty first name gives an empty initial.
            Dim Pré As String = Microsoft.VisualBasic.Strings.Left(ClsDgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt, 1)
            ' Both parts come from the same ClsDgt.lstDgt entry, found through IdDgt_Lin(Lin).
            Dim Nom As String = ClsDgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
            ' Names of up to 20 characters stay whole. A 25-character name keeps its first 20,
            ' giving at most 23 characters once the initial and ". " are added.
            If Nom.Length > 20 Then Nom = Nom.Substring(0, 20) 'pour raccourcir le nom de la cel
            ' The label is the initial, a period, a space, then the possibly shortened surname.
            RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 4) = Pré + ". " + Nom

        End Sub

        Private Sub Créer_CelWET(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application, ByVal PartOnly As Boolean)

            ' Medium border weight (3) marks this total cell; with RangDerAct 2 the tallies fill
            ' offsets +5 to +7 and this cell sits at +9.
            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 7 + ClsVac.RangDerAct)
                .NumberFormat = "@"
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
                .Borders.Weight = 3
            End With

            Dim Val As Integer
            ' PartOnly chooses the zone count over the whole-cycle count; the cell position does
            ' not change.
            If PartOnly Then Val = NbrDeWET_SurZon(Lin) Else Val = NbrDeWET_SurCyc(Lin)

            If Val = 0 Then
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 7 + ClsVac.RangDerAct) = "" 'à des fins d'esthétisme...
            Else
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 7 + ClsVac.RangDerAct) = Val.ToString
            End If

        End Sub

        Private Sub Créer_CelMaxDeTouVa(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 8 + ClsVac.RangDerAct)
                .NumberFormat = "@"
                .borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                .font.size = 8 + AjustFontExcel
            End With

            Dim Val As Integer
            ' Unlike the total cell, this always uses the zone value; there is no cycle variant.
            Val = MaxDeTouVa_SurZon(Lin)
            If Val = 0 Then
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 8 + ClsVac.RangDerAct) = "" 'à des fins d'esthétisme...
            Else
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 8 + ClsVac.RangDerAct) = Val.ToString
            End If

        End Sub

        Public Sub Créer_CelVAttribs(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application) 'attention sémantique ici car cela deviendra des cellules en autant que VAT affécté

            Dim Val As Integer
            ' The loop runs RangDerAct + 1 times, one column per rank, starting at offset +5.
            For Indice As Integer = 0 To ClsVac.RangDerAct 'une def par VAT 24/10/2023 
                With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + Indice)
                    .NumberFormat = "@"
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .font.size = 8 + AjustFontExcel

                End With

                ' The rank is first mapped through ClsVac.IdAptDansLstVac, and that id is what
                ' Bilan_SurZon receives.
                Val = Bilan_SurZon(Lin, ClsVac.IdAptDansLstVac(Indice))
                If Val = 0 Then
                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + Indice) = "" 'à des fins d'esthétisme...
                Else

                    RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + Indice) = Val.ToString
                    ' Only non-zero cells get the rank colour from ColorPoints(Indice) with black
                    ' text; zero cells keep whatever fill they already had.
                    With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, DerColExc_PourALL + 5 + Indice)
                        .interior.color = ColorPoints(Indice)
                        .font.color = Color.Black
                    End With

                End If
            Next

        End Sub

    End Class

End Module
