' Builds the text of the progress and result messages for the combination search and formats the
' cells of an Excel grid of the plan. The message functions read state shared across the class:
' the analysed column, the counts of combinations and solutions, the depth reached and the mode
' flags. Message_InfoPrepa, Message_InfoQuest and Montrer_InfoProg stop the chrono and restart it
' at once before reading KhronoYllResult. Montrer_InfoProg picks the preparation message or the
' Phase II message and shows it in a dialog. In the Excel helpers, each person index Lin uses two
' rows: a name row at PreLinExc_PourYLL + 2 * Lin and a counter row just below it. Period columns
' sit at PreColExc_PourYLL + col, with their titles in row 1 and date parts in row 2.
Imports Microsoft.Office.Interop
Partial Module BBase

    Partial Public Class Kls_Yll

#Region "       Messages pendant pendant la preparation et l'analyse "
        ''' <summary>
        ''' Returns four paragraphs separated by blank lines: the analysed column, the combination
        ''' limit per column, the progress time, and the combinations found with their share of the
        ''' limit. For example, 250 found with a limit of 1000 shows 25 in the percentage.
        ''' </summary>
        Public Function Message_InfoPrepa() As String

            Dim Txtcol As String = ""
            Dim TxtCombiLim As String = ""
            Dim TxtProgr As String = ""
            Dim TxtCombiFound As String = ""

            ' The chrono is stopped and restarted before KhronoYllResult is read for the progress
            ' line below, the same sequence Message_InfoQuest and Montrer_InfoProg follow.
            BBase.KhronoYllStop()
            KhronoYllReStart()

            ' The column is shown by the weekday, day and month of Hrs_Pln(KollAnalys), followed
            ' by the name of its period, looked up through IdGnt_Col.
            Txtcol = LBase.Mess_Colonne_Analys_Txt &
                            Hrs_Pln(KollAnalys).ToString("dddd dd MMM") &
                                            "  { " & Klsgnt.lstGnt(IdGnt_Col(KollAnalys)).NomGnt & " }"
            TxtCombiLim = LBase.Mess_LimPourAnalys_Txt & LimDeCombParKoll & LBase.Mess_CombiParkoll_Txt

            '       Message combinations test
            TxtProgr = LBase.Mess_Progression_à_Txt & BBase.KhronoYllResult()

            '       Message combinations found
            TxtCombiFound = LBase.Mess_Combi_Analys_Txt & CombiFound &
                                       ".      ( " & Math.Round(CombiFound * 100 / LimDeCombParKoll) &
                                                    LBase.Mess_Pourcent_DeLaLim_Txt & " )"

            Return Txtcol & vbNewLine & vbNewLine &
                            TxtCombiLim & vbNewLine & vbNewLine &
                                    TxtProgr & vbNewLine & vbNewLine &
                                            TxtCombiFound

        End Function
        ''' <summary>
        ''' Builds the same column line as Message_InfoPrepa but for the given column, adds the
        ''' combinations found, and ends with the search start text. It neither stops nor reads the
        ''' chrono.
        ''' </summary>
        Public Function Message_StopCombi(Col As Integer) As String

            Dim Txtcol As String = ""
            Dim txtprev As String = ""
            Dim txtStart As String = LBase.Mess_Recherche_Start_Text

            Txtcol = LBase.Mess_Colonne_Analys_Txt &
                            Hrs_Pln(Col).ToString("dddd dd MMM") &
                                            "  { " & Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }"
            ' Only CombiFound is reported here, with no reference to LimDeCombParKoll.
            txtprev = LBase.Mess_Combi_Analys_Txt & CombiFound & "."

            Return Txtcol & vbNewLine & vbNewLine &
                            txtprev & vbNewLine & vbNewLine &
                                     txtStart
        End Function

        ''' <summary>
        ''' Assembles the Phase II progress message from elapsed time, reached percentage, last
        ''' period examined and solution count, with a blocking report appended when
        ''' OptAnalyseBlocYll is set.
        ''' </summary>
        Public Function Message_InfoQuest() As String
            Dim TxtAtteint As String = ""
            Dim TxtPeriodExamin As String = ""
            Dim TxtProgr As String = ""
            Dim TxtNbSolTrouvé As String = ""

            Dim DertCoL As Integer

            '       Messages pour updates
            '                   Phase I  :   Progréssion
            If My_Settings_ModeDeepY = False Then
                ' Outside deep mode, a value above 100 is shown as " ... ? " instead of a
                ' percentage. In deep mode TxtAtteint stays empty and is never returned.
                If AtteintItés > 100 Then
                    TxtAtteint = LBase.Mess_Rech_réal_à_Txt & " ... ? "
                Else
                    TxtAtteint = LBase.Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"
                End If
            End If

            '                   Phase II :   Periode examinée
            DertCoL = DernKoyll
            ' With at least one solution found, the period shown is DernKoyll. Otherwise it is the
            ' column before the current depth, never below PremKoyll. For example, with PremKoyll
            ' = 3, NivDeProf = 10 gives column 9, and NivDeProf = 3 gives column 3.
            If NumDeSolFound = 0 Then
                If NivDeProf > PremKoyll Then
                    DertCoL = NivDeProf - 1
                Else
                    DertCoL = PremKoyll
                End If
            End If
            ' A depth of 0 means no column can be named yet, so a placeholder date is shown
            ' instead of indexing Hrs_Pln.
            If NivDeProf > 0 Then
                TxtPeriodExamin = LBase.Mess_Période_examinée_Txt &
                    Hrs_Pln(DertCoL).ToString("dd MMM") & "  [ " &
                        Klsgnt.lstGnt(IdGnt_Col(DertCoL)).NomGnt & " ]."
            Else
                TxtPeriodExamin = LBase.Mess_Période_examinée_Txt & " .. /.. /.."
            End If

            '                   Phase II :   Nombre de Solutions trouveés
            If NumDeSolFound > 1 Then
                TxtNbSolTrouvé = NumDeSolFound.ToString & LBase.Mess_Solutions_trouvées_Txt
            Else
                TxtNbSolTrouvé = NumDeSolFound.ToString & LBase.Mess_Solution_trouvée_Txt
            End If

            'Chrono On
            BBase.KhronoYllStop()
            KhronoYllReStart()

            '                   Phase I&II : Progréssion
            TxtProgr = LBase.Mess_Progression_à_Txt & BBase.KhronoYllResult()

            ' The four branches cover deep mode on or off and the blocking option on or off. Deep
            ' mode leaves out the reached percentage, and the blocking option appends
            ' Message_Blocage as a last paragraph.
            If My_Settings_ModeDeepY Then
                If OptAnalyseBlocYll Then
                    Return TxtProgr & vbNewLine & vbNewLine &
                        TxtPeriodExamin & vbNewLine & vbNewLine &
                            TxtNbSolTrouvé & vbNewLine & vbNewLine &
                            Message_Blocage()
                Else
                    Return TxtProgr & vbNewLine & vbNewLine &
                                TxtPeriodExamin & vbNewLine & vbNewLine &
                                    TxtNbSolTrouvé
                End If
            Else
                If OptAnalyseBlocYll Then
                    Return TxtProgr & vbNewLine & vbNewLine &
                                TxtAtteint & vbNewLine & vbNewLine &
                                    TxtPeriodExamin & vbNewLine & vbNewLine &
                                        TxtNbSolTrouvé & vbNewLine & vbNewLine &
                                        Message_Blocage()
                Else
                    Return TxtProgr & vbNewLine & vbNewLine &
                                TxtAtteint & vbNewLine & vbNewLine &
                                    TxtPeriodExamin & vbNewLine & vbNewLine &
                                        TxtNbSolTrouvé
                End If
            End If
        End Function
        ''' <summary>
        ''' Returns a one-line summary at the end of the search. Deep mode gives only the result
        ''' label with elapsed time and the solution count. Otherwise it adds complete or incomplete
        ''' status, time, reached percentage when cut short, and the last period examined.
        ''' </summary>
        Public Function Message_EndQuest() As String
            Dim Recherche As String = ""
            Dim TxtRéalisé As String = ""
            Dim Progresp As String = ""
            Dim TxtPeriodExamin As String = ""
            Dim TxtNbSolTrouvé As String = ""

            Dim DertCoL As Integer
            ' The chrono is stopped only when the search was not already stopped by StopReChe, and
            ' it is not restarted here.
            If StopReChe = False Then BBase.KhronoYllStop()

            '       Message Recherche Complete / Incomplete       et    realisé en
            If My_Settings_ModeDeepY Then
                Recherche = LBase.RESULTAT_Txt & BBase.KhronoYllResult
                TxtRéalisé = ""
            Else
                ' The search counts as incomplete when it was stopped or when the preparation was
                ' abridged (PrepAbrege).
                If (StopReChe = True) _
                        Or (PrepAbrege = True) _
                        Then
                    Recherche = LBase.RECHERCHE_INCOMPLETE_Txt
                Else
                    Recherche = LBase.RECHERCHE_COMPLETE_Txt
                End If
                ' The reached percentage appears only for an interrupted or stopped search, and
                ' only when it is at most 100.
                If (Interrupt = True) _
                        Or (StopReChe = True) _
                        Then
                    If (AtteintItés > 100) Then
                        TxtRéalisé = "  " & LBase.Mess_Réalisée_en_Txt
                    Else
                        TxtRéalisé = "  ( " & AtteintItés.ToString & " % ). " & LBase.Mess_Réalisée_en_Txt
                    End If
                Else
                    TxtRéalisé = LBase.Mess_Réalisée_en_Txt
                End If
                Progresp = BBase.KhronoYllResult() & "   "

                '       Message Periode examinée
                DertCoL = DernKoyll
                ' The column choice here follows the same rule as in Message_InfoQuest, but it
                ' tests NumDeSolRet, while the count shown below uses NumDeSolFound.
                If NumDeSolRet = 0 Then
                    If NivDeProf > PremKoyll Then
                        DertCoL = NivDeProf - 1
                    Else
                        DertCoL = PremKoyll
                    End If
                End If
                If NivDeProf > 0 Then
                    TxtPeriodExamin = LBase.Mess_jusquau_Txt &
                            Hrs_Pln(DertCoL).ToString("dd MMM") & "  [ " &
                                Klsgnt.lstGnt(IdGnt_Col(DertCoL)).NomGnt & " ]"
                Else
                    TxtPeriodExamin = LBase.Mess_jusquau_Txt & "  .. /.. /.."
                End If
            End If

            '       Message Nombre de solutions trouveés
            If NumDeSolFound > 1 Then
                TxtNbSolTrouvé = NumDeSolFound.ToString & LBase.Mess_Solutions_trouvées_Txt
            Else
                TxtNbSolTrouvé = NumDeSolFound.ToString & LBase.Mess_Solution_trouvée_Txt
            End If

            If My_Settings_ModeDeepY Then
                Return Recherche & "       ➩    " & TxtNbSolTrouvé
            Else
                ' The pieces are joined without extra separators, so spacing comes from the pieces
                ' themselves, such as the trailing spaces added to Progresp.
                Return Recherche & TxtRéalisé & Progresp & TxtPeriodExamin & "   :  " & TxtNbSolTrouvé
            End If
        End Function
        ''' <summary>
        ''' Shows the current progress dialog. In Phase II it uses Message_InfoQuest; otherwise it
        ''' uses the preparation message with the abridged analysis text. The maximum elapsed
        ''' display is reset afterwards in both cases.
        ''' </summary>
        Public Sub Montrer_InfoProg()
            If Phase_II = True Then
                ' OptAnalyseBlocYll is set only for the time of this dialog, so that
                ' Message_InfoQuest appends Message_Blocage. It is cleared again once the dialog
                ' returns.
                OptAnalyseBlocYll = True

                KhronAttendre(1)       '   Pour avoir le temps de faire les copies memoires avant l'affichag du message

                '       Permet d'afficher la progréssion dans le MsgBox
                BBase.KhronoYllStop()
                KhronoYllReStart()

                '       Calcul de AtteintItés
                If My_Settings_ModeDeepY = False Then Calcul_AtteintItés()
                ' AtteintItés is recomputed just above only outside deep mode, because only that
                ' mode's message shows it.
                MonDial_BigOk("",
                                Message_InfoQuest(),
                                     "",
                                        Ico_Cerveau)

                OptAnalyseBlocYll = False
            Else
                MonDial_BigOk(LBase.Titre_InfoPrepa_Txt,
                                Message_InfoPrepa,
                                         LBase.AnalysAbrégée_Txt,
                                                Ico_Prépa)
            End If

            ' RAZ du Show Max Elapsed
            INIT_MaxElapsed()
        End Sub
#End Region

        ''' <summary>
        ''' A column is primary when its period id lies between 0 and 23 inclusive. For example, 23
        ''' is primary while 24 and any negative id are not.
        ''' </summary>
        Public Function EstGnt_Primaire(col As Integer) As Boolean
            Return (IdGnt_Col(col) >= 0) And (IdGnt_Col(col) <= 23)
        End Function

#Region "       Quadrillage Excel"
        ''' <summary>
        ''' The form is created once as an MDI child of FormParent and reused while BarreProYll is
        ''' set. Each call resizes it, retitles it and shows it on top.
        ''' </summary>
        Private Sub Ouvrir_ProgressBar_PourExcel()
            '   --------------------------------------------------
            ' Création eventuelle
            If BarreProYll Is Nothing Then
                BarreProYll = New Form_Pro With {
                        .MdiParent = FormParent
                    }
            End If
            With BarreProYll
                ' Dimensionnement
                .Size = New Size(FormParent.Size.Width \ 3,
                                    Hau_FormPro)
                ' The width and the left position are both a third of the parent width, so the
                ' form covers the middle third along the top edge. For example, a parent 1200 wide
                ' gives a form 400 wide at x = 400.
                .Location = New Point(FormParent.Size.Width \ 3, 0)

                ' Titre de la fiche
                .Text = "  " & LBase.Création_Excel_txt

                ' Dimensionnement de la barre de prog
                .ProBar.Location = New Point(6,         '   Left
                                                5)      '   Top
                ' The bar is narrower than the form by Ecar_ProBar plus 20, and a quarter of the
                ' form height tall.
                .ProBar.Size = New Size(.Size.Width - Ecar_ProBar - 20,
                                            BarreProYll.Size.Height \ 4)

                ' Opening
                .TopMost = True
                .Show()
                .Refresh()
            End With
        End Sub
        ''' <summary>
        ''' Clearing BarreProYll after closing makes the next Ouvrir_ProgressBar_PourExcel create a
        ''' new form rather than reuse the closed one.
        ''' </summary>
        Private Sub Fermer_ProgressBar_PourExcel()
            If BarreProYll IsNot Nothing Then
                BarreProYll.Close()
                BarreProYll = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Writes the person's initial and surname into column 1 of the name row for index Lin.
        ''' Colours differ for reinforcement rows, marked by DgtRen, and titular rows.
        ''' </summary>
        Private Sub Créer_CelNom(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            Dim LettrePren As String
            Dim NomCourt As String

            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, 1)
                '   Casillers des "Nom"  :  Renfort ou Titulaire ==>  Format

                If DgtRen(Lin) Then
                    .Interior.color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .font.color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    .Interior.color = QlsClr.ThèmEnCours.BCoulFormYNTBttnNom
                    .font.color = QlsClr.ThèmEnCours.FCoulFormYNTBttnNom
                End If
                ' The text format keeps Excel from reinterpreting the written name.
                .NumberFormat = "@"
                .font.size = 7 + AjustFontExcel
                .Borders.linestyle = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With

            '       Troncagle éventuel
            LettrePren = Microsoft.VisualBasic.Strings.Left(Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt, 1)
            NomCourt = Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt

            ' Only names longer than 15 characters are shortened, and then to their first 15
            ' characters; a name of exactly 15 stays whole. A 20-character surname therefore shows
            ' as its first 15, after the initial and ". ".
            If NomCourt.Length > 15 Then NomCourt = NomCourt.Substring(0, 15)

            '   Création dans les cellules relatives à la ligne
            RefAppExcel.Cells(PreLinExc_PourYLL + 2 * Lin, 1) =
                         LettrePren & ". " & NomCourt       '  borné à 15 caractères

        End Sub
        ''' <summary>
        ''' Fills column 1 of the counter row, the Excel row just below the person's name row. Its
        ''' colours depend on reinforcement status and on Zérotage.
        ''' </summary>
        Private Sub Créer_CelCpt_Ecarts(Lin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * Lin, 1)     '   Ligne inferieure
                .NumberFormat = "@"
                .font.size = 9 + AjustFontExcel
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                ' Format
                If DgtRen(Lin) Then
                    .interior.Color = QlsClr.ThèmEnCours.BCoulFormYNTRenfort
                    .Font.Color = QlsClr.ThèmEnCours.FCoulFormYNTRenfort
                Else
                    ' Zérotage selects both the colour pair here and the relative gap label used
                    ' for the cell content further down.
                    If Zérotage Then
                        .Interior.Color = QlsClr.ThèmEnCours.BCoulFormYNTEcarDeVis
                        .Font.Color = QlsClr.ThèmEnCours.FCoulFormYNTEcarDeVis
                    Else
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormYTTLblCptAtt
                        .Font.Color = QlsClr.ThèmEnCours.FCoulFormYTTLblCptAtt
                    End If
                End If
            End With

            ' Création des Compteurs d'Ecarts
            If Zérotage Then
                ' The gap EcarDe_VisOtt(Lin) is negated before being passed to MnsEnString, in
                ' both branches.
                RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * Lin, 1) = LBase.Excel_Ecart_Rel_Txt &
                                                        " =  " & MnsEnString(-EcarDe_VisOtt(Lin))
            Else
                RefAppExcel.Cells(PreLinExc_PourYLL + 1 + 2 * Lin, 1) = LBase.Excel_Ecart_Txt &
                                                        "  =   " & MnsEnString(-EcarDe_VisOtt(Lin))
            End If

        End Sub
        ''' <summary>
        ''' Writes the bold total gap line into column 1, at the name-row position of index
        ''' LiDYllMax. Nothing is written when LiDYllMax is 0 or less.
        ''' </summary>
        Private Sub Créer_CelEcarTot(ByRef RefAppExcel As Excel.Application)
            '       Cellules de Compteur_Total

            If LiDYllMax > 0 Then

                With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, 1)
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.linestyle = 1

                    .HorizontalAlignment = 3
                    .VerticalAlignment = 2
                    .font.bold = True
                End With
                '       Contenu
                RefAppExcel.Cells(PreLinExc_PourYLL + 2 * LiDYllMax, 1) = LBase.COMForm_Total_Txt & "  =  " & Lbl_EcarTot
            End If
        End Sub

        ''' <summary>
        ''' Fills the period title in row 1 of the column for col. Primary and secondary periods get
        ''' different colours, and Saturdays and Sundays get a heavier border.
        ''' </summary>
        Private Sub Creer_CelPrs(col As Integer, ByRef RefAppExcel As Excel.Application)

            '       Cellules des intitulés des periodes                     Primaire ou Secondaire

            With RefAppExcel.Cells(1, PreColExc_PourYLL + col)
                .NumberFormat = "@"
                .font.size = 9 + AjustFontExcel
                .Interior.pattern = 1
                .borders.linestyle = 1

                '       Couleurs   12 Cat Pri.
                If EstGnt_Primaire(col) Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormYllPrsPrime
                    .Font.Color = QlsClr.ThèmEnCours.FCoulFormYllPrsPrime
                Else
                    .Interior.color = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                    .Font.Color = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon
                End If

                ' Weekend columns get border weight 3 on top of the line style set above.
                If Hrs_Pln(col).DayOfWeek = DayOfWeek.Sunday Or
                        Hrs_Pln(col).DayOfWeek = DayOfWeek.Saturday Then .Borders.Weight = 3

                .HorizontalAlignment = 3
                .VerticalAlignment = 2
            End With
            '       Contenu
            RefAppExcel.Cells(1, PreColExc_PourYLL + col) =
                     Klsgnt.lstGnt(IdGnt_Col(col)).NomGnt
        End Sub
        ''' <summary>
        ''' Colours the cell at Excel row Lin, not at a person index, for column col. The colour
        ''' depends on how many entries PrsPln holds for that column.
        ''' </summary>
        Private Sub Colorer_CelExcelJrs(col As Integer, Lin As Integer, ByRef RefAppExcel As Excel.Application)
            '       Préparation par période Remplissage / Déclaration Couleurs
            With RefAppExcel.Cells(Lin, PreColExc_PourYLL + col)    '   Calcul du Nb de modérateurs d'une periode

                ' For a period flagged ModYVoW, a count above FacultatiMax is marked Nk, while a
                ' count equal to it is still Ok. For example, with FacultatiMax 2, a count of 3
                ' gives Nk and 2 gives Ok. For other periods any entry at all gives Nk.
                If Klsgnt.lstGnt(IdGnt_Col(col)).ModYVoW Then           '   Secondaire
                    If Klsgnt.lstGnt(IdGnt_Col(col)).FacultatiMax < PrsPln(col).Count Then
                        .Interior.Color = QlsClr.ThèmEnCours.BCoulLblVowNk
                    Else
                        .Interior.Color = QlsClr.ThèmEnCours.BCoulLblVowOk
                    End If
                Else                                                    '   Jours
                    If PrsPln(col).Count = 0 Then
                        .interior.Color = QlsClr.ThèmEnCours.BCoulLblJrsOk
                    Else
                        .Interior.Color = QlsClr.ThèmEnCours.BCoulLblJrsNk
                    End If
                End If

                .Font.Color = QlsClr.ThèmEnCours.FCoulLblJrs
            End With
        End Sub
        ''' <summary>
        ''' Formats row 2 for column col and colours it through Colorer_CelExcelJrs. It then writes
        ''' one part of the date chosen by the column's position.
        ''' </summary>
        Private Sub Creer_CelJrs(col As Integer, ByRef RefAppExcel As Excel.Application)

            '       Création Cell Jrs
            '           Formatage
            With RefAppExcel.Cells(2, PreColExc_PourYLL + col)
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Borders.Color = 1
                .HorizontalAlignment = 3
                .VerticalAlignment = 2
                '           Couleurs
                Colorer_CelExcelJrs(col, 2, RefAppExcel)
            End With
            '           Contenu
            If col Mod EcarKren = 0 Then RefAppExcel.Cells(2, PreColExc_PourYLL + col) = Hrs_Pln(col).ToString("ddd")
            ' Together with the line above and the two below, the column position col Mod EcarKren
            ' cycles through weekday, day, month and year. For example, with EcarKren = 7, column
            ' 9 gives remainder 2 and shows the month. Remainders of 4 or more leave the cell
            ' empty.
            If col Mod EcarKren = 1 Then RefAppExcel.Cells(2, PreColExc_PourYLL + col) = Hrs_Pln(col).ToString("dd")
            If col Mod EcarKren = 2 Then RefAppExcel.Cells(2, PreColExc_PourYLL + col) = Hrs_Pln(col).ToString("MMM")
            If col Mod EcarKren = 3 Then RefAppExcel.Cells(2, PreColExc_PourYLL + col) = Hrs_Pln(col).ToString("yyyy")

        End Sub
        ''' <summary>
        ''' Colours the grid cell of person iLin in period iCol, on that person's name row.
        ''' </summary>
        Private Sub Colorer_CellExColoré(iCol As Integer, iLin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourYLL + 2 * iLin, PreColExc_PourYLL + iCol)

                ' A cell holding the all-vacant task takes a free colour inside
                ' PreColOtt..DerColOtt and the plain grid colour elsewhere. Its font colour then
                ' matches its background, so any text in it does not show.
                If LLcPln(iCol, iLin).IdTask = Klsvac.Id_TouVa Then
                    '       Motif:   "tous vacants.Couleurs"
                    If iCol >= PreColOtt And iCol <= DerColOtt Then
                        .Interior.Color = QlsClr.ThèmEnCours.BCoulFormYllBttnLLibre
                    Else
                        .Interior.Color = QlsClr.ThèmEnCours.BCoulFormYll
                    End If
                    .font.color = .interior.color
                Else
                    '       Couleurs Avec Affection
                    .Interior.Color = OBase.ColorPoints(Klsvac.RangAptDeTask(LLcPln(iCol, iLin).IdTask))
                    .font.color = Color.Black
                End If

            End With
        End Sub
#End Region

    End Class


End Module
