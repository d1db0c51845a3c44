' Writes a planning grid into an Excel worksheet through COM interop. Each grid line takes two
' worksheet rows: a button row at PreLinExc_PourYLL + 2*lin that shows the task name, and a label
' row one below it. Columns are offset by PreColExc_PourYLL, with a totals row and a
' reached-counter column past the last grid column. The Creer_ methods set format and text and
' hand colouring to the Colorer_ methods, which can also be called alone to recolour a cell. All
' colours come from QlsClr.ThèmEnCours.
Option Strict Off
Option Explicit On

Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports System.Math
Imports System.IO.Compression
Partial Module BBase
    Partial Class Kls_Yll

        ''' <summary>
        ''' Only the root column, or every column when My_Settings_CrenEnCom is set, gets its own
        ''' fill. Any other column hides its text by matching font to fill and takes its border
        ''' colour from the root cell.
        ''' </summary>
        Public Sub Colorer_CelBttn(iCol As Integer, iLin As Integer, ByRef RefAppExcel As Excel.Application)

            Dim iColRacine As Integer = RacineDuCren(iCol, iLin)

            ' Button cell of grid line iLin; for iLin = 3 this is worksheet row PreLinExc_PourYLL
            ' + 6.
            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iCol)
                If iCol = iColRacine Or My_Settings_CrenEnCom Then
                    'Dans cette phase on veut d'abord colorer toutes les cellules en cas de tâche sur plusieurs créneaux
                    If LLcPln(iCol, iLin).LLibre Then
                        If My.Settings.ColorBttn Then
                            'Couleur des créneaux pour la bonne visualisation
                            Colorer_CellExColoré(iCol, iLin, RefAppExcel)
                            'si des tâches sont sur plusieurs créneaux, on colle le bouton au créneaux de gauche écrit
                            If My_Settings_CrenEnCom And iCol <> iColRacine Then
                                ' The non-root slot's border takes the root cell's fill colour.
                                .Borders.Color = RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iColRacine).interior.Color
                            End If
                        Else
                            .interior.color = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                            .font.color = QlsClr.ThèmEnCours.FCoulFormYllBttnLLibre
                        End If
                    Else
                        'Créneau bloqué
                        .interior.color = QlsClr.ThèmEnCours.BCoulFormyllBttnBloqué
                        .font.color = QlsClr.ThèmEnCours.FCoulFormyllBttnBloqué
                    End If
                    'Ecriture du nom de Tache sur toutes les cellules de la tâche depuis la colonne
                    If LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                        ' Font equals fill, so the text in a Klsvac.Id_TouVa slot is invisible.
                        .font.color = .interior.color
                    Else
                        ' A task spanning NCren slots repaints the NCren - 1 cells to its right
                        ' with this cell's fill, hiding their text; NCren = 3 at iCol = 5 paints
                        ' columns 6 and 7, and NCren <= 1 runs no iteration. A later call for
                        ' those columns recolours them again, so the result depends on call order.
                        For k As Integer = 1 To Klsvac.LstVak(LLcPln(iCol, iLin).IdTask).NCren - 1
                            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iCol + k).interior.color = .interior.color
                            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iCol + k).font.color = .interior.color
                            'Bord entre deux tâches identiques successives
                            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iCol + k).borders.weight = .borders.weight
                        Next
                    End If
                Else
                    ' A non-root slot with My_Settings_CrenEnCom off shows no text and copies the
                    ' root cell's border colour.
                    .font.color = .interior.color
                    .borders.color = RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iColRacine).borders.color
                End If
            End With

        End Sub
        ''' <summary>
        ''' Only slots whose Planif is set get formatted and filled; any other slot only has its
        ''' border line style changed.
        ''' </summary>
        Private Sub Creer_CelBttn(col As Integer, lin As Integer, ByRef RefAppExcel As Excel.Application)
            'Cellule impaire = cellule bouton 
            If LLcPln(col, lin).Planif Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * lin, PreColExc_PourYLL + col)
                    ' The "@" text format keeps task names from being read as numbers or dates.
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.weight = 2
                    If My.Settings.ColorBttn Then
                        ' The border colour alternates by DayOfWeek parity: Sunday, Tuesday,
                        ' Thursday and Saturday are even and take the OTT colour.
                        If Hrs_Pln(col).DayOfWeek Mod 2 = 0 Then
                            .borders.color = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                        Else
                            .borders.color = QlsClr.ThèmEnCours.BCoulFormYllLbl
                        End If
                    Else
                        .borders.color = Color.Black
                    End If

                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .Interior.pattern = 1

                    ' Colouring runs after the border weight is set, because Colorer_CelBttn
                    ' copies .borders.weight to the following slots of a multi-slot task.
                    Colorer_CelBttn(col, lin, RefAppExcel)
                End With

                'Ecriture des VAC que si pas VacEur
                If Not LLcPln(col, lin).IdTask = Klsvac.Id_TouVa Then
                    ' The name is written only in this column, never in the slots the colour loop
                    ' filled. Appending vbNullString turns a Nothing name into an empty string.
                    RefAppExcel.Cells(PreLinExc_PourYLL + 2 * lin, PreColExc_PourYLL + col) = Klsvac.LstVak(LLcPln(col, lin).IdTask).NomVac & vbNullString
                End If
            Else
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * lin, PreColExc_PourYLL + col)
                    .borders.linestyle = 3
                End With
            End If
        End Sub
        ''' <summary>
        ''' Colours the label cell one row below the button. It applies colours only when
        ''' MorfYll.VoJ or MorfYll.VoN is set; otherwise the text is hidden.
        ''' </summary>
        Public Sub Colorer_CelLbl(iCol As Integer, iLin As Integer, ByRef RefAppExcel As Excel.Application)
            With RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * iLin, PreColExc_PourYLL + iCol)
                If MorfYll.VoJ Or MorfYll.VoN Then
                    ' A DgtRen line overrides the weekday and OTT-range colours.
                    If DgtRen(iLin) Then
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                    Else
                        'Couleur du label
                        If iCol >= PreColOtt And iCol <= DerColOtt Then
                            If Hrs_Pln(iCol).DayOfWeek Mod 2 = 0 Then
                                .interior.Color = QlsClr.ThèmEnCours.BCoulFormYllLblOTT
                                .font.Color = QlsClr.ThèmEnCours.FCoulFormYllLblOTT
                            Else
                                .interior.Color = QlsClr.ThèmEnCours.BCoulFormYllLbl
                                .font.Color = QlsClr.ThèmEnCours.FCoulFormYllLbl
                            End If
                        Else
                            .interior.Color = QlsClr.ThèmEnCours.BCoulFormYll
                            .font.Color = QlsClr.ThèmEnCours.FCoulFormYll
                        End If
                    End If

                    'Couleur du compteur d'avancement
                    Select Case MorfYll.TypeCompt
                        Case EqOrien.nCptLigne
                            ' In line-counter mode every EcarKren-th column turns red: EcarKren =
                            ' 4 gives columns 3, 7, 11 and so on. An EcarKren of 0 raises a
                            ' divide-by-zero error here.
                            If (iCol Mod EcarKren) = EcarKren - 1 Then
                                .font.Color = Color.Red
                            End If
                        Case Else

                    End Select
                Else
                    .font.color = .interior.color
                End If
            End With
        End Sub
        Private Sub Creer_CelLbl(col As Integer, lin As Integer, ByRef RefAppExcel As Excel.Application)

            ' With MorfYll Nothing, nothing is written, because both the colours and the text read
            ' from it.
            If Not MorfYll Is Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * lin, PreColExc_PourYLL + col)
                    .NumberFormat = "@"
                    .font.size = 7 + AjustFontExcel
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    Colorer_CelLbl(col, lin, RefAppExcel)
                End With

                'ecriture des labels qui sont propres aux VacEurs
                RefAppExcel.Cells(2 * lin + PreLinExc_PourYLL + 1, PreColExc_PourYLL + col) = MorfYll.LblLLC(col, lin).Text
            End If
        End Sub
        ''' <summary>
        ''' The totals row sits where the button row of grid line LiDYllMax would fall, with one
        ''' cell per column and text from MorfYll.LblTot.
        ''' </summary>
        Private Sub Creer_CelTot(col As Integer, ByRef RefAppExcel As Excel.Application)

            If Not MorfYll Is Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, PreColExc_PourYLL + col)
                    .NumberFormat = "@"
                    .font.size = 7 + AjustFontExcel
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2

                    ' Unlike the other colouring calls, this one gets an absolute worksheet row
                    ' rather than a grid line index.
                    Colorer_CelExcelJrs(col, PreLinExc_PourYLL + 2 * LiDYllMax, RefAppExcel)
                End With

                'ecriture des Totaux en cas de Validation par Nb Vac (plus de totaux pour les VacEurs)
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, PreColExc_PourYLL + col) = MorfYll.LblTot(col).Text

            End If
        End Sub
        ''' <summary>
        ''' Writes line Lin's reached counter into the column just after DerColExc_PourYLL, on the
        ''' button row. It is guarded by MorfYtt, not MorfYll.
        ''' </summary>
        Private Sub Créer_CelCpt_Atteints(Lin As Integer, ByRef RefAppExcel As Excel.Application)

            If Not MorfYtt Is Nothing Then
                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 1)
                    .NumberFormat = "@"
                    .font.size = 9 + AjustFontExcel
                    .borders.linestyle = 1
                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2

                    'Couleur du label
                    If DgtRen(Lin) Then
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                    Else
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                        .font.Color = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                    End If
                End With

                ' The counter Cpt_AttOtt(Lin) is converted to text by MnsEnString before it is
                ' stored.
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, DerColExc_PourYLL + 1) = MnsEnString(Cpt_AttOtt(Lin))

            End If
        End Sub
    End Class
End Module
