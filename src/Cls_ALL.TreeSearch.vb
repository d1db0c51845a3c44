' Runs a recursive, column-by-column search that fills the plan grid LLcPln with task
' combinations, scores each complete grid and keeps the best ones in LstSol, sorted by ascending
' deviation and capped at My_Settings_MaxSolRet. ArboriKol_LIT and ArboriKol_VAD try the filtered
' combinations from DesKol. The VAD pair also tracks remaining availability in VacAdispo and tries
' lower KolLimateur scores first. The Deep counterparts take candidates from KolQuestDeep, skip
' grids already seen by means of BigInteger column codes, and unwind entirely once FullDeep is
' raised. Each level raises the shared counters before descending, lowers them on return and then
' blanks its column, so the shared state matches the path being explored. The remaining routines
' save and restore unavailable cells around a search, fill TaskEstAcq, and clear or check the
' per-column combination lists.
Imports System.ComponentModel
Imports System.Numerics
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Threading

Partial Module OBase

    Partial Class Cls_ALL

#Region "StockerSol"
        ''' <summary>
        ''' Counts a complete grid that passed the deviation test. When the grid ranks high enough,
        ''' it is inserted into LstSol, which stays sorted by ascending TotEcarot and never grows
        ''' past My_Settings_MaxSolRet entries.
        ''' </summary>
        Private Sub StockerSol()
            Dim IxSol = -1
            Dim AgregaMixtionParam As Integer = 0

            NumDeSolFound = NumDeSolFound + 1
            ' Until SlowTime milliseconds of search have elapsed, each counted solution costs a 1
            ' ms pause. After that, once more than a million solutions have been counted, the
            ' free-memory percentage is checked against My_Settings_FreeMem, and the search is
            ' stopped through StopReChe with a warning box.
            If ChronoAllQuest.ElapsedMilliseconds < SlowTime Then
                Thread.Sleep(1)
            Else
                If NumDeSolFound > 1000000 Then
                    If FreeMem_Value() <= My_Settings_FreeMem Then
                        StopReChe = True
                        MessageBox.Show(FormPAR_FreeMem_Txt & "  ⦋ 🖤 ⦌ : " & FreeMem_Value().ToString & " %", ARRET_CRITIQUE_Txt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If

            ' The candidate qualifies when the list is empty, when it beats the current worst
            ' (last) entry, or when the list still has room. The If operator reads the last
            ' element only when the list is non-empty.
            If If(LstSol.Count > 0, SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot, True) Or LstSol.Count < My_Settings_MaxSolRet Then

                ' IxSol becomes the first position whose TotEcarot is larger. With aggregation or
                ' mixing enabled, an equal TotEcarot also yields the position when the new
                ' AgregaMixtionParam is at least that entry's NivAgregaMix, so among equal
                ' deviations the higher levels come first. IxSol stays -1 when the new solution
                ' belongs at the end.
                If My_Settings_Opt_Agrégat Or My_Settings_Opt_Mélange Then
                    AgregaMixtionParam = AgrégaMixtion(PremKoall, DernKoall, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)
                    For Ix = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(Ix).TotEcarot Then
                            IxSol = Ix
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(Ix).TotEcarot Then
                            If Not AgregaMixtionParam < LstSol(Ix).NivAgregaMix Then IxSol = Ix : Exit For
                        End If
                    Next
                Else
                    For Ix = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(Ix).TotEcarot Then IxSol = Ix : Exit For
                    Next
                End If

                ' NivDeProf is set to the last column whether or not the solution ends up stored.
                NivDeProf = DernKoall
                ' Example with a full list of three scores 2, 5 and 9 and a new score of 4: IxSol
                ' is 1, the list becomes 2, 4, 5, 9, and the trailing 9 is dropped. When IxSol is
                ' -1 on a full list, nothing is stored.
                If LstSol.Count < My_Settings_MaxSolRet Then
                    Dim AjoutSol As New Stc_Sol : AjoutSol.kolPort_InitEnModAll(SomEcarDeVisOtt, AgregaMixtionParam)
                    If IxSol > -1 Then LstSol.Insert(IxSol, AjoutSol) Else LstSol.Insert(LstSol.Count, AjoutSol)
                    ' NumDeSolRet increases only here, when the list actually grows.
                    NumDeSolRet = NumDeSolRet + 1
                Else
                    If IxSol > -1 Then
                        Dim AjoutSol As New Stc_Sol : AjoutSol.kolPort_InitEnModAll(SomEcarDeVisOtt, AgregaMixtionParam)
                        LstSol.Insert(IxSol, AjoutSol)
                        LstSol.RemoveAt(LstSol.Count - 1)
                        ' A new best solution at the head records OldNivDeProf as one below the
                        ' depth just set in NivDeProf.
                        If IxSol = 0 Then OldNivDeProf = NivDeProf - 1
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Appends one BigInteger per column from PremKoall to DernKoall, in column order, encoding
        ''' every row's IdTask as a digit in base lstVac.Count + 1. Any IdTask that indexes lstVac
        ''' is below that base, so two columns get the same code only when all their rows hold the
        ''' same tasks.
        ''' </summary>
        Public Sub CréerDeepSolComb(ByRef SolComb As List(Of BigInteger))
            Dim ColDeCombiAnalse As BigInteger
            Dim Base As New BigInteger(ClsVac.lstVac.Count + 1)

            For i = PremKoall To DernKoall
                ColDeCombiAnalse = 0
                For j = 0 To LiDAllMax - 1
                    ' Each row adds IdTask times a power of Base. With a Base of 10, rows 0, 1 and 2
                    ' holding tasks 3, 1 and 2 give the column code 3 + 10 + 200 = 213.
                    ColDeCombiAnalse = ColDeCombiAnalse + (LLcPln(i, j).IdTask * BigInteger.Pow(Base, j))
                Next
                SolComb.Add(ColDeCombiAnalse)
            Next
        End Sub

        ''' <summary>
        ''' Compares LstOfComb element by element against each recorded list in LstDeepSolComb and
        ''' returns True at the first full match. With no recorded lists, the flag keeps its default
        ''' of False. LstOfComb must be at least as long as each recorded list, which holds when
        ''' both come from CréerDeepSolComb over the same column range.
        ''' </summary>
        Public Function Contains_DeepSolComb(ByRef LstOfComb As List(Of BigInteger)) As Boolean
            Dim NewDeepSol As Boolean

            For Each Ligne As List(Of BigInteger) In LstDeepSolComb
                NewDeepSol = True
                For ix = 0 To Ligne.Count - 1
                    If LstOfComb(ix) <> Ligne(ix) Then
                        NewDeepSol = False
                        Exit For
                    End If
                Next
                If NewDeepSol Then Exit For
            Next
            Return NewDeepSol
        End Function

        ''' <summary>
        ''' Uses the same ranking as StockerSol, but first rejects a grid whose column codes were
        ''' already recorded, so a repeated grid neither counts as found nor enters LstSol.
        ''' </summary>
        Private Sub StockerDeepSol()
            Dim LstCC As New List(Of BigInteger)

            CréerDeepSolComb(LstCC)
            If Contains_DeepSolComb(LstCC) Then LstCC.Clear() : Exit Sub

            NumDeSolFound = NumDeSolFound + 1
            If ChronoAllQuest.ElapsedMilliseconds < SlowTime Then
                Thread.Sleep(1)
            Else
                If NumDeSolFound > 1000000 Then
                    If FreeMem_Value() <= My_Settings_FreeMem Then
                        StopReChe = True
                        MessageBox.Show(FormPAR_FreeMem_Txt & "  ⦋ 🤍 ⦌ : " & FreeMem_Value().ToString & " %", ARRET_CRITIQUE_Txt, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            End If
            ' Example with My_Settings_BifurA at 50: FullDeep turns True at the 50th distinct
            ' solution found, which makes every ArboriKolDeep level return at once. Nothing here
            ' sets it back to False.
            If Not FullDeep And My_Settings_BifurA > 0 Then FullDeep = NumDeSolFound Mod My_Settings_BifurA = 0
            TimeSinceLastSol = CInt(ChronoAllQuest.ElapsedMilliseconds)
            ' The code list is recorded even when the solution is not good enough for LstSol, so
            ' later identical grids are still skipped.
            LstDeepSolComb.Insert(LstDeepSolComb.Count, LstCC)

            Dim IxSol As Integer = -1
            Dim AgregaMixtionParam As Integer = 0

            If If(LstSol.Count > 0, SomEcarDeVisOtt < LstSol(LstSol.Count - 1).TotEcarot, True) Or LstSol.Count < My_Settings_MaxSolRet Then

                If My_Settings_Opt_Agrégat Or My_Settings_Opt_Mélange Then
                    AgregaMixtionParam = AgrégaMixtion(PremKoall, DernKoall, My_Settings_Opt_Agrégat, My_Settings_Opt_Mélange)
                    For Ix = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(Ix).TotEcarot Then
                            IxSol = Ix
                            Exit For
                        ElseIf SomEcarDeVisOtt = LstSol(Ix).TotEcarot Then
                            If Not AgregaMixtionParam < LstSol(Ix).NivAgregaMix Then IxSol = Ix : Exit For
                        End If
                    Next
                Else
                    For Ix = 0 To LstSol.Count - 1
                        If SomEcarDeVisOtt < LstSol(Ix).TotEcarot Then IxSol = Ix : Exit For
                    Next
                End If

                NivDeProf = DernKoall
                If LstSol.Count < My_Settings_MaxSolRet Then
                    Dim AjouterUneSol As New Stc_Sol : AjouterUneSol.kolPort_InitEnModAll(SomEcarDeVisOtt, AgregaMixtionParam)
                    If IxSol > -1 Then LstSol.Insert(IxSol, AjouterUneSol) Else LstSol.Insert(LstSol.Count, AjouterUneSol)
                    NumDeSolRet = NumDeSolRet + 1
                Else
                    If IxSol > -1 Then
                        Dim AjouterUneSol As New Stc_Sol : AjouterUneSol.kolPort_InitEnModAll(SomEcarDeVisOtt, AgregaMixtionParam)
                        LstSol.Insert(IxSol, AjouterUneSol)
                        LstSol.RemoveAt(LstSol.Count - 1)
                        If IxSol = 0 Then OldNivDeProf = NivDeProf - 1
                    End If
                End If
            End If
        End Sub
#End Region


#Region "ArboriKol"
        ''' <summary>
        ''' Places each accepted combination in column Koll in turn and recurses into the next
        ''' column. Past DernKoall the grid is complete and gets scored.
        ''' </summary>
        Private Sub ArboriKol_LIT(ByVal Koll As Integer)
            ' When CTRL_ALT reports True during ModAll, the search is marked as forcibly stopped,
            ' and StopReChe then makes every level return.
            If CTRL_ALT() Then
                If ModAll Then Arrêt_Forcé = True : StopReChe = True
            End If

            If StopReChe Then Exit Sub

            If Koll > DernKoall Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerSol()
                    ' When NoMoreSolRequest is True, this level returns without setting
                    ' ClignoStartA.
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartA = True
                End If
            Else
                De_Profondum_Circumspectis(Koll)
                '--------------------------------------------------------------------------------------
                Dim LstKolGRec As New List(Of Stc_Lgr)
                '--------------------------------------------------------------------------------------
                For Q = 0 To DesKol(Koll).Count - 1
                    ' Only combinations that pass TouKol_LIT are copied into Stc_Lgr records sized
                    ' for LiDAllMax rows.
                    If TouKol_LIT(Koll, DesKol(Koll)(Q)) Then
                        Dim KolGotInit As New Stc_Lgr : KolGotInit.Init(LiDAllMax - 1)
                        For j = 0 To DesKol(Koll)(Q).Count - 1 : KolGotInit.IniVal(j, DesKol(Koll)(Q)(j)) : Next
                        LstKolGRec.Add(KolGotInit)
                    End If
                Next
                '--------------------------------------------------------------------------------------
                If LstKolGRec.Count > 0 Then
                    ' SolRetEnTout and SolRetAtteint are indexed from the first searched column,
                    ' so column PremKoall + 2 uses slot 2. They hold how many candidates this
                    ' column has and which one is being tried.
                    SolRetEnTout(Koll - PremKoall) = LstKolGRec.Count
                    For SelKG = 0 To LstKolGRec.Count - 1
                        SolRetAtteint(Koll - PremKoall) = SelKG + 1

                        Koltiner(Koll, LstKolGRec(SelKG))
                        ' Quota counts are raised before descending and lowered after returning,
                        ' so StatOfTask reflects only the columns on the current path.
                        If RespectQuotas Then IncStatOfTask(LstKolGRec(SelKG))
                        ArboriKol_LIT(Koll + 1)
                        If RespectQuotas Then DecStatOfTask(LstKolGRec(SelKG))
                    Next

                    ' After the last candidate, cells that are free, available and not forced go
                    ' back to Id_TouVa, so earlier columns see this column as empty when they try
                    ' their next candidate. Forced or unavailable cells keep their task.
                    For LLi = 0 To LiDAllMax - 1
                        With LLcPln(Koll, LLi)
                            If .LLibre And .DDispo And Not .Forced Then
                                .IdTask = ClsVac.Id_TouVa
                            End If
                        End With
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Candidates come from KolQuestDeep instead of filtering DesKol, repeated grids are
        ''' skipped by StockerDeepSol, and a True FullDeep unwinds the whole recursion.
        ''' </summary>
        Private Sub ArboriKolDeep_LIT(ByVal Koll As Integer)
            If CTRL_ALT() Then
                If ModAll Then Arrêt_Forcé = True : StopReChe = True
            End If

            If StopReChe Or FullDeep Then Exit Sub

            If Koll > DernKoall Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerDeepSol()
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartA = True
                    ' Example: with 25 retained solutions and a cap of 200, the ratio is 12.5,
                    ' which CInt rounds to the even value 12.
                    TacheDeFond.ReportProgress(CInt((NumDeSolRet * 100) / My_Settings_MaxSolRet))
                End If
            Else
                De_ProfondumDeep_Circumspectis(Koll)
                '--------------------------------------------------------------------------------------
                If My_Settings_RelanceA > 0 Then
                    If ChronoAllQuest.ElapsedMilliseconds > StartRelance Then
                        StartRelance = ChronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
                        FullDeep = True
                    End If
                End If
                '--------------------------------------------------------------------------------------
                Dim DeepKol As New List(Of List(Of Integer))
                Dim LstKolGRec As New List(Of Stc_Lgr)
                '--------------------------------------------------------------------------------------
                KolQuestDeep(Koll, DeepKol)
                For Q1 = 0 To DeepKol.Count - 1
                    Dim KolGotInit As New Stc_Lgr : KolGotInit.Init(LiDAllMax - 1)
                    For j = 0 To DeepKol(Q1).Count - 1
                        KolGotInit.IniVal(j, DeepKol(Q1)(j))
                    Next
                    LstKolGRec.Add(KolGotInit)
                Next
                ' DeepKol is only a staging list; once its rows are copied into Stc_Lgr records,
                ' it is emptied.
                DeepKol.Clear()
                '--------------------------------------------------------------------------------------
                If LstKolGRec.Count > 0 Then
                    For SelKG = 0 To LstKolGRec.Count - 1
                        Koltiner(Koll, LstKolGRec(SelKG))
                        If RespectQuotas Then IncStatOfTask(LstKolGRec(SelKG))
                        ArboriKolDeep_LIT(Koll + 1)
                        If RespectQuotas Then DecStatOfTask(LstKolGRec(SelKG))
                        ' Here the column is cleared after each candidate, rather than once after
                        ' the loop.
                        For LLi = 0 To LiDAllMax - 1
                            With LLcPln(Koll, LLi)
                                If .LLibre And .DDispo And Not .Forced Then
                                    .IdTask = ClsVac.Id_TouVa
                                End If
                            End With
                        Next
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Measures how far remaining availability is from an even pace. RefLimateur is the share
        ''' of searched columns still after Col: with PremKoall 0, DernKoall 9 and Col 4 it is 5 /
        ''' 10 = 0.5. For each line flagged in VADonc and each task id from IdAptDansLstVac(0) to
        ''' IdAptDansLstVac(RangDerAct), the gap |VacAdispo - RefLimateur * VacAdispoDeb| is added;
        ''' a start of 10 with 4 left gives |4 - 5| = 1. A lower total means consumption closer to
        ''' proportional.
        ''' </summary>
        Private Function KolLimateur(ByVal Col As Integer) As Single
            Dim RefLimateur As Single = 1
            Dim RetLimateur As Single = 0

            RefLimateur = (DernKoall - Col) / (DernKoall - PremKoall + 1)
            For L = 0 To LiDAllMax - 1
                If VADonc(L) Then
                    For V = 0 To ClsVac.RangDerAct
                        RetLimateur = RetLimateur + Math.Abs(VacAdispo(L, ClsVac.IdAptDansLstVac(V)) - RefLimateur * VacAdispoDeb(L, ClsVac.IdAptDansLstVac(V)))
                    Next
                End If
            Next
            Return RetLimateur
        End Function

        ''' <summary>
        ''' Scores a candidate as if it were placed: availability is lowered for its tasks,
        ''' KolLimateur is read, and then the same counts are raised again, leaving VacAdispo
        ''' unchanged.
        ''' </summary>
        Private Function TouKolLimateur(ByVal Col As Integer, ByRef KolGotRef As Stc_Lgr) As Single
            DecVacDis(KolGotRef)
            TouKolLimateur = KolLimateur(Col)
            IncVacDis(KolGotRef)
        End Function

        ''' <summary>
        ''' Runs the same search as ArboriKol_LIT, but VacAdispo is lowered for the placed column
        ''' while its subtree is explored, and candidates are tried in ascending KolLimateur order.
        ''' </summary>
        Private Sub ArboriKol_VAD(ByVal Koll As Integer)
            If CTRL_ALT() Then
                If ModAll Then Arrêt_Forcé = True : StopReChe = True
            End If
            If StopReChe Then Exit Sub
            If Koll > DernKoall Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerSol()
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartA = True
                    ' The thread pauses 100 ms after every 1000th counted solution.
                    If NumDeSolFound Mod 1000 = 0 Then Thread.Sleep(100)
                End If
            Else
                De_Profondum_Circumspectis(Koll)
                '--------------------------------------------------------------------------------------
                Dim LstKolGRec As New List(Of Stc_Lgr)
                Dim LimitSurfArray As New List(Of Single)
                Dim LimitateurSurf As Single
                Dim IxSel As Integer
                '--------------------------------------------------------------------------------------
                For SelKG = 0 To DesKol(Koll).Count - 1
                    If TouKol_VAD(Koll, DesKol(Koll)(SelKG)) Then
                        Dim KolGot As New Stc_Lgr : KolGot.Init(LiDAllMax - 1)
                        For Id = 0 To DesKol(Koll)(SelKG).Count - 1 : KolGot.IniVal(Id, DesKol(Koll)(SelKG)(Id)) : Next

                        LimitateurSurf = TouKolLimateur(Koll, KolGot)
                        IxSel = -1
                        ' Insertion sort on the score: a candidate goes before the first strictly
                        ' larger score, so equal scores keep discovery order. Scores 3.0, 1.5 and
                        ' 3.0 are tried as 1.5, then the first 3.0, then the second.
                        For Ixs = 0 To LimitSurfArray.Count - 1
                            If LimitateurSurf < LimitSurfArray(Ixs) Then IxSel = Ixs : Exit For
                        Next
                        If IxSel > -1 Then
                            LstKolGRec.Insert(IxSel, KolGot)
                            LimitSurfArray.Insert(IxSel, LimitateurSurf)
                        Else
                            LstKolGRec.Add(KolGot)
                            LimitSurfArray.Add(LimitateurSurf)
                        End If
                    End If
                Next
                '--------------------------------------------------------------------------------------
                If LstKolGRec.Count > 0 Then
                    SolRetEnTout(Koll - PremKoall) = LstKolGRec.Count
                    For SelKG = 0 To LstKolGRec.Count - 1
                        SolRetAtteint(Koll - PremKoall) = SelKG + 1

                        Koltiner(Koll, LstKolGRec(SelKG))
                        ' DecVacDis and IncVacDis must bracket the recursive call symmetrically;
                        ' otherwise the availability that KolLimateur and TouKol_VAD see for later
                        ' candidates drifts.
                        DecVacDis(LstKolGRec(SelKG))
                        If RespectQuotas Then IncStatOfTask(LstKolGRec(SelKG))
                        ArboriKol_VAD(Koll + 1)
                        IncVacDis(LstKolGRec(SelKG))
                        If RespectQuotas Then DecStatOfTask(LstKolGRec(SelKG))
                    Next

                    For LLi = 0 To LiDAllMax - 1
                        With LLcPln(Koll, LLi)
                            If .LLibre And .DDispo And Not .Forced Then
                                .IdTask = ClsVac.Id_TouVa
                            End If
                        End With
                    Next
                    LstKolGRec.Clear()
                End If
            End If
        End Sub

        ''' <summary>
        ''' Tries the candidates from KolQuestDeep in the order returned, with no score sorting. It
        ''' uses the same availability bracketing as ArboriKol_VAD and the same FullDeep exits as
        ''' ArboriKolDeep_LIT.
        ''' </summary>
        Private Sub ArboriKolDeep_VAD(ByVal Koll As Integer)
            If CTRL_ALT() Then
                If ModAll Then Arrêt_Forcé = True : StopReChe = True
            End If
            If StopReChe Or FullDeep Then Exit Sub
            If Koll > DernKoall Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerDeepSol()
                    If NoMoreSolRequest() Then Exit Sub
                    ClignoStartA = True
                    TacheDeFond.ReportProgress(CInt((NumDeSolRet * 100) / My_Settings_MaxSolRet))
                End If
            Else
                De_ProfondumDeep_Circumspectis(Koll)
                '--------------------------------------------------------------------------------------
                If My_Settings_RelanceA > 0 Then
                    If ChronoAllQuest.ElapsedMilliseconds > StartRelance Then
                        StartRelance = ChronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
                        FullDeep = True
                    End If
                End If
                '--------------------------------------------------------------------------------------
                Dim DeepKol As New List(Of List(Of Integer))
                Dim LstKolGRec As New List(Of Stc_Lgr)
                '--------------------------------------------------------------------------------------
                KolQuestDeep(Koll, DeepKol)
                For Q1 = 0 To DeepKol.Count - 1
                    Dim KolGotInit As New Stc_Lgr : KolGotInit.Init(LiDAllMax - 1)
                    For j = 0 To DeepKol(Q1).Count - 1
                        KolGotInit.IniVal(j, DeepKol(Q1)(j))
                    Next
                    LstKolGRec.Add(KolGotInit)
                Next
                DeepKol.Clear()
                '--------------------------------------------------------------------------------------
                If LstKolGRec.Count > 0 Then
                    For SelKG = 0 To LstKolGRec.Count - 1
                        Koltiner(Koll, LstKolGRec(SelKG))
                        DecVacDis(LstKolGRec(SelKG))
                        If RespectQuotas Then IncStatOfTask(LstKolGRec(SelKG))
                        ArboriKolDeep_VAD(Koll + 1)
                        IncVacDis(LstKolGRec(SelKG))
                        If RespectQuotas Then DecStatOfTask(LstKolGRec(SelKG))
                        For LLi = 0 To LiDAllMax - 1
                            With LLcPln(Koll, LLi)
                                If .LLibre And .DDispo And Not .Forced Then
                                    .IdTask = ClsVac.Id_TouVa
                                End If
                            End With
                        Next
                    Next
                End If
            End If
        End Sub

        ''' <summary>
        ''' Lowers by one, on each line, the remaining availability of the task the combination
        ''' assigns there, skipping rows that hold Id_TouVa. IncVacDis is its exact inverse.
        ''' </summary>
        Private Sub DecVacDis(ByRef KolGotRef As Stc_Lgr)
            For L = 0 To LiDAllMax - 1
                If KolGotRef.VidApt(L) <> ClsVac.Id_TouVa Then VacAdispo(L, KolGotRef.VidApt(L)) = VacAdispo(L, KolGotRef.VidApt(L)) - 1
            Next
        End Sub

        Private Sub IncVacDis(ByRef KolGotRef As Stc_Lgr)
            For L = 0 To LiDAllMax - 1
                If KolGotRef.VidApt(L) <> ClsVac.Id_TouVa Then VacAdispo(L, KolGotRef.VidApt(L)) = VacAdispo(L, KolGotRef.VidApt(L)) + 1
            Next
        End Sub

        ''' <summary>
        ''' Lowers the per-task usage counts in StatOfTask for each row of the combination that
        ''' holds a real task. IncStatOfTask is the inverse, and the search routines pair the two
        ''' around each recursive call.
        ''' </summary>
        Private Sub DecStatOfTask(ByRef KolGotRef As Stc_Lgr)
            For L = 0 To LiDAllMax - 1
                If KolGotRef.VidApt(L) <> ClsVac.Id_TouVa Then StatOfTask(KolGotRef.VidApt(L)) = StatOfTask(KolGotRef.VidApt(L)) - 1
            Next
        End Sub

        Private Sub IncStatOfTask(ByRef KolGotRef As Stc_Lgr)
            For L = 0 To LiDAllMax - 1
                If KolGotRef.VidApt(L) <> ClsVac.Id_TouVa Then StatOfTask(KolGotRef.VidApt(L)) = StatOfTask(KolGotRef.VidApt(L)) + 1
            Next
        End Sub
