' Builds the text shown in the progress and end-of-search dialogs and writes formatted cells to an
' Excel sheet for export. The message functions read shared search state (column index, depth,
' solution counts, the "Khrono" timer) and join their parts with blank lines. Montrer_InfoProg
' picks the preparation or quest message depending on Phase_II and shows it in a dialog. The Excel
' helpers write through the passed Excel.Application's Cells, which address the active sheet. Each
' row index Lin takes two sheet rows from PreLinExc_PourAll, a name row then a gap row, while each
' column col sits at PreColExc_PourALL + col, with names on row 1 and dates on row 2. The
' progress-bar form lives in BarreProAll between Ouvrir_ProgressBar_PourExcel and
' Fermer_ProgressBar_PourExcel.
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Drawing.Printing
Partial Module BBase

    Partial Public Class Kls_ALL

        ''' <summary>
        ''' Returns four lines separated by blank lines: the column under analysis with its date and
        ''' name, the per-column limit, the elapsed time, and the combinations found. The timer is
        ''' stopped and restarted first so that KhronoAllResult reports a fresh reading.
        ''' </summary>
        Public Function Message_InfoPrepa() As String

            Dim M1 As String = ""
            Dim M2 As String = ""
            Dim M3 As String = ""
            Dim M4 As String = ""

            'Arrêt du chrono-Analys sauf si PREPA.  Continue si INFO QUEST (QuestEnCours).
            KhronoAllStop()
            KhronoAllReStart()

            M1 = Mess_Colonne_Analys_Txt & Hrs_Pln(KollAnalys).ToString("dddd dd MMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(KollAnalys)).NomGnt & " }"
            M2 = Mess_LimPourAnalys_Txt & LimDeCombParKoll & Mess_CombiParkoll_Txt
            M3 = Mess_Progression_à_Txt & KhronoAllResult()
            ' The share is CombiFound as a rounded percentage of LimDeCombParKoll, e.g. 250 found
            ' against a limit of 1000 gives 25.
            M4 = Mess_Combi_Analys_Txt & CombiFound & ".      ( " & System.Math.Round(CombiFound * 100 / LimDeCombParKoll) & Mess_Pourcent_DeLaLim_Txt & " )"

            Return M1 & vbCrLf & vbCrLf & M2 & vbCrLf & vbCrLf & M3 & vbCrLf & vbCrLf & M4

        End Function

        ''' <summary>
        ''' Takes the column explicitly rather than reading KollAnalys, and ends with the
        ''' search-start text instead of timing figures.
        ''' </summary>
        Public Function Message_StopCombi(ByVal Col As Integer) As String

            Dim M1 As String = ""
            Dim M2 As String = ""
            Dim M3 As String = Mess_Recherche_Start_Text

            M1 = Mess_Colonne_Analys_Txt & Hrs_Pln(Col).ToString("dddd dd MMM") & "  { " & Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }"
            M2 = Mess_Combi_Analys_Txt & CombiFound & "."

            Return M1 & vbCrLf & vbCrLf & M2 & vbCrLf & vbCrLf & M3

        End Function

        ''' <summary>
        ''' Orders the parts as time, then percentage reached (not in deep mode), then period
        ''' examined, then solutions found, with Message_Blocage appended only while
        ''' OptAnalyseBlocAll is set.
        ''' </summary>
        Public Function Message_InfoQuest() As String

            Dim Ligne As Integer
            Dim M1 As String = ""
            Dim M2 As String = ""
            Dim M3 As String = ""
            Dim M4 As String = ""

            'La recherche va se poursuivre, jusqu'a la date escomptée
            If Not My_Settings_ModeDeepA Then
                ' A value above 100 means the estimate has overshot, so a question mark is shown
                ' instead of a figure.
                If AtteintItés > 100 Then
                    M2 = Mess_Rech_réal_à_Txt & " ... ? "
                Else
                    M2 = Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"
                End If
            End If

            ' With solutions found, the period shown is the last column DernKoall; with none, it
            ' is the column just below the current depth, but never below PremKoall.
            Ligne = DernKoall
            If NumDeSolFound = 0 Then
                ' Example: PremKoall = 3 and NivDeProf = 7 gives Ligne 6; NivDeProf = 2 gives
                ' Ligne 3.
                If NivDeProf > PremKoall Then Ligne = NivDeProf - 1 Else Ligne = PremKoall
            End If
            ' Depth 0 means no column has been reached yet, so a placeholder replaces the date and
            ' name.
            If NivDeProf > 0 Then
                M1 = Mess_Période_examinée_Txt & Hrs_Pln(Ligne).ToString("dd MMM") & "  [ " & Klsgnt.lstGnt(IdGnt_Col(Ligne)).NomGnt & " ]"
            Else
                M1 = Mess_Période_examinée_Txt & " ../.."
            End If

            ' Only counts above 1 take the plural text, so 0 and 1 both use the singular.
            If NumDeSolFound > 1 Then
                M4 = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                M4 = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If

            'Arrêt du chrono-Analys sauf si PREPA.  Continue si INFO QUEST (QuestEnCours).
            KhronoAllStop()
            KhronoAllReStart()

            M3 = Mess_Progression_à_Txt & KhronoAllResult()

            If My_Settings_ModeDeepA Then
                If OptAnalyseBlocAll Then
                    Return M3 & vbCrLf & vbCrLf & M1 & vbCrLf & vbCrLf & M4 & vbCrLf & vbCrLf & Message_Blocage()
                Else
                    Return M3 & vbCrLf & vbCrLf & M1 & vbCrLf & vbCrLf & M4
                End If
            Else
                If OptAnalyseBlocAll Then
                    Return M3 & vbCrLf & vbCrLf & M2 & vbCrLf & vbCrLf & M1 & vbCrLf & vbCrLf & M4 & vbCrLf & vbCrLf & Message_Blocage()
                Else
                    Return M3 & vbCrLf & vbCrLf & M2 & vbCrLf & vbCrLf & M1 & vbCrLf & vbCrLf & M4
                End If
            End If


        End Function

        ''' <summary>
        ''' Builds the single-line summary at the end of a search. Deep mode gives only the result
        ''' time and solution count; otherwise the line reads complete or incomplete, how far it
        ''' got, the time, and the last column reached.
        ''' </summary>
        Public Function Message_EndQuest() As String

            Dim Ligne As Integer
            Dim M1 As String = ""
            Dim M2 As String = ""
            Dim M3 As String = ""
            Dim M4 As String = ""
            Dim M5 As String = ""

            ' When the search was stopped by the user, the timer is left as it is rather than
            ' stopped again here.
            If Not StopReChe Then KhronoAllStop()

            If My_Settings_ModeDeepA Then
                M1 = RESULTAT_Txt & KhronoAllResult()
            Else
                ' An abridged preparation also counts as incomplete even when the search ran to
                ' its end.
                If StopReChe Or PrepAbrege Then
                    M1 = RECHERCHE_INCOMPLETE_Txt
                Else
                    M1 = RECHERCHE_COMPLETE_Txt
                End If

                ' The percentage reached is shown only for an interrupted or stopped search, and
                ' is omitted when it exceeds 100.
                If Interrupt Or StopReChe Then
                    If AtteintItés > 100 Then
                        M2 = "  " & Mess_Réalisée_en_Txt
                    Else
                        M2 = "  ( " & AtteintItés.ToString & " % ). " & Mess_Réalisée_en_Txt
                    End If
                Else
                    M2 = Mess_Réalisée_en_Txt
                End If

                M3 = KhronoAllResult() & "   "

                'Jusqu'à...
                Ligne = DernKoall
                ' Same column choice as Message_InfoQuest, but it tests NumDeSolRet rather than
                ' NumDeSolFound.
                If NumDeSolRet = 0 Then
                    If NivDeProf > PremKoall Then Ligne = NivDeProf - 1 Else Ligne = PremKoall
                End If
                If NivDeProf > 0 Then
                    M4 = Mess_jusquau_Txt & Hrs_Pln(Ligne).ToString("dd MMM") & "  [ " & Klsgnt.lstGnt(IdGnt_Col(Ligne)).NomGnt & " ]"
                Else
                    M4 = Mess_jusquau_Txt & "  .. /.. /.."
                End If

            End If

            ' The solution count uses NumDeSolFound in both modes, and counts of 0 or 1 take the
            ' singular.
            If NumDeSolFound > 1 Then
                M5 = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                M5 = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If

            If My_Settings_ModeDeepA Then
                Return M1 & "       ➩    " & M5
            Else
                Return M1 & M2 & M3 & M4 & "   :  " & M5
            End If


        End Function

        ''' <summary>
        ''' In Phase_II it shows the quest progress with the blocking details. OptAnalyseBlocAll is
        ''' raised only for the duration of that dialog, so other callers of Message_InfoQuest omit
        ''' Message_Blocage. Otherwise it shows the preparation progress. INIT_MaxElapsed runs after
        ''' either dialog.
        ''' </summary>
        Public Sub Montrer_InfoProg()

            If Phase_II Then
                OptAnalyseBlocAll = True
                KhronAttendre(1)
                KhronoAllStop()
                KhronoAllReStart()
                ' The percentage reached is recomputed only outside deep mode, the only mode whose
                ' message displays it.
                If My_Settings_ModeDeepA = False Then Calcul_AtteintItés()
                MonDial_BigOk("", Message_InfoQuest(), "", Ico_Cerveau)
                OptAnalyseBlocAll = False
            Else
                MonDial_BigOk(Titre_InfoPrepa_Txt, Message_InfoPrepa(), AnalysAbrégée_Txt, Ico_Prépa)
            End If

            INIT_MaxElapsed()

        End Sub

        ''' <summary>
        ''' IDs 0 through 23 inclusive count as primary; negative IDs and any ID from 24 up do not.
        ''' </summary>
        Public Function EstGnt_Primaire(ByVal col As Integer) As Boolean

            Return IdGnt_Col(col) >= 0 And IdGnt_Col(col) <= 23

        End Function

        ''' <summary>
        ''' Matches on equal Active flags and equal Chemin strings once leading and trailing spaces
        ''' are trimmed. It returns on the first match; an empty list gives False. Neither argument
        ''' is modified despite ByRef.
        ''' </summary>
        Public Function ExistDansLstDep(ByRef LstDep As List(Of Stk_Aff), ByRef MaDep As Stk_Aff) As Boolean

            For Each Dep As Stk_Aff In LstDep

                If Dep.Active = MaDep.Active And Dep.Chemin.Trim(" "c) = MaDep.Chemin.Trim(" "c) Then Return True

            Next

            Return False

        End Function

        ''' <summary>
        ''' The form is created only when BarreProAll is Nothing, but it is resized and shown on
        ''' every call.
        ''' </summary>
        Private Sub Ouvrir_ProgressBar_PourExcel()

            'La création d"une new forme prend du temps... Or l'idée de recycling n'est pas rentable. Car Tous les Cts de position sont COMPTILÉS (Et c'est pas facile à détourner!!!)
            If BarreProAll Is Nothing Then
                BarreProAll = New Form_Pro
                BarreProAll.MdiParent = FormParent
            End If

            With BarreProAll
                ' The bar takes a third of the parent's width and starts a third of the way in at
                ' the top, e.g. a 1200-wide parent gives a 400-wide form at x = 400.
                .Size = New Size(FormParent.Size.Width \ 3, Hau_FormPro)
                .Location = New Point(FormParent.Size.Width \ 3, 0)
                .Text = "  " & Création_Excel_txt
                .ProBar.Location = New Point(6, 5)
                ' The inner bar is the form width less Ecar_ProBar and 20, and a quarter of the
                ' form's height.
                .ProBar.Size = New Size(.Size.Width - Ecar_ProBar - 20, BarreProAll.Size.Height \ 4)
                .TopMost = True
                .Show()
                .Refresh()
            End With

        End Sub

        Private Sub Fermer_ProgressBar_PourExcel()

            If Not BarreProAll Is Nothing Then
                BarreProAll.Close()
                ' Clearing the reference makes the next Ouvrir_ProgressBar_PourExcel build a new
                ' form instead of reusing the closed one.
                BarreProAll = Nothing
            End If

        End Sub

        ''' <summary>
        ''' Writes "initial. surname" into column 1 on the even row 2 * Lin from PreLinExc_PourAll.
        ''' Reinforcement rows (DgtRen) get their own theme colours.
        ''' </summary>
        Private Sub Créer_CelNom(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)

            Dim PreNom As String
            Dim NomNom As String

            With RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, 1)

                If DgtRen(Lin) Then
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
                Else
                    .interior.color = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                    .font.color = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
                End If


                ' The text format keeps Excel from reinterpreting the written value.
                .NumberFormat = "@"
                .font.size = 7 + AjustFontExcel
                .borders.lineStyle = 1
                .HorizontalAlignment = 3    'Centré
                .VerticalAlignment = 2      'Centré
            End With

            ' An empty first name gives an empty initial.
            PreNom = Microsoft.VisualBasic.Strings.Left(Klsdgt.lstDgt(IdDgt_Lin(Lin)).PrenomDgt, 1)

            NomNom = Klsdgt.lstDgt(IdDgt_Lin(Lin)).NomDgt
            ' A name of 21 or more characters is cut to its first 20; a name of exactly 20 is kept
            ' whole.
            If NomNom.Length > 20 Then NomNom = NomNom.Substring(0, 20)

            ' The value is written after the formatting so that it is stored under the text
            ' format.
            RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, 1) = PreNom & ". " & NomNom

        End Sub

        ''' <summary>
        ''' Fills the row just below the name row of the same Lin with the negated EcarDe_VisOtt
        ''' gap, formatted by MnsEnString. When Zérotage is on, the label switches to the relative
        ''' wording and the colours change, unless the row is a reinforcement.
        ''' </summary>
        Private Sub Créer_CelCpt_Ecarts(ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * Lin, 1)

                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .HorizontalAlignment = 3         'Centré
                .VerticalAlignment = 2

                If DgtRen(Lin) Then

                    .interior.Color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                    .Font.Color = QlsClr.ThèmEnCours.FCoulFormANTRenfort

                Else

                    If Zérotage Then
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                        .Font.Color = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
                    Else
                        .interior.Color = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                        .Font.Color = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
                    End If

                End If

            End With

            If Zérotage Then
                RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * Lin, 1) = Excel_Ecart_Rel_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))
            Else
                RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * Lin, 1) = Excel_Ecart_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))
            End If


        End Sub

        ''' <summary>
        ''' Writes the bold total cell at row offset 2 * LiDAllMax, the name-row position that index
        ''' LiDAllMax would take. Nothing is written when LiDAllMax is 0 or less.
        ''' </summary>
        Private Sub Creer_CelEcarTotal(ByRef RefAppExcel As Excel.Application)

            If LiDAllMax > 0 Then

                With RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, 1)

                    'Définir en 2 pourrait suffire. Mais, Mieux vaut procéder pas à pas...
                    .NumberFormat = "@"
                    .font.size = 8 + AjustFontExcel
                    .borders.lineStyle = 1              'Constante VBA. Idem LineStyleClear.
                    .HorizontalAlignment = 3            'Centré
                    .VerticalAlignment = 2              'Centré
                    .font.bold = True
                    'Pas de màj des Couleurs pour la simplicité du programme. (Jamais utilisées par la console)

                End With

                RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, 1) = " " & COMForm_Total_Txt & " =  " & Lbl_EcarTot

            End If

        End Sub

        ''' <summary>
        ''' Header row 1: writes each column's name, coloured by whether its ID is primary (0 to
        ''' 23).
        ''' </summary>
        Private Sub Creer_CelPrs(ByVal col As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(1, PreColExc_PourALL + col)
                'ATTENTION: Le Statement .NumberFormat = "@" DOIT impérativement préceder le Initialisation des valeurs ( Cf. Creer_CelJrs )
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .Interior.pattern = 1
                .borders.lineStyle = 1                  'Constante VBA. Idem LineStyleClear.

                If EstGnt_Primaire(col) Then

                    .interior.color = QlsClr.ThèmEnCours.BCoulFormAllPrsPrime
                    .font.Color = QlsClr.ThèmEnCours.FCoulFormAllPrsPrime

                Else

                    .interior.color = QlsClr.ThèmEnCours.BCoulFormAllPrsSecon
                    .font.Color = QlsClr.ThèmEnCours.FCoulFormAllPrsSecon

                End If

                ' Saturday and Sunday columns get a different border weight so weekends stand out
                ' in the header.
                If Hrs_Pln(col).DayOfWeek = DayOfWeek.Sunday Or Hrs_Pln(col).DayOfWeek = DayOfWeek.Saturday Then .Borders.Weight = 3

                .HorizontalAlignment = 3    'Centré
                .VerticalAlignment = 2
            End With

            RefAppExcel.Cells(1, PreColExc_PourALL + col) = Klsgnt.lstGnt(IdGnt_Col(col)).NomGnt

        End Sub

        ''' <summary>
        ''' In ModAVoW mode the cell is flagged when PrsPln(col) holds more entries than
        ''' FacultatiMax, e.g. 3 entries against a maximum of 2. Otherwise any entry at all flags
        ''' it, and only an empty list counts as correct.
        ''' </summary>
        Private Sub Colorer_CelExcelJrs(ByVal col As Integer, ByVal Lin As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(Lin, PreColExc_PourALL + col)

                If Klsgnt.lstGnt(IdGnt_Col(col)).ModAVoW Then

                    If Klsgnt.lstGnt(IdGnt_Col(col)).FacultatiMax < PrsPln(col).Count Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblVowNk
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblVowOk
                    End If

                Else

                    If PrsPln(col).Count = 0 Then
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblJrsOk
                    Else
                        .interior.color = QlsClr.ThèmEnCours.BCoulLblJrsNk
                    End If

                End If

                'Fonte plus noire que blanche... Pas de raison de toucher à la Font.
                .font.color = QlsClr.ThèmEnCours.FCoulLblJrs

            End With

        End Sub

        ''' <summary>
        ''' Day row 2: colours the cell like the on-screen day button, then writes one date part
        ''' chosen by col Mod EcarKren.
        ''' </summary>
        Private Sub Creer_CelJrs(ByVal col As Integer, ByRef RefAppExcel As Excel.Application)

            With RefAppExcel.Cells(2, PreColExc_PourALL + col)
                'ATTENTION: Le Statement .NumberFormat = "@" DOIT impérativement préceder le Initialisation des valeurs ( Cf. Creer_CelJrs )
                .NumberFormat = "@"
                .font.size = 8 + AjustFontExcel
                .borders.lineStyle = 1          'Constante VBA. Idem LineStyleClear.
                .Borders.Color = 1              'Constante VBA. BorderNoir
                .HorizontalAlignment = 3        'Centré
                .VerticalAlignment = 2

                'ON RAPATRIE les couleurs du Bloc Bouton Jrs
                Colorer_CelExcelJrs(col, 2, RefAppExcel)

            End With

            'ENFIN, on remplit le range avec les valeurs des jours
            If col Mod EcarKren = 0 Then
                ' Remainders 0, 1, 2 and 3 give weekday, day, month and year, so a date spans four
                ' columns. With EcarKren = 5, column 12 has remainder 2 and shows the month, while
                ' any higher remainder leaves the cell empty.
                RefAppExcel.Cells(2, PreColExc_PourALL + col) = Hrs_Pln(col).ToString("ddd")
            End If

            If col Mod EcarKren = 1 Then
                RefAppExcel.Cells(2, PreColExc_PourALL + col) = Hrs_Pln(col).ToString("dd")
            End If

            If col Mod EcarKren = 2 Then
                RefAppExcel.Cells(2, PreColExc_PourALL + col) = Hrs_Pln(col).ToString("MMM")
            End If

            If col Mod EcarKren = 3 Then
                RefAppExcel.Cells(2, PreColExc_PourALL + col) = Hrs_Pln(col).ToString("yyyy")
            End If

        End Sub

    End Class

End Module
