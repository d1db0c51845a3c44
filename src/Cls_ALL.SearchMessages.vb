Imports WindowsApplication.LBase
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Net.NetworkInformation
Imports System.IO.Directory
Imports Microsoft.VisualBasic.FileIO
Imports System.Text.Encoding
Imports WindowsApplication.OIni
Imports WindowsApplication.OBase

Partial Module OBase
    Partial Class Cls_ALL
        '=======================================================================================================================================================================================
#Region "ANALYSE juridique d'un tableau [Sol] - Attribut [blocage] du SUDOKU - l'une des 6 propriétés avec [Attributs]"
        ' Déclaration des structures de données récursives en vue d'une analyse rapide 
        ' des blocages de la dernière réponse trouvée (ou d'une anomalie détectée) .
        ' Ce qui suggère l'existence d'une seule solution après analyse juridique du puzzle.
        ' ATTENTION JE DECLARE TOUJOURS LES ELMTS DE L' ARRAY
        '=======================================================================================================================================================================================
        '==================================================== VARIABLES NON JURIDIQUES DE L'ANALYSE DES BLOCAGES ================================================================================
        '==================================================== VARIABLES NON JURIDIQUES DE LA PREPARATION RAPIDE DU SUDOKU ========================================================================
        ' variables utiles pour l'affichage Excel de la feuille des garnisons.

        '==============================================================================================================================
        '==================================================== BLOCAGES SOLS : ANALYSE JURIDIQUE =======================================
        '==============================================================================================================================
        Public Sub INIT_Blocages()
            ' This clears BlocOfSol for every column from PremKoall to DernKoall, every row below
            ' LiDAllMax, and all 13 block types. The array must already be allocated to at least
            ' these bounds.
            Dim c, l, t As Integer
            For c = PremKoall To DernKoall
                For l = 0 To LiDAllMax - 1
                    For t = 0 To 12
                        BlocOfSol(c, l, t) = 0
                    Next
                Next
            Next
        End Sub

        '==============================================================================================================================
        Public Sub AnalyseBloc()
            ' Cette procédure classe les erreurs trouvées , par ordre décroissant
            ' Elle sert à trouver le bloc le plus gènant, donc le plus haut et à proposer une réponse à la question : pourquoi il aurait une seule réponse, bien que ... non terminée, ou incohérente ??? 
            ' D'autre part elle sert à faire un décompte de ces erreurs. 
            ' Lorsque ce décompte est proche de 100%, alors cest avéré : il ny a vraiment quune solution.
            ' Puisque une analyse systématique jusquau bout nest possible que quante on a trouvé 2 réponses.
            Dim ColErr As Integer
            ' Utilisés pour trier la pile de blocages par taille décroissante dans le puzzle.
            ' 1/ Réinitialisation du nombre de blocages à 0
            NbrOfBloc.Clear()
            ColOfBloc.Clear()
            LinOfBloc.Clear()
            TypOfBloc.Clear()
            ' Initialisation des compteurs 
            For scToT As Integer = 0 To 12
                CatOfBloc(scToT) = 0
            Next
            TotOfBloc = 0
            ' ==========================================
            ' 2/ Classement des blocages par taille
            For colo As Integer = PremKoall To DernKoall
                For scol As Integer = 0 To LiDAllMax - 1
                    For scToT As Integer = 0 To 12
                        If BlocOfSol(colo, scol, scToT) > 0 Then
                            ColErr = -1
                            ' on ajoute au cpt total 
                            TotOfBloc += BlocOfSol(colo, scol, scToT)
                            ' on ajoute au cpt de sa catégorie
                            CatOfBloc(scToT) += BlocOfSol(colo, scol, scToT)
                            ' on cherche la position dans lordre décroissant
                            For i As Integer = 0 To NbrOfBloc.Count - 1
                                If BlocOfSol(colo, scol, scToT) > NbrOfBloc.Item(i) Then
                                    ColErr = i
                                    Exit For
                                End If
                            Next i
                            ' on insert dans lordre 
                            If NbrOfBloc.Count < MaxBlocAnalys Then
                                If ColErr > -1 Then
                                    ColOfBloc.Insert(ColErr, colo)
                                    LinOfBloc.Insert(ColErr, scol)
                                    TypOfBloc.Insert(ColErr, scToT)
                                    NbrOfBloc.Insert(ColErr, BlocOfSol(colo, scol, scToT))
                                Else
                                    ColOfBloc.Insert(NbrOfBloc.Count, colo)
                                    LinOfBloc.Insert(NbrOfBloc.Count, scol)
                                    TypOfBloc.Insert(NbrOfBloc.Count, scToT)
                                    NbrOfBloc.Insert(NbrOfBloc.Count, BlocOfSol(colo, scol, scToT))
                                End If

                            Else
                                If ColErr > -1 Then
                                    ColOfBloc.Insert(ColErr, colo)
                                    LinOfBloc.Insert(ColErr, scol)
                                    TypOfBloc.Insert(ColErr, scToT)
                                    NbrOfBloc.Insert(ColErr, BlocOfSol(colo, scol, scToT))
                                    ' The list is full, so the new entry is inserted at its rank
                                    ' and the last entry of each list is dropped, keeping the size
                                    ' at MaxBlocAnalys. NbrOfBloc must be trimmed last: the three
                                    ' RemoveAt calls before it use its count after the insert,
                                    ' which is the shared last index. Removing it first would make
                                    ' the other lists lose their second-to-last item instead.
                                    ColOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    LinOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    TypOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                    NbrOfBloc.RemoveAt(NbrOfBloc.Count - 1)
                                End If
                            End If
                        End If
                    Next scToT
                Next scol
            Next colo
        End Sub
        '==============================================================================================================================
        Public Function Message_Blocage() As String
            ' Calcule un facteur de 0 à 100 , probablitilité davoir trouvé les blocages principaux, donc de ne pas pouvoir trouver une nouvelle solution.
            Dim Mess, MessB1, MessB2, MessB2Type As String
            Dim PC, NumBMax, TotalBloc, TotalBTyp, TotalBTypMp As Integer
            Dim Mp_Typ, Lst_Typ As New List(Of Integer)
            Dim Stc As Stc_Dgt
            Dim Maj_Typ As Boolean
            ' Utilisés pour trier la pile de blocages par taille décroissante dans le puzzle.
            '==========================================
            ' 1/ Classement des blocages par taille
            Call AnalyseBloc()
            '==========================================
            ' 2/ Bloc principal : Fichage de léchec principal ( Colonne, Ligne, Type échec ) en fonction de lanalyse précédente
            TotalBloc = 0
            MessB1 = ""

            '1/2.1. Message détaillé de chaque échec dans l'ordre décroissant
            For i As Integer = 0 To NbrOfBloc.Count - 1
                If NbrOfBloc(i) > 0 Then
                    MessB2 = Mess_TypBlocMen(TypOfBloc(i))
                    ' IdDgt_Lin maps the roster row to the index of the person in ClsDgt.lstDgt.
                    Stc = ClsDgt.lstDgt.Item(IdDgt_Lin(LinOfBloc(i)))
                    ' There is no division by zero here, because an entry exists only when its
                    ' count is above zero, which makes TotOfBloc positive. Assigning to an Integer
                    ' rounds the result. For example, 3 blocks out of 7 gives 42.857, shown as "43
                    ' %". Values under 10 get a leading zero, so 7 is shown as "07 %".
                    PC = NbrOfBloc(i) / TotOfBloc * 100
                    If PC = 0 Then
                        Mess = "0,. %  🚫 " & MessB2 & "  ➤  " & JrsPln(ColOfBloc(i)).ToString("ddd d MMM yyyy.") & Space(2) & Lbl_pour_Txt & Stc.PrenomDgt & Space(1) & Stc.NomDgt
                    Else
                        If PC < 10 Then
                            Mess = "0" & PC.ToString & " %  🚫 " & MessB2 & "  ➤  " & JrsPln(ColOfBloc(i)).ToString("ddd d MMM yyyy.") & Space(2) & Lbl_pour_Txt & Stc.PrenomDgt & Space(1) & Stc.NomDgt
                        Else
                            Mess = PC.ToString & " %  🚫 " & MessB2 & "  ➤  " & JrsPln(ColOfBloc(i)).ToString("ddd d MMM yyyy.") & Space(2) & Lbl_pour_Txt & Stc.PrenomDgt & Space(1) & Stc.NomDgt
                        End If
                    End If
                    TotalBloc += PC

                    Stc = Nothing

                    MessB1 &= vbCrLf & vbCrLf & Mess
                End If
            Next
            ' 1/2.2. Message de classement par catégorie des échecs, dans ordre décroissant
            TotalBTyp = 0
            ' Categories run from 0 to 12, the same as the third index of BlocOfSol.
            For catB = 0 To 12
                If CatOfBloc(catB) > 0 Then
                    TotalBTyp += CatOfBloc(catB)
                    Maj_Typ = False
                    ' Lst_Typ is kept in decreasing order of category totals, and Mp_Typ holds the
                    ' matching category number at the same index.
                    For i As Integer = 0 To Lst_Typ.Count - 1
                        If CatOfBloc(catB) > Lst_Typ.Item(i) Then
                            Lst_Typ.Insert(i, CatOfBloc(catB))
                            Mp_Typ.Insert(i, catB)
                            Maj_Typ = True
                            Exit For
                        End If
                    Next
                    If Maj_Typ = False Then
                        Lst_Typ.Add(CatOfBloc(catB))
                        Mp_Typ.Add(catB)
                    End If
                End If
            Next catB

            MessB2 = ""
            TotalBTypMp = 0
            ' The loop walks from the smallest category to the largest and prepends each line, so
            ' the final text reads largest first.
            For i As Integer = Mp_Typ.Count - 1 To 0 Step -1
                MessB2Type = Mess_TypBlocMen(Mp_Typ(i))
                ' Pour que la somme des % = 100 %
                If i > 0 Then
                    PC = Lst_Typ(i) / TotalBTyp * 100
                Else
                    ' The largest category takes whatever remains, so the category percentages
                    ' always add up to exactly 100. For example, three categories of 1 block each
                    ' give 33 and 33, and the largest gets 100 - 66 = 34.
                    PC = 100 - TotalBTypMp
                End If

                If PC = 0 Then
                    Mess = "0,. %  ⛔  " & MessB2Type
                Else
                    If PC < 10 Then
                        Mess = "0" & PC.ToString & " %  ⛔  " & MessB2Type
                    Else
                        Mess = PC.ToString & " %  ⛔  " & MessB2Type
                    End If
                End If

                If MessB2 <> "" Then
                    MessB2 = Mess & "." & vbCrLf & vbCrLf & MessB2
                Else
                    MessB2 = Mess
                End If
                TotalBTypMp += PC
            Next

            ' 1/2.4. Regroupement des infos des 2 blocages 
            If Mp_Typ.Count > 0 Then MessB1 = MessB1 & vbCrLf & vbCrLf & BlocClass_Txt & " :" & vbCrLf & vbCrLf & MessB2
            If TotOfBloc > 0 Then
                ' Il y aura toujours une seule réponse 
                If NumDeSolFound > 4 Then
                    MessB1 = BlocNonSignif_Txt & MessB1
                Else
                    ' Rounding each line can push the sum slightly over 100, so the total is
                    ' capped.
                    If TotalBloc > 100 Then TotalBloc = 100
                    MessB1 = BlocRapport_Txt & " : " & TotalBloc.ToString & " " & TotBlocRapport_Txt & MessB1
                End If
            Else
                MessB1 = NoBloc_Txt
            End If
            Return MessB1
        End Function
        '==================================================== INFORMATION EN COURS DE CALCUL OU ARRET DU CALCUL (CASE COCHEE) DE LA RECHERCHE D'UN BLOC =======================
        Public Function Message_Attente() As String
            Dim PC As Integer
            Dim Mess_Ch As String = ""
            Dim Mess_C As String = ""
            Dim Mess_S As String = ""
            Dim Mess_J As String = ""
            ' Description de ce potentiel sol interrompu avant la fin de l'analyse :
            ' Arreter le temps
            ChronoAllStop()
            ' Message_EndQuest reads Interrupt and then includes the goal-reached percentage.
            Interrupt = True
            ' Première colonne examinée ( sert à suivre lévolution )
            PC = DernKoall
            ' Réel en cours;
            Call Calcul_AtteintItés()
            ' Temps passé à la recherche de la solution risquée , en cours
            Mess_Ch = Mess_Progression_à_Txt & ChronoAllResult() & " . "
            ' Taux datteinte des buts, depuis le début 
            If My_Settings_ModeDeepA = False Then Mess_C = Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"
            ' Solution en cours;
            If NumDeSolRet = 0 Then PC = NivDeProf - 1
            ' When NivDeProf is 0, PC may be -1, so no date is looked up and a placeholder is
            ' shown instead.
            If NivDeProf > 0 Then
                Mess_J = Mess_Période_examinée_Txt & JrsPln(PC).ToString("ddd d MMM yyyy.")
            Else
                Mess_J = Mess_Période_examinée_Txt & " ../.."
            End If
            ' Solution en cours;
            If NumDeSolFound > 1 Then
                Mess_S = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                Mess_S = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If

            If My_Settings_ModeDeepA = True Then
                If OptAnalyseBlocAll = True Then
                    Message_Attente = Mess_Ch & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & Space(1)
                Else
                    Message_Attente = Mess_Ch & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S & vbCrLf & Space(1)
                End If
            Else
                If OptAnalyseBlocAll = True Then
                    Message_Attente = Mess_Ch & vbCrLf & vbCrLf & Mess_C & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S & vbCrLf & vbCrLf & Message_Blocage() & vbCrLf & Space(1)
                Else
                    Message_Attente = Mess_Ch & vbCrLf & vbCrLf & Mess_C & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S & vbCrLf & Space(1)
                End If
            End If
        End Function
        '==================================================== INFORMATION EN COURS DE CALCUL OU ARRET DU CALCUL (CASE COCHEE) DE LA PREPARATION DU PUZZLE =======================
        Public Function Message_InfoPrepa() As String
            Dim Mess_analys As String = ""
            Dim Mess_limit As String = ""
            Dim Mess_ChT As String = ""
            Dim Mess_T As String = ""

            ' Arreter le temps
            ChronoAllStop()
            ChronoAllReStart()
            ' Information sur la colonne de jour analysée courant ( sert à suivre lévolution )
            Mess_analys = Mess_Colonne_Analys_Txt & JrsPln(KollAnalys).ToString("dddd dd MMMM yyyy.")
            ' Information sur la limite de combinaison par koall autorisée ( nest pas atteinte )
            Mess_limit = Mess_LimPourAnalys_Txt & LimDeCombParKoll & Mess_CombiParkoll_Txt
            ' Temps passé à la préparation du puzzle depuis son début jusqu'à l'instant précédent demande dinterruption demandé
            ' , en cours
            Mess_ChT = Mess_Progression_à_Txt & ChronoAllResult()
            ' Nbr de combi de la colonne à analyser au moment de linterruption
            Mess_T = Mess_Combi_Analys_Txt & CombiFound & ".      ( " & Math.Round(CombiFound * 100 / LimDeCombParKoll) & Mess_Pourcent_DeLaLim_Txt & " )"

            Message_InfoPrepa = Mess_analys & vbCrLf & vbCrLf & Mess_limit & vbCrLf & vbCrLf & Mess_ChT & vbCrLf & vbCrLf & Mess_T

        End Function
        '==================================================== INFORMATION APRES ARRET VOLONTAIRE =======================================================================================
        Public Function Message_StopCombi(Col As Integer) As String
            Dim Mess_analys As String = ""
            Dim Mess_T As String = ""
            Dim Mess_ChT As String = Mess_Recherche_Start_Text
            ' Information sur la colonne de jour analysée courant ( sert à suivre lévolution )
            Mess_analys = Mess_Colonne_Analys_Txt & JrsPln(Col).ToString("dddd dd MMMM yyyy.")
            ' Nbr de combi de la colonne à analyser au moment de linterruption
            Mess_T = Mess_Combi_Analys_Txt & CombiFound & "."
            Message_StopCombi = Mess_analys & vbCrLf & vbCrLf & Mess_T & vbCrLf & vbCrLf & Mess_ChT

        End Function
        '==================================================== INFORMATION AVANT RECHERCHE DES SOLS =============================================================================
        Public Function Message_InfoQuest() As String
            Dim PC As Integer
            Dim Mess_C As String = ""
            Dim Mess_J As String = ""
            Dim Mess_S As String = ""
            Dim Mess_ChT As String = ""
            ' pourquoi une seule réponse ( Recherche immédiate )
            ' Taux datteinte des buts, depuis le début 
            If My_Settings_ModeDeepA = False Then
                ' A value above 100 is shown as " ... ? " instead of a percentage.
                If AtteintItés > 100 Then Mess_C = Mess_Rech_réal_à_Txt & " ... ? " Else Mess_C = Mess_Rech_réal_à_Txt & AtteintItés.ToString & " %"
            End If
            '1ere Solution en cours;
            PC = DernKoall
            If NumDeSolFound = 0 Then
                ' The column is clamped to PremKoall, so the lookup in JrsPln never goes below the
                ' first planned day.
                If NivDeProf > PremKoall Then
                    PC = NivDeProf - 1
                Else
                    PC = PremKoall
                End If
            End If
            If NivDeProf > 0 Then
                Mess_J = Mess_Période_examinée_Txt & JrsPln(PC).ToString("ddd d MMM yyyy.")
            Else
                Mess_J = Mess_Période_examinée_Txt & " ../.."
            End If
            '2eme Solution en cours;
            If NumDeSolFound > 1 Then
                Mess_S = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                Mess_S = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If
            ' Temps passé à la préparation du puzzle depuis son début jusqu'à la fin de l'analyse
            ChronoAllStop()
            ChronoAllReStart()
            Mess_ChT = Mess_Progression_à_Txt & ChronoAllResult()

            ' Le message final au clic de lutilisateur
            ' Ajout du message de fin : lanalyse est terminée.
            If My_Settings_ModeDeepA = True Then
                If OptAnalyseBlocAll = True Then
                    Message_InfoQuest = Mess_ChT & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S & vbCrLf & vbCrLf & Message_Blocage()
                Else
                    Message_InfoQuest = Mess_ChT & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S
                End If
            Else
                If OptAnalyseBlocAll = True Then
                    Message_InfoQuest = Mess_ChT & vbCrLf & vbCrLf & Mess_C & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S & vbCrLf & vbCrLf & Message_Blocage()
                Else
                    Message_InfoQuest = Mess_ChT & vbCrLf & vbCrLf & Mess_C & vbCrLf & vbCrLf & Mess_J & vbCrLf & vbCrLf & Mess_S
                End If
            End If

        End Function
        '==================================================== INFORMATION APRES RECHERCHE DES SOLS =====================================================================================
        Public Function Message_EndQuest() As String
            Dim PC As Integer
            ' Description du temps mis a la recherche de la solution supplémentaire
            Dim Mess_ChT As String = ""
            Dim Mess_I As String = ""
            Dim Mess_T As String = ""
            Dim Mess_J As String = ""
            Dim Mess_S As String = ""

            ' Arreter le temps
            If StopReChe = False Then ChronoAllStop()

            ' Temps passé à la recherche de la solution supplémentaire depuis son début jusqu'à la fin de l'analyse , , en cours
            If My_Settings_ModeDeepA = True Then
                Mess_ChT = RESULTAT_Txt & ChronoAllResult()
            Else
                ' The search counts as incomplete if the user stopped it or if the preparation was
                ' shortened.
                If StopReChe = True Or PrepAbrege = True Then
                    Mess_ChT = RECHERCHE_INCOMPLETE_Txt
                Else
                    Mess_ChT = RECHERCHE_COMPLETE_Txt
                End If
                If Interrupt = True Or StopReChe = True Then
                    ' Taux datteinte des buts, depuis le début 
                    If AtteintItés > 100 Then
                        Mess_I = Space(2) & Mess_Réalisée_en_Txt
                    Else
                        Mess_I = Space(2) & "( " & AtteintItés.ToString & " % ). " & Mess_Réalisée_en_Txt
                    End If
                Else
                    Mess_I = Mess_Réalisée_en_Txt
                End If
                Mess_T = ChronoAllResult() & Space(3)

                ' dernière colonne examinée ( sert à vérifier qu'on a bien aboutit  )
                PC = DernKoall
                ' This uses the same rule as Message_InfoQuest, but keyed on NumDeSolRet instead
                ' of NumDeSolFound.
                If NumDeSolRet = 0 Then
                    If NivDeProf > PremKoall Then
                        PC = NivDeProf - 1
                    Else
                        PC = PremKoall
                    End If
                End If
                If NivDeProf > 0 Then
                    Mess_J = Mess_jusquau_Txt & JrsPln(PC).ToString("ddd d MMM yyyy")
                Else
                    Mess_J = Mess_jusquau_Txt & Space(2) & ".. /.. /.."
                End If
            End If

            ' Solution en cours;
            If NumDeSolFound > 1 Then
                Mess_S = NumDeSolFound.ToString & Mess_Solutions_trouvées_Txt
            Else
                Mess_S = NumDeSolFound.ToString & Mess_Solution_trouvée_Txt
            End If

            If My_Settings_ModeDeepA = True Then
                Return Mess_ChT & Space(7) & "➩" & Space(4) & Mess_S
            Else
                Return Mess_ChT & Mess_I & Mess_T & Mess_J & Space(3) & ":" & Space(2) & Mess_S
            End If
        End Function


        Public Sub Montrer_InfoProg()
            ' Stopper le compteur 
            ' Relancer le compteur

            If Phase_II = True Then
                ' OptAnalyseBlocAll is forced on only while the message is built, so
                ' Message_InfoQuest includes the block analysis. It is then set back to False
                ' whatever it was before.
                OptAnalyseBlocAll = True
                ' This gives the screen time to draw the rosters before the dialog covers them.
                ChronAttendre(1)    ' permet de laisser le tps à l'écran d'afficher correctement les garnisons
                ChronoAllStop()
                ChronoAllReStart()
                ' Affiche l'analyse sur un fond vert
                If My_Settings_ModeDeepA = False Then Call Calcul_AtteintItés()
                MonDial_BigOk("", Message_InfoQuest(), "", Ico_Cerveau)
                OptAnalyseBlocAll = False
            Else
                ' Construit la fenêtre du message de fin de préparation avant la recherche des solutions
                MonDial_BigOk(Titre_InfoPrepa_Txt, Message_InfoPrepa(), AnalysAbrégée_Txt, Ico_Prépa)
            End If
            Call INIT_MaxElapsed()


        End Sub
        Public Function EstGnt_Primaire(col As Integer) As Boolean
            ' Primary IDs are 0 to 6 inclusive, and any negative ID counts as not primary.
            Return IdGnt_Col(col) >= 0 And IdGnt_Col(col) <= 6
        End Function
        Public Function ExistDansLstDep(ByRef LstDep As List(Of Stc_Aff), ByRef MaDep As Stc_Aff) As Boolean
            For Each Dep_Dif In LstDep
                ' Two entries match when Active is equal and Chemin is equal after trimming spaces
                ' at both ends. The comparison is case-sensitive.
                If Dep_Dif.Active = MaDep.Active And Dep_Dif.Chemin.Trim(" ") = MaDep.Chemin.Trim(" ") Then Return True
            Next
            Return False
        End Function

        '==============================================================================================================================
        ' EXCEL : Affichage dans la feuille Excel du calendrier avec la possibilité de voir 40 gnts de travail de la même période
        '==============================================================================================================================
        Private Sub Ouvrir_ProgressBar_PourExcel()
            ' An existing bar is reused and only resized and placed again.
            If BarreProAll Is Nothing Then
                BarreProAll = New Form_Pro
                BarreProAll.MdiParent = FormParent
            End If
            With BarreProAll
                ' The bar is one third of the parent's width and sits in the middle third at the
                ' top. For example, a parent 1200 wide gives a bar 400 wide at x = 400.
                .Size = New System.Drawing.Size(FormParent.Size.Width \ 3, Hau_FormPro)
                .Location = New Point(FormParent.Size.Width \ 3, 0)
                .Text = "  " & Création_Excel_txt
                .ProBar.Location = New System.Drawing.Point(6, 5)
                .ProBar.Size = New System.Drawing.Size(.Size.Width - Ecar_ProBar - 20, BarreProAll.Size.Height \ 4)
                .TopMost = True
                .Show()
                .Refresh()
            End With

        End Sub
        Private Sub Fermer_ProgressBar_PourExcel()
            If BarreProAll Is Nothing = False Then
                BarreProAll.Close()
                ' Close disposes a form shown without a modal call, so the field is cleared. The
                ' next Ouvrir_ProgressBar_PourExcel then builds a new form.
                BarreProAll = Nothing
            End If
        End Sub

        Private Sub Créer_CelNom(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            Dim MonAffExc As Object
            Dim Pre, Nom As String

            ' Each person takes two sheet rows, starting at PreLinExc_PourAll: the name on row
            ' PreLinExc_PourAll + 2*Lin and the deviation just below it. For example, with a start
            ' of 5, Lin 2 uses rows 9 and 10.
            MonAffExc = RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, 1)
            ' Reinforcement rows get their own colours, so they stand out from regular staff.
            If DgtRen(Lin) = True Then
                MonAffExc.interior.color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                MonAffExc.font.color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            Else
                MonAffExc.interior.color = QlsClr.ThèmEnCours.BCoulFormANTBttnNom
                MonAffExc.font.color = QlsClr.ThèmEnCours.FCoulFormANTBttnNom
            End If
            ' The text format is set before the value is written, so Excel keeps the content as
            ' text instead of converting it.
            MonAffExc.NumberFormat = "@"
            MonAffExc.font.size = 7 + AjustFontExcel
            ' A line style of 1 draws a continuous border.
            MonAffExc.borders.lineStyle = 1

            MonAffExc.HorizontalAlignment = 3
            MonAffExc.VerticalAlignment = 2

            MonAffExc = Nothing

            ' Only the first letter of the first name is used; an empty first name gives none.
            Pre = Microsoft.VisualBasic.Strings.Left(ClsDgt.lstDgt.Item(IdDgt_Lin(Lin)).PrenomDgt, 1)
            Nom = ClsDgt.lstDgt.Item(IdDgt_Lin(Lin)).NomDgt
            ' Names longer than 20 characters are cut to 20.
            If Nom.Length > 20 Then
                Nom = Nom.Substring(0, 20)
            End If
            RefAppExcel.Cells(PreLinExc_PourAll + 2 * Lin, 1) = Pre & ". " & Nom

        End Sub

        Private Sub Créer_CelCpt_Ecarts(Lin As Integer, ByRef RefAppExcel As Excel.Application)
            Dim MonAffExc As Object
            ' Cellule Ecart par ligne
            MonAffExc = RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * Lin, 1)
            MonAffExc.NumberFormat = "@"
            MonAffExc.font.size = 8 + AjustFontExcel
            MonAffExc.HorizontalAlignment = 3
            MonAffExc.VerticalAlignment = 2

            ' The reinforcement colour takes priority over the Zérotage colour.
            If DgtRen(Lin) = True Then
                MonAffExc.interior.Color = QlsClr.ThèmEnCours.BCoulFormANTRenfort
                MonAffExc.Font.Color = QlsClr.ThèmEnCours.FCoulFormANTRenfort
            ElseIf Zérotage Then
                MonAffExc.interior.Color = QlsClr.ThèmEnCours.BCoulFormANTEcarDeVis
                MonAffExc.Font.Color = QlsClr.ThèmEnCours.FCoulFormANTEcarDeVis
            Else
                MonAffExc.interior.Color = QlsClr.ThèmEnCours.BCoulFormATTLblCptAtt
                MonAffExc.Font.Color = QlsClr.ThèmEnCours.FCoulFormATTLblCptAtt
            End If
            MonAffExc = Nothing

            If Zérotage Then
                RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * Lin, 1) =
                    Excel_Ecart_Rel_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))
            Else
                RefAppExcel.Cells(PreLinExc_PourAll + 1 + 2 * Lin, 1) =
                    Excel_Ecart_Txt & " =  " & MnsEnString(-EcarDe_VisOtt(Lin))
            End If
        End Sub

        Private Sub Creer_CelEcarTotal(ByRef RefAppExcel As Excel.Application)
            Dim MonAffExc As Object
            ' With no one in the roster there is no total row.
            If LiDAllMax > 0 Then
                ' Construction de la cellule de L'Ecart total
                MonAffExc = RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, 1)
                MonAffExc.NumberFormat = "@"
                MonAffExc.font.size = 8 + AjustFontExcel
                ' Barres de contour général
                MonAffExc.borders.lineStyle = 1

                MonAffExc.HorizontalAlignment = 3
                MonAffExc.VerticalAlignment = 2
                MonAffExc.font.bold = True
                MonAffExc = Nothing

                ' Lbl_EcarTot is written as it is stored. It must already hold the formatted
                ' minimum sum of deviations.
                RefAppExcel.Cells(PreLinExc_PourAll + 2 * LiDAllMax, 1) = " " & COMForm_Total_Txt & " =  " & Lbl_EcarTot
            End If
        End Sub
#End Region

    End Class
End Module
