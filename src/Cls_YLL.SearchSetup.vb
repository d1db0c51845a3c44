' Runs a depth-first backtracking search that fills the columns PremKoyll to DernKoyll one at a
' time. Each column's candidates come either from the prepared lists in DesKol (the non-deep
' routines) or from KolQuestDeep (the deep routines). Each candidate is turned into a Stc_Lgr and
' placed with Koltiner, and its quota or availability counters are raised before the recursive
' call and lowered after it. Once the column index passes DernKoyll, a full assignment is scored
' by CalculEcarDeVisOtt and stored if it is acceptable. MisEnKoll must fill DesKol before the
' non-deep searches start. The helper routines rebuild the per-column PrsPln and PrsTry lists,
' compute quota bounds, check weekly-hour limits and turn the SolRetEnTout and SolRetAtteint
' counters into a progress percentage.
Imports System.ComponentModel
Imports System.Math

Partial Module OBase

    Partial Public Class Cls_YLL


#Region "METHODES PUBLIQUES +++++++++++++++++++++++++++++++++"

#Region "RECHERCHE DE SOLUTION"

        Private Sub ArboriKol_LIT(ByVal Koll As Integer)
            ' Both statements after the second Then belong to the inner If, so StopReChe is raised
            ' only when CTRL_ALT() is true and ModAll is false. Every level checks StopReChe on
            ' entry, so the whole recursion unwinds.
            If CTRL_ALT() Then If Not ModAll Then Arrêt_Forcé = True : StopReChe = True
            If StopReChe Then Exit Sub

            ' Passing DernKoyll means every searched column now holds a candidate, so this call is
            ' a leaf.
            If Koll > DernKoyll Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerSol()
                    ' Exit Sub leaves only this leaf frame. The parent loops carry on, and each
                    ' new call checks StopReChe first.
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartY = True
                End If
            Else
                ' Records the deepest column reached and may report progress before this column's
                ' candidates are tried.
                De_Profondum_Circumspectis(Koll)

                Dim Liste_LstLgr As New List(Of Stc_Lgr)

                ' Only the combinations of DesKol(Koll) that TouKol_LIT accepts are kept. Each
                ' list of integers is copied position by position into a new Stc_Lgr.
                For iv As Integer = 0 To DesKol(Koll).Count - 1
                    If TouKol_LIT(Koll, DesKol(Koll)(iv)) Then
                        Dim New_MatLgr As New Stc_Lgr
                        New_MatLgr.Init(LiDYllMax - 1)
                        For ja As Integer = 0 To DesKol(Koll)(iv).Count - 1
                            New_MatLgr.IniVal(ja, DesKol(Koll)(iv)(ja))
                        Next
                        Liste_LstLgr.Add(New_MatLgr)
                    End If
                Next
                If Liste_LstLgr.Count > 0 Then
                    ' The indices are relative to PremKoyll, so entry 0 is the first searched
                    ' column. Calcul_AtteintItés multiplies these counts to get the size of the
                    ' tree.
                    SolRetEnTout(Koll - PremKoyll) = Liste_LstLgr.Count
                    For ig As Integer = 0 To Liste_LstLgr.Count - 1
                        ' Because of the +1, working on the second of three candidates stores 2.
                        ' Actu_AtteintItés then counts 2-1 = 1 finished sibling subtree.
                        SolRetAtteint(Koll - PremKoyll) = ig + 1 ' +1 pour être compatible avec le fait qu'il faut < à pour sortir de load
                        Koltiner(Koll, Liste_LstLgr(ig))
                        ' IncStatOfTask before the recursive call and DecStatOfTask after it form
                        ' a pair, so the quota statistics return to their state before this
                        ' candidate.
                        If RespectQuotas Then IncStatOfTask(Liste_LstLgr(ig))
                        ArboriKol_LIT(Koll + 1)
                        If RespectQuotas Then DecStatOfTask(Liste_LstLgr(ig))
                    Next

                    'evite les réaffichages successifs sur le résultat de cette tache
                    For kl As Integer = 0 To LiDYllMax - 1
                        ' After every candidate of this column has been tried, its free cells are
                        ' set back to Id_TouVa, so the last candidate tried is not left in the
                        ' column.
                        With LLcPln(Koll, kl)
                            If .LLibre Then .IdTask = ClsVac.Id_TouVa
                        End With
                    Next

                End If

            End If

        End Sub

        ''' <summary>
        ''' Works like ArboriKol_LIT, with these differences: it also stops once FullDeep is set, it
        ''' gets candidates fresh from KolQuestDeep without a TouKol filter, it keeps no
        ''' SolRetEnTout counts, and it clears the column after each candidate.
        ''' </summary>
        Private Sub ArboriKolDeep_LIT(ByVal Koll As Integer)
            If CTRL_ALT() Then If Not ModAll Then Arrêt_Forcé = True : StopReChe = True
            If StopReChe Or FullDeep Then Exit Sub

            If Koll > DernKoyll Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerDeepSol()
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartY = True

                    ' Reports progress as found solutions against the maximum requested. For
                    ' example, NumDeSolRet 5 with My_Settings_MaxSolRet 20 reports 25.
                    TacheDeFond.ReportProgress(CInt(NumDeSolRet * 100 / My_Settings_MaxSolRet))
                End If
            Else
                De_ProfondumDeep_Circumspectis(Koll)
                ' When the restart interval is positive and the elapsed time has passed
                ' StartRelance, the next deadline is set and FullDeep is raised. For example, with
                ' an interval of 2000 and 5100 ms elapsed, the next deadline is 7100. Every deeper
                ' or later call then returns at its first check.
                If My_Settings_RelanceY > 0 Then
                    If ChronoYllQuest.ElapsedMilliseconds > StartRelance Then
                        StartRelance = ChronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
                        FullDeep = True
                    End If
                End If

                Dim LstLstLin As New List(Of List(Of Integer))
                Dim New_ListLgr As New List(Of Stc_Lgr)
                ' KolQuestDeep fills LstLstLin with this column's candidate line lists.
                KolQuestDeep(Koll, LstLstLin)


                For kf As Integer = 0 To LstLstLin.Count - 1
                    Dim New_MatLgr As New Stc_Lgr
                    New_MatLgr.Init(LiDYllMax - 1)
                    For jk As Integer = 0 To LstLstLin(kf).Count - 1
                        New_MatLgr.IniVal(jk, LstLstLin(kf)(jk))
                    Next
                    New_ListLgr.Add(New_MatLgr)
                Next
                LstLstLin.Clear()

                If New_ListLgr.Count > 0 Then
                    For om As Integer = 0 To New_ListLgr.Count - 1
                        Koltiner(Koll, New_ListLgr(om))
                        If RespectQuotas Then IncStatOfTask(New_ListLgr(om))
                        ArboriKolDeep_LIT(Koll + 1)
                        If RespectQuotas Then DecStatOfTask(New_ListLgr(om))

                        'evite les réaffichages successifs sur le résultat de cette tache
                        For kl As Integer = 0 To LiDYllMax - 1
                            ' Unlike the non-deep routine, the free cells are cleared after each
                            ' candidate, before the next one is placed.
                            With LLcPln(Koll, kl)
                                If .LLibre Then .IdTask = ClsVac.Id_TouVa
                            End With
                        Next

                    Next

                End If

            End If

        End Sub

        ''' <summary>
        ''' Works like ArboriKol_LIT, but the candidates accepted by TouKol_VAD are tried in
        ''' increasing order of their TouKolLimateur score. DecVacDis and IncVacDis also bracket
        ''' each recursive call.
        ''' </summary>
        Private Sub ArboriKol_VAD(ByVal Koll As Integer)
            If CTRL_ALT() Then If Not ModAll Then Arrêt_Forcé = True : StopReChe = True
            If StopReChe Then Exit Sub

            If Koll > DernKoyll Then
                CalculEcarDeVisOtt()

                If Ecartceptable Then
                    StockerSol()
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartY = True
                End If
            Else

                De_Profondum_Circumspectis(Koll)

                Dim Liste_PrioLgr As New List(Of Stc_Lgr)
                Dim Prio_CritereHorr As New List(Of Single)

                Dim CritHorr As Single
                Dim IndexItégtPrio As Integer

                For iv As Integer = 0 To DesKol(Koll).Count - 1

                    If TouKol_VAD(Koll, DesKol(Koll)(iv)) Then

                        Dim AjoutLgr As New Stc_Lgr

                        'conversion ici et insertion en liste triée par critère croissant
                        AjoutLgr.Init(LiDYllMax - 1)
                        For ja As Integer = 0 To DesKol(Koll)(iv).Count - 1
                            AjoutLgr.IniVal(ja, DesKol(Koll)(iv)(ja))
                        Next

                        ' The score used for ordering is computed on the converted Stc_Lgr.
                        CritHorr = TouKolLimateur(Koll, AjoutLgr)

                        ' The candidate goes before the first stored score that is strictly
                        ' greater, so equal scores keep their arrival order. For example, with
                        ' scores [1.0, 2.5], a new 2.0 goes in at index 1, while a new 2.5 is
                        ' appended. The two lists are always changed together, so they stay
                        ' aligned.
                        IndexItégtPrio = -1
                        For te As Integer = 0 To Prio_CritereHorr.Count - 1
                            If CritHorr < Prio_CritereHorr(te) Then
                                IndexItégtPrio = te : Exit For
                            End If
                        Next
                        If IndexItégtPrio > -1 Then
                            Liste_PrioLgr.Insert(IndexItégtPrio, AjoutLgr)
                            Prio_CritereHorr.Insert(IndexItégtPrio, CritHorr)
                        Else
                            Liste_PrioLgr.Add(AjoutLgr)
                            Prio_CritereHorr.Add(CritHorr)
                        End If

                    End If
                Next
                If Liste_PrioLgr.Count > 0 Then
                    SolRetEnTout(Koll - PremKoyll) = Liste_PrioLgr.Count
                    For ig As Integer = 0 To Liste_PrioLgr.Count - 1
                        SolRetAtteint(Koll - PremKoyll) = ig + 1 ' +1 pour être compatible avec le fait qu'il faut < à pour sortir de load
                        Koltiner(Koll, Liste_PrioLgr(ig))
                        ' DecVacDis here and IncVacDis after the recursive call form a pair, so
                        ' the availability counters are restored before the next candidate.
                        DecVacDis(Liste_PrioLgr(ig))
                        If RespectQuotas Then
                            IncStatOfTask(Liste_PrioLgr(ig))
                        End If

                        ArboriKol_VAD(Koll + 1)
                        IncVacDis(Liste_PrioLgr(ig))
                        If RespectQuotas Then
                            DecStatOfTask(Liste_PrioLgr(ig))
                        End If

                    Next

                    ' Same cleanup as in ArboriKol_LIT: once every candidate has been tried, the
                    ' free cells of this column are reset.
                    For kl As Integer = 0 To LiDYllMax - 1
                        With LLcPln(Koll, kl)
                            If .LLibre Then .IdTask = ClsVac.Id_TouVa
                        End With
                    Next

                End If

            End If

        End Sub

        ''' <summary>
        ''' The deep search of ArboriKolDeep_LIT, with the DecVacDis and IncVacDis pair of the VAD
        ''' variant added around each recursive call.
        ''' </summary>
        Private Sub ArboriKolDeep_VAD(ByVal Koll As Integer)
            If CTRL_ALT() Then If Not ModAll Then Arrêt_Forcé = True : StopReChe = True
            If StopReChe Or FullDeep Then Exit Sub

            If Koll > DernKoyll Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerDeepSol()
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartY = True
                    TacheDeFond.ReportProgress(CInt(NumDeSolRet * 100 / My_Settings_MaxSolRet))

                End If
            Else

                De_ProfondumDeep_Circumspectis(Koll)

                If My_Settings_RelanceY > 0 Then
                    If ChronoYllQuest.ElapsedMilliseconds > StartRelance Then
                        StartRelance = ChronoYllQuest.ElapsedMilliseconds + My_Settings_RelanceY
                        FullDeep = True
                    End If
                End If

                Dim LstLstLin As New List(Of List(Of Integer))
                Dim New_ListLgr As New List(Of Stc_Lgr)
                KolQuestDeep(Koll, LstLstLin)

                For kf As Integer = 0 To LstLstLin.Count - 1
                    Dim New_MatLgr As New Stc_Lgr
                    New_MatLgr.Init(LiDYllMax - 1)
                    For jk As Integer = 0 To LstLstLin(kf).Count - 1
                        New_MatLgr.IniVal(jk, LstLstLin(kf)(jk))
                    Next
                    New_ListLgr.Add(New_MatLgr)
                Next
                LstLstLin.Clear()

                If New_ListLgr.Count > 0 Then
                    For om As Integer = 0 To New_ListLgr.Count - 1
                        Koltiner(Koll, New_ListLgr(om))
                        DecVacDis(New_ListLgr(om))

                        If RespectQuotas Then
                            IncStatOfTask(New_ListLgr(om))
                        End If

                        ArboriKolDeep_VAD(Koll + 1)
                        IncVacDis(New_ListLgr(om))

                        If RespectQuotas Then
                            DecStatOfTask(New_ListLgr(om))
                        End If

                        'evite les réaffichages successifs sur le résultat de cette tache
                        For kl As Integer = 0 To LiDYllMax - 1
                            With LLcPln(Koll, kl)
                                If .LLibre Then .IdTask = ClsVac.Id_TouVa
                            End With
                        Next

                    Next

                End If

            End If
        End Sub


#End Region

#Region "DIVERS"

        ''' <summary>
        ''' Looks at the required names of the column ClsByc.DerColOtt and returns True at the first
        ''' one that is found in lstVac and has HTReport above zero.
        ''' </summary>
        Public Function HReportExist() As Boolean
            Dim Lin As Integer

            With ClsVac
                ' An index of -1 from Index_LstVac is treated as not found and skipped.
                For a As Integer = 0 To ClsGnt.lstGnt(IdGnt_Col(ClsByc.DerColOtt)).NbrDeReq - 1
                    Lin = .Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(ClsByc.DerColOtt)).PrsReq(a).NomReq)
                    If Lin > -1 Then If .lstVac(Lin).HTReport > 0 Then Return True
                Next
            End With

            Return False

        End Function

        ''' <summary>
        ''' Rebuilds PrsPln(Col) with one lstVac index per requirement of the column, keeping
        ''' duplicates. MAJ_PrsPln then strikes out the requirements already met.
        ''' </summary>
        Public Sub INIT_PrsPln(ByVal Col As Integer)
            PrsPln(Col).Clear()
            With ClsGnt.lstGnt(IdGnt_Col(Col))
                For cn As Integer = 0 To .NbrDeReq - 1
                    PrsPln(Col).Add(ClsVac.Index_LstVac(.PrsReq(cn).NomReq))
                Next
            End With
        End Sub

        ''' <summary>
        ''' For each searched column, adds the Requis of the first VacPrs entry up to RangDerAct
        ''' that matches IdApt. The GoTo skips the rest of that column, so each column counts at
        ''' most once. For example, Requis 1 in three columns gives 3.
        ''' </summary>
        Public Function TheoQuotaMax(ByVal IdApt As Integer) As Integer
            Dim VarTps As Integer = 0
            With ClsVac
                For ic As Integer = PremKoyll To DernKoyll
                    For c As Integer = 0 To .RangDerAct
                        If IdApt = .Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(ic)).VacPrs(c).NomPrs) Then
                            VarTps += ClsGnt.lstGnt(IdGnt_Col(ic)).VacPrs(c).Requis
                            GoTo SuivantnextIcxr
                        End If
                    Next
SuivantnextIcxr:
                Next
            End With
            Return VarTps
        End Function

        ''' <summary>
        ''' Like TheoQuotaMax, but each matching flexible (ModYVoW) column also subtracts its
        ''' FacultatiMax. The running total may go negative and is only clamped to 0 at the end. For
        ''' example, 1 + (1 - 2) gives 0.
        ''' </summary>
        Public Function TheoQuotaMin(ByVal IdApt As Integer) As Integer
            Dim VarTps As Integer = 0
            Dim ind As Integer
            With ClsVac
                For ic As Integer = PremKoyll To DernKoyll
                    ind = -1
                    For c As Integer = 0 To .RangDerAct
                        If IdApt = .Index_LstVac(ClsGnt.lstGnt(IdGnt_Col(ic)).VacPrs(c).NomPrs) Then
                            VarTps += ClsGnt.lstGnt(IdGnt_Col(ic)).VacPrs(c).Requis : ind = c
                            GoTo SuivantnextIcxr
                        End If
                    Next