#End Region


        ''' <summary>
        ''' Sums, for one line over columns PreColOtt to DerColOtt, the HTGlobal of the task in each
        ''' unavailable cell plus that cell's ComptAnn. Between INIT_LLcNoDispAnn and
        ''' RESTIT_LLcNoDisp, those cells hold Id_TouVa and a zero ComptAnn, so the result depends
        ''' on when it is called.
        ''' </summary>
        Public Function Compt_VacIndisp(Lin As Integer) As Integer
            Dim CptVac As Integer = 0
            For Colo = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                If Not LLcPln(Colo, Lin).DDispo Then
                    CptVac = CptVac + (ClsVac.lstVac(LLcPln(Colo, Lin).IdTask).HTGlobal + LLcPln(Colo, Lin).ComptAnn)
                End If
            Next
            Return CptVac
        End Function


        ''' <summary>
        ''' Computes the same sum as Compt_VacIndisp, taken over the cells flagged Externe.
        ''' </summary>
        Public Function Compt_VacExterne(Lin As Integer) As Integer
            Dim CptVac As Integer = 0

            For Colo = ClsBlp.PreColOtt To ClsBlp.DerColOtt
                If LLcPln(Colo, Lin).Externe Then
                    CptVac = CptVac + (ClsVac.lstVac(LLcPln(Colo, Lin).IdTask).HTGlobal + LLcPln(Colo, Lin).ComptAnn)
                End If
            Next
            Return CptVac
        End Function

        ''' <summary>
        ''' Saves into LLcNoDispAnn the task of every unavailable cell and of every available cell
        ''' carrying a nonzero ComptAnn, then blanks the unavailable cells so the search treats them
        ''' as empty. Other cells save Id_TouVa. LLcComptAnnNoDisp is read after the blanking, so it
        ''' holds zero for unavailable cells.
        ''' </summary>
        Private Sub INIT_LLcNoDispAnn()
            For Lig = 0 To LiDAllMax - 1
                For Colo = 0 To ColMaxAll
                    If Not LLcPln(Colo, Lig).DDispo Then
                        LLcNoDispAnn(Colo, Lig) = LLcPln(Colo, Lig).IdTask
                        LLcPln(Colo, Lig).IdTask = ClsVac.Id_TouVa
                        LLcPln(Colo, Lig).ComptAnn = 0
                    Else
                        If LLcPln(Colo, Lig).ComptAnn <> 0 Then
                            LLcNoDispAnn(Colo, Lig) = LLcPln(Colo, Lig).IdTask
                        Else
                            LLcNoDispAnn(Colo, Lig) = ClsVac.Id_TouVa
                        End If
                    End If
                    LLcComptAnnNoDisp(Colo, Lig) = LLcPln(Colo, Lig).ComptAnn
                Next
            Next
        End Sub

        ''' <summary>
        ''' Writes the saved task and the LLcComptAnnNoDisp value back into unavailable cells only;
        ''' available cells keep whatever the search set.
        ''' </summary>
        Public Sub RESTIT_LLcNoDisp()
            For Lig = 0 To LiDAllMax - 1
                For Colo = 0 To ColMaxAll
                    If Not LLcPln(Colo, Lig).DDispo Then
                        LLcPln(Colo, Lig).IdTask = LLcNoDispAnn(Colo, Lig)
                        LLcPln(Colo, Lig).ComptAnn = LLcComptAnnNoDisp(Colo, Lig)
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Returns True only when cells i and j of line Lin agree on every listed property and
        ''' their following columns i + 1 and j + 1 agree on Planif and DDispo. Both i + 1 and j + 1
        ''' must lie inside LLcPln.
        ''' </summary>
        Private Function EquiProp_LLc(ByVal i As Integer, ByVal j As Integer, ByVal Lin As Integer) As Boolean
            With LLcPln(i, Lin)
                EquiProp_LLc = _
    .Planif = LLcPln(j, Lin).Planif And _
     LLcPln(i + 1, Lin).Planif = LLcPln(j + 1, Lin).Planif And _
     .LLibre = LLcPln(j, Lin).LLibre And _
     .DDispo = LLcPln(j, Lin).DDispo And _
     LLcPln(i + 1, Lin).DDispo = LLcPln(j + 1, Lin).DDispo And _
     .Forced = LLcPln(j, Lin).Forced And _
     .Externe = LLcPln(j, Lin).Externe And _
     .CRespect = LLcPln(j, Lin).CRespect And _
     .ComptAnn = LLcPln(j, Lin).ComptAnn And _
     .FiltraV = LLcPln(j, Lin).FiltraV And _
     .LLcMaxMns = LLcPln(j, Lin).LLcMaxMns
            End With
        End Function


        ''' <summary>
        ''' Fills TaskEstAcq for task ids 1 to lstVac.Count - 1 on each line, from the row of
        ''' ClsDgt.lstDgt selected by IdDgt_Lin. Index 0 is not written here.
        ''' </summary>
        Public Sub INIT_TaskEstAcq()
            For L As Integer = 0 To LiDAllMax - 1
                For T = 1 To ClsVac.lstVac.Count - 1
                    TaskEstAcq(T, L) = ClsDgt.lstDgt(IdDgt_Lin(L)).AptEst_AcqForPln(T)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Empties each column's combination list; columns whose list is Nothing stay Nothing.
        ''' </summary>
        Public Sub INIT_CombiDesKol()
            For Coll = 0 To ColMaxAll
                If DesKol(Coll) IsNot Nothing Then DesKol(Coll).Clear()
            Next
        End Sub

        ''' <summary>
        ''' Returns True when column Col has at least one combination and the first one has one
        ''' entry per line; later combinations are not checked.
        ''' </summary>
        Public Function ContrôlOk_DesKol(ByVal Col As Integer)
            If DesKol(Col) IsNot Nothing AndAlso DesKol(Col).Count > 0 Then Return DesKol(Col)(0).Count = LiDAllMax
            Return False
        End Function

        ''' <summary>
        ''' Returns True when any searched column holds exactly LimDeCombParKoll combinations, that
        ''' is, when its list has reached the limit.
        ''' </summary>
        Public Function MaxComBatt() As Boolean
            For ZK As Integer = PremKoall To DernKoall
                If DesKol(ZK).Count = LimDeCombParKoll Then Return True
            Next
            Return False
        End Function

    End Class

End Module