SuivantnextIcxr:
                    ' Because ind is reset to -1 for every column, the subtraction applies only to
                    ' columns where a match was found.
                    If ind > -1 And ClsGnt.lstGnt(IdGnt_Col(ic)).ModYVoW Then VarTps -= ClsGnt.lstGnt(IdGnt_Col(ic)).FacultatiMax
                Next
            End With
            If VarTps < 0 Then VarTps = 0
            Return VarTps
        End Function

        ''' <summary>
        ''' Does the same for PrsTry what INIT_PrsPln does for PrsPln.
        ''' </summary>
        Public Sub INIT_PrsTry(ByVal Col As Integer)
            PrsTry(Col).Clear()
            With ClsGnt.lstGnt(IdGnt_Col(Col))
                For cn As Integer = 0 To .NbrDeReq - 1
                    PrsTry(Col).Add(ClsVac.Index_LstVac(.PrsReq(cn).NomReq))
                Next
            End With
        End Sub

        ''' <summary>
        ''' For each planned line holding a real task, one matching occurrence is removed from
        ''' PrsPln(Col). A task index outside lstVac, a task not required by the column, or a task
        ''' with no occurrence left is reset to Id_TouVa. For example, with requirements [4,4,7] and
        ''' cells 4,4,4, the list ends as [7] and the third cell is cleared.
        ''' </summary>
        Public Sub MAJ_PrsPln(ByVal Col As Integer)
            For ri As Integer = 0 To LiDYllMax - 1
                With LLcPln(Col, ri)
                    If .Planif And Not .IdTask = ClsVac.Id_TouVa Then
                        If .IdTask < ClsVac.lstVac.Count Then
                            If ClsGnt.lstGnt(IdGnt_Col(Col)).PrsEstReq(ClsVac.lstVac(.IdTask).NomVac) Then
                                If Not PrsPln(Col).Remove(.IdTask) Then .IdTask = ClsVac.Id_TouVa
                            Else
                                .IdTask = ClsVac.Id_TouVa
                            End If
                        Else
                            .IdTask = ClsVac.Id_TouVa
                        End If
                    End If
                End With
            Next
        End Sub

        ''' <summary>
        ''' Removes from PrsTry(Col) the tasks that SolTry holds in this column. List.Remove ignores
        ''' values that are absent, and no cell is changed.
        ''' </summary>
        Public Sub MAJ_PrsTry(ByVal Col As Integer)
            For cr As Integer = 0 To LiDYllMax - 1
                With SolTry
                    If Not .KolPln(Col, cr) = ClsVac.Id_TouVa Then PrsTry(Col).Remove(.KolPln(Col, cr))
                End With
            Next
        End Sub

        ''' <summary>
        ''' Only updates the lists. Each list is expected to have been set up by INIT_PrsPln
        ''' beforehand.
        ''' </summary>
        Private Sub MAJAll_PrsPln(ByVal premCol As Integer, ByVal dernCol As Integer)
            For im As Integer = premCol To dernCol
                MAJ_PrsPln(im)
            Next
        End Sub

        ''' <summary>
        ''' INIT_PrsPln has to run first, because MAJ_PrsPln only removes entries from the list it
        ''' builds.
        ''' </summary>
        Public Sub ACTU_PrsPln(ByVal Col As Integer)
            INIT_PrsPln(Col)
            MAJ_PrsPln(Col)
        End Sub

        Public Sub ACTUALL_PrsPln(ByVal premCol As Integer, ByVal dernCol As Integer)
            For im As Integer = premCol To dernCol
                ACTU_PrsPln(im)
            Next
        End Sub

        Public Sub ACTUALL_Prstry(ByVal premCol As Integer, ByVal dernCol As Integer)
            For im As Integer = premCol To dernCol
                INIT_PrsTry(im)
                MAJ_PrsTry(im)
            Next
        End Sub

        ''' <summary>
        ''' Returns True if any searched column is flexible. FlexInOneHasChanged compares this
        ''' result with the previous call's, which LastFlexInOne stores; for example, a previous
        ''' False and a current True set it to True. If an exception occurs before the flags are
        ''' written, the function returns False and both flags stay unchanged.
        ''' </summary>
        Public Function FlexInOne() As Boolean

            Try
                For i As Integer = PremKoyll To DernKoyll
                    If ClsGnt.lstGnt(IdGnt_Col(i)).ModYVoW Then
                        FlexInOneHasChanged = Not LastFlexInOne
                        LastFlexInOne = True
                        Return True
                    End If
                Next
                FlexInOneHasChanged = LastFlexInOne
                LastFlexInOne = False

            Catch ex As Exception

            End Try

            Return False

        End Function

        ''' <summary>
        ''' Checks the range PreColOtt to DerColOtt. When no column is flexible, or an exception is
        ''' caught, both quota optimisation settings are switched off before returning False.
        ''' </summary>
        Public Function FlexOnAll() As Boolean

            Try
                For i As Integer = ClsByc.PreColOtt To ClsByc.DerColOtt
                    If ClsGnt.lstGnt(IdGnt_Col(i)).ModYVoW Then Return True
                Next

            Catch ex As Exception

            End Try

            My.Settings.OptyQuotaMax = False : My.Settings.OptyQuotaMin = False

            Return False

        End Function

        ''' <summary>
        ''' Only lines flagged in DgtLib are processed. In the cyclic model, the cells exactly
        ''' JrsParCyc columns before and after a free cell are also cleared, whatever their own
        ''' LLibre, as long as they lie within 0 to ColMaxYll. For example, with JrsParCyc 7, column
        ''' 10 also clears columns 3 and 17.
        ''' </summary>
        Public Sub PREP_LLcPln()
            For cr As Integer = 0 To LiDYllMax - 1
                If DgtLib(cr) Then
                    For ci As Integer = PremKoyll To DernKoyll
                        If LLcPln(ci, cr).LLibre Then
                            LLcPln(ci, cr).IdTask = ClsVac.Id_TouVa
                            If ModèleCyclique Then
                                If (ci - JrsParCyc) >= 0 Then LLcPln(ci - JrsParCyc, cr).IdTask = ClsVac.Id_TouVa
                                If (ci + JrsParCyc) <= ColMaxYll Then LLcPln(ci + JrsParCyc, cr).IdTask = ClsVac.Id_TouVa
                            End If
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' The task index starts at 1, so lstVac entry 0 gets no TaskEstAcq value here.
        ''' </summary>
        Public Sub INIT_TaskEstAcq()
            For ic As Integer = 0 To LiDYllMax - 1
                For it As Integer = 1 To ClsVac.lstVac.Count - 1
                    TaskEstAcq(it, ic) = ClsDgt.lstDgt(IdDgt_Lin(ic)).AptEst_AcqForCyc(it)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Empties every existing list but keeps it allocated. Entries that are Nothing are
        ''' skipped.
        ''' </summary>
        Public Sub INIT_CombiDesKol()
            For ik As Integer = 0 To ColMaxYll
                If DesKol(ik) IsNot Nothing Then
                    DesKol(ik).Clear()
                End If
            Next
        End Sub

        ''' <summary>
        ''' Only the first stored combination is checked, and an empty or missing list gives False.
        ''' </summary>
        Public Function ContrôlOk_DesKol(ByVal Col As Integer)
            'vérifie que l'enregistrement (copie préalable de la liste) correspond bien à la longueur prévue
            If DesKol(Col) IsNot Nothing Then
                If DesKol(Col).Count > 0 Then
                    Return DesKol(Col)(0).Count = LiDYllMax
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Needs every DesKol entry in the searched range to exist. The test is equality with
        ''' LimDeCombParKoll, not greater-or-equal.
        ''' </summary>
        Public Function MaxComBatt() As Boolean
            ' vérifie si on atteint le nbr de combi max admissible autorisé défini en option. Nécessaire en optimisation car la flexinone est telle que chaque combi est unique
            For ic As Integer = PremKoyll To DernKoyll
                If DesKol(ic).Count = LimDeCombParKoll Then Return True
            Next
            Return False
        End Function

        Public Sub MisEnKoll()

            PrepAbrege = False
            Dim IdentiqueBefore As Integer
            Dim TrouvéeyExistante As Boolean
            For ki As Integer = PremKoyll To DernKoyll
                ' These flags are reset for each column. ColBloquée is not reset, so a value set
                ' earlier carries over.
                IdentiqueBefore = -1
                TrouvéeyExistante = True
                StopCombi = False
                With ClsGnt.lstGnt(IdGnt_Col(ki))
                    If Not .ModYVoW Then
                        ' A non-flexible column with more requirements than plannable lines cannot
                        ' be satisfied and blocks the preparation.
                        If PrsPln(ki).Count > NbrDe_DgtPlanif(ki) Then ColBloquée = True
                    End If
                    If Not ColBloquée Then

                        'recherche l'indice d'une colonne précédente identique à Ki sinon -1
                        For kii As Integer = PremKoyll To ki - 1
                            ' An earlier column counts as identical only if these all match: the
                            ' same flexibility, the same FacultatiMin and FacultatiMax when
                            ' flexible, equal PrsPln lists, and, for every line, the same Planif
                            ' in this and the next column and the same LLibre.
                            If ClsGnt.lstGnt(IdGnt_Col(kii)).ModYVoW = .ModYVoW Then
                                If .ModYVoW Then
                                    TrouvéeyExistante = (ClsGnt.lstGnt(IdGnt_Col(kii)).FacultatiMin = .FacultatiMin) And (ClsGnt.lstGnt(IdGnt_Col(kii)).FacultatiMax = .FacultatiMax)
                                End If
                                If TrouvéeyExistante Then
                                    If ListEgales(PrsPln(ki), PrsPln(kii)) Then
                                        IdentiqueBefore = kii
                                        For kw As Integer = 0 To LiDYllMax - 1
                                            ' Reads column ki+1 as well, so LLcPln must have a
                                            ' column after DernKoyll.
                                            If LLcPln(ki, kw).Planif <> LLcPln(kii, kw).Planif _
                                            Or LLcPln(ki + 1, kw).Planif <> LLcPln(kii + 1, kw).Planif _
                                            Or LLcPln(ki, kw).LLibre <> LLcPln(kii, kw).LLibre Then
                                                IdentiqueBefore = -1
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If IdentiqueBefore > -1 Then
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        ' A match is reused only if its stored list passes ContrôlOk_DesKol.
                        If IdentiqueBefore > -1 Then
                            'here we only check if exist == object found
                            TrouvéeyExistante = ContrôlOk_DesKol(IdentiqueBefore)
                        Else
                            TrouvéeyExistante = False
                        End If
                        KollAnalys = ki
                        If TrouvéeyExistante Then
                            ' AddRange copies references, so the inner combination lists are
                            ' shared between the two columns rather than duplicated.
                            DesKol(ki).Clear()
                            'pas de copierange, ca met 30 x plus de temps
                            DesKol(ki).AddRange(DesKol(IdentiqueBefore))
                            CombiFound = DesKol(ki).Count
                            TacheDeFond.ReportProgress(0)
                        Else
                            CombiFound = 0
                            DesKol(ki).Clear()
                            ' Combinations are generated fresh when no reusable earlier column
                            ' exists.
                            KolQuest(ki, DesKol(ki))
                        End If
                    End If
                    ' When a column is blocked, the message shows that column's date, the column's
                    ' list is emptied, and the loop stops, so later columns are not prepared.
                    If ColBloquée Then MonDial_Ok(FormANT_RECHERCHE_annulée_Txt, JrsPln(ki).ToString("dddd dd MMMM yyyy") + "  : " + Effectif_insuff_pour_Presta_Txt, "", EmOrang()) : DesKol(ki).Clear() : Exit For
                End With
                If My.Settings.VariSol Then
                    ' With the VariSol option on, lists larger than Touillo_Seuil are passed to
                    ' TouilloDesKol.
                    If DesKol(ki).Count > Touillo_Seuil Then
                        TouilloDesKol(DesKol(ki))
                    End If
                End If
                ' A StopCombi left set after this column marks the whole preparation as
                ' abbreviated.
                If StopCombi Then PrepAbrege = True
            Next
            ' Warnings are shown only for an abbreviated preparation that was not blocked and is
            ' not in deep mode. When the limit is 5000000, the menu hint to change it is left out.
            If PrepAbrege And Not (ColBloquée Or My_Settings_ModeDeepY) Then
                If MaxComBatt() Then
                    If LimDeCombParKoll = 5000000 Then
                        MonDial_Ok("", Le_Nombre_de_combi_analysées_Txt & vbCrLf & vbCrLf & LA_RECHERCHE_SERA_INCOMPLETE_Txt, "", Ico_Information)
                    Else
                        MonDial_Ok("", Le_Nombre_de_combi_analysées_Txt & vbCrLf & vbCrLf & LA_RECHERCHE_SERA_INCOMPLETE_Txt & vbCrLf & vbCrLf _
                        & Changer_LimDeComb_Txt & vbCrLf & vbCrLf & Menu_Txt & Form_AIN_MenuInit_txt & "  ⌲  " & Form_AIN_MaxComb_Txt, "", Ico_Information)
                    End If
                Else
                    MonDial_PopUp("", Analyse_Abrégée_txt & vbCrLf & vbCrLf & LA_RECHERCHE_SERA_INCOMPLETE_Txt, "", Ico_Cerveau, 3)
                End If
            End If
        End Sub


#End Region

#Region "DIVERS 2"
        ''' <summary>
        ''' Returns -1 when both lines have the same number of acquired entries with the same names
        ''' in the same order, and 0 otherwise. The comparison is order-sensitive.
        ''' </summary>
        Public Function SontAcqEgales(ByVal Lin1 As Integer, ByVal Lin2 As Integer) As Integer
            Dim NbrSommAcq As Integer = ClsDgt.lstDgt(IdDgt_Lin(Lin1)).Nbr_AcqCyc
            If NbrSommAcq <> ClsDgt.lstDgt(IdDgt_Lin(Lin2)).Nbr_AcqCyc Then Return 0
            With ClsDgt.lstDgt(IdDgt_Lin(Lin1))
                For i As Integer = 0 To NbrSommAcq - 1
                    If .AcqForCyc(i).NomAcq <> ClsDgt.lstDgt(IdDgt_Lin(Lin2)).AcqForCyc(i).NomAcq Then
                        Return 0
                    End If
                Next
            End With
            Return -1
        End Function

#End Region

#Region "DIVERS PRIVES"

        Public Function ComptLinOk_r(ByVal Col As Integer, ByVal Lin As Integer, ByVal NouVid As Integer) As Boolean
            'vérifie si la durée de travail dans la semaine glissante respectera toujours la règle ( < au max autorisé)
            'forme récursive

            Dim Vid As Integer = LLcPln(Col, Lin).IdTask
            ' The cell is set to NouVid for the checks only. Its previous task is put back at the
            ' end, while the ComptT values written along the way stay as computed.
            LLcPln(Col, Lin).IdTask = NouVid
            ' ComptT is a running total: the previous column's value plus this task's HTGlobal.
            ' Col therefore has to be at least 1.
            LLcPln(Col, Lin).ComptT = LLcPln(Col - 1, Lin).ComptT + ClsVac.lstVac(NouVid).HTGlobal
            Dim C As Integer = Col
            ' The totals are carried forward up to the next Sunday. If Col is already a Sunday,
            ' the loop does not run and C equals Col.
            Do Until JrsPln(C).DayOfWeek = DayOfWeek.Sunday
                C += 1
                CalculCompt_r(C, Lin, LLcPln(C, Lin).IdTask)
            Loop

            With LLcPln(C, Lin)
                ' The week's load is ComptT at Sunday minus ComptT seven columns earlier, adjusted
                ' by the HTReport of both end cells. For example, 2400 - 600 gives 1800 before
                ' that adjustment, which is then compared with the line's weekly maximum.
                ComptLinOk_r = (.ComptT - LLcPln(C - 7, Lin).ComptT + ClsVac.lstVac(LLcPln(C - 7, Lin).IdTask).HTReport - ClsVac.lstVac(LLcPln(C, Lin).IdTask).HTReport) <= ClsByc.TabBlc(.RefCll.IdBlc).MaxMnsHebdom(.RefCll.IdLin)
            End With

            'si respect des règles, vérifier celle des consec
            If ComptLinOk_r Then
                Dim MaVaActu As Integer = ConsecEnAval(Col, Lin)
                Dim MaVaprec As Integer = ConsecEnAmont(Col, Lin)
                ' The run length counts the days before, the days after and the cell itself. For
                ' example, 2 + 1 + 1 = 4, which must not exceed MyxVaConsec.
                ComptLinOk_r = (MaVaprec + MaVaActu + 1) <= ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxVaConsec

                'pour optimiser, faire le calcul d'impact sur Complin de la règle des consec que si le seuil de jours consec est dépassé
                If ComptLinOk_r And MaVaprec + MaVaActu + 2 > My_Settings_SeuilJrsConsec Then

                    'calcul du CptConsec sur ces vacations consec
                    For kc As Integer = Col + 1 To Col + MaVaActu
                        ' ComptT is recomputed over the following days of the run before
                        ' CptConsec_r sums the run from Col-MaVaprec to Col+MaVaActu.
                        LLcPln(kc, Lin).ComptT = LLcPln(kc - 1, Lin).ComptT + ClsVac.lstVac(LLcPln(kc, Lin).IdTask).HTGlobal
                    Next

                    ComptLinOk_r = CptConsec_r(Col - MaVaprec, Col + MaVaActu, Lin) <= ClsDgt.lstDgt(IdDgt_Lin(Lin)).MaxMnsConsec
                End If
            End If

            LLcPln(Col, Lin).IdTask = Vid

        End Function

        Public Sub INIT_VacAdispo()
            'entre ici en début de traitement de chaque def lin
            ReDim VacAdispo(LiDYllMax - 1, ClsVac.RangMaxVac)
            ' ReDim zeroes both arrays, so lines not flagged in VADonc keep 0 availability.
            ReDim VacAdispoDeb(LiDYllMax - 1, ClsVac.RangMaxVac)
            For kv As Integer = 0 To LiDYllMax - 1
                If VADonc(kv) Then
                    For a As Integer = 0 To ClsVac.RangDerAct
                        ' Availability is the per-cycle maximum minus what VAttrib_HorRechRet
                        ' already holds for that line and task.
                        VacAdispo(kv, ClsVac.IdAptDansLstVac(a)) = ClsDgt.lstDgt(IdDgt_Lin(kv)).VacApt(a).MaxAptParCyc - VAttrib_HorRechRet(kv, ClsVac.IdAptDansLstVac(a))
                    Next
                End If
            Next
            ' Clone of an Integer array copies the values, so VacAdispoDeb keeps the starting
            ' state while VacAdispo changes.
            VacAdispoDeb = CType(VacAdispo.Clone, Integer(,))
        End Sub

        Private Sub De_Profondum_Circumspectis(ByVal Col As Integer)
            ' NivDeProf holds the deepest column reached. Reaching a new depth calls
            ' kolPort_InitTry_EnModYll once. Progress is reported at every call at or below that
            ' depth, and only when a task is running and a progress bar exists.
            If Col >= NivDeProf Then
                If Col > NivDeProf Then
                    NivDeProf = Col
                    SolTry.kolPort_InitTry_EnModYll()
                End If
                If TachEnCours Then
                    Calcul_AtteintItés()
                    If BarreProYll IsNot Nothing Then
                        TacheDeFond.ReportProgress(CInt(AtteintItés))
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' The same depth tracking as De_Profondum_Circumspectis, without progress reporting.
        ''' </summary>
        Private Sub De_ProfondumDeep_Circumspectis(ByVal Col As Integer)
            If Col >= NivDeProf Then
                If Col > NivDeProf Then
                    NivDeProf = Col
                    SolTry.kolPort_InitTry_EnModYll()
                End If
            End If
        End Sub

        'appel recursif pour connaitre la profondeur atteinte
        Public Sub Actu_AtteintItés(ByVal ité As Integer)

            ' Past the last level, the current path itself counts as one finished leaf.
            If ité > MaxItés Then
                AtteintItés += 1
                Exit Sub
            End If

            ' FacTulf is the number of leaves under one sibling at this level: the product of the
            ' counts of all deeper levels, where a zero count is treated as 1.
            Dim FacTulf As Double = 1
            For it As Integer = ité + 1 To MaxItés
                If SolRetEnTout(it) > 0 Then
                    FacTulf *= SolRetEnTout(it)
                End If
            Next

            ' Each finished sibling before the current one (SolRetAtteint - 1 of them) adds a
            ' whole subtree. For example, with counts [3,2] and reached [2,1], level 0 adds 2,
            ' level 1 adds 0, and the end adds 1, giving 3 of 6.
            For itg As Integer = 1 To SolRetAtteint(ité) - 1
                AtteintItés += FacTulf
            Next

            ' A level with no recorded position stops the descent.
            If SolRetAtteint(ité) > 0 Then
                Actu_AtteintItés(ité + 1)
            End If


        End Sub

        Public Sub Calcul_AtteintItés()

            ' The total tree size is the product of the nonzero candidate counts over levels 0 to
            ' MaxItés.
            MaximumItés = 1.0#
            For im As Integer = 0 To MaxItés
                If SolRetEnTout(im) > 0 Then
                    MaximumItés *= SolRetEnTout(im)
                End If
            Next

            AtteintItés = 0.0#
            Actu_AtteintItés(0)

            ' AtteintItés is reused to hold a percentage instead of a count. Smaller values keep
            ' more decimals: 2 from 0.01 up, 3 and 4 below that, and 0 under 0.0001. For example,
            ' 3 of 6 gives 50.
            Dim Pourcent As Single = CSng(AtteintItés / MaximumItés * 100.0#)
            If Pourcent < 0.01 Then
                If Pourcent < 0.001 Then
                    If Pourcent < 0.0001 Then
                        AtteintItés = 0.0#
                    Else
                        AtteintItés = Round(Pourcent, 4)
                    End If
                Else
                    AtteintItés = Round(Pourcent, 3)
                End If
            Else
                AtteintItés = Round(Pourcent, 2)
            End If


            ' Capped at 100 in case the finished count goes past the computed total.
            If AtteintItés > 100 Then AtteintItés = 100.0#

        End Sub


#End Region

#End Region


    End Class

End Module
