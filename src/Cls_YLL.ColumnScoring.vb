' Builds and checks candidate columns for the LLcPln grid, where each cell on a line holds a task
' id or ClsVac.Id_TouVa. KolQuest and KolQuestDeep load a column's task pool from PrsPln and
' shuffle it. They then run a recursive search that keeps every complete column passing the
' filters; the deep variant stops at a deadline set on ChronoYllQuest and keeps only a few random
' results. Predicates such as TouKol_LIT_SA, TropDeWET and TropDeTouVa accept or reject
' placements, while KolLimateur, Agregation, Mixtion and CalculEcarDeVisOtt score a grid. Shared
' counters (StatOfTask, VacAdispo) are changed during the search and restored on backtrack.
' INIT_DoublonPrs must run before the searches, since they read DoublonPrs to pick the search
' variant.
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Windows.Forms.VisualStyles.VisualStyleElement


Partial Module OBase

    Public Partial Class Cls_YLL

        '   Planif

        Private Sub KolOverYll_Deep_SD(ByVal col As Integer, ByRef Base As List(Of Integer), ByRef Resu As List(Of Integer), ByRef ResuLst As List(Of List(Of Integer)))

            ' Every recursive call re-reads the chronometer, so once MaxElapsed passes, all
            ' pending frames return at once and ResuLst keeps whatever columns were already found;
            ' StopReChe aborts the same way.
            KolOverBreak = ChronoYllQuest.ElapsedMilliseconds > MaxElapsed

            If KolOverBreak Or StopReChe = True Then Exit Sub

            Dim AdmitBase As Boolean
            '======================================================================================================================================================================
            With ClsGnt.lstGnt(IdGnt_Col(col))
                ' When the column's ModYVoW is set, between FacultatiMin and FacultatiMax pool
                ' tasks may stay unplaced; otherwise every task of the pool must be placed, so the
                ' leftover Base must be empty. Example: FacultatiMin 0 and FacultatiMax 2 accept
                ' zero, one or two leftovers.
                If .ModYVoW = True Then
                    AdmitBase = Base.Count >= .FacultatiMin And Base.Count <= .FacultatiMax
                Else AdmitBase = Base.Count = 0
                End If
            End With
            '======================================================================================================================================================================
            If AdmitBase = True And Resu.Count = LiDYllMax Then
                ' A column is complete when Resu holds one entry per line; it is kept only if it
                ' also passes these four checks on the whole column.
                If Not TropDeTouVaDeep(col, Resu) And LastDay_IsSatAndUniWeek(col, Resu) And ComptColOk_r_MinHebDeep(col, Resu) And Not TropDeWELC_Deep(col, Resu) Then
                    ' A new list is stored rather than Resu itself, because Resu is the caller's
                    ' working list and is edited again as the search backtracks.
                    Dim RstQt As New List(Of Integer)
                    IniKol_ParLst(RstQt, Resu)
                    ResuLst.Add(RstQt)
                    CombiFound = ResuLst.Count
                End If
            Else
                ' Working copies keep this frame's Base and Resu unchanged; every trial below
                ' edits SousBase and SousResu and then restores them.
                Dim SansOk As Boolean
                Dim SousBase As New List(Of Integer)
                SousBase.AddRange(Base)
                Dim SousResu As New List(Of Integer)
                SousResu.AddRange(Resu)
                '--------------------------------------------------------------------------------------------------------------------------------------------------------
                '   On-ajoute les touVa éventuels
                '--------------------------------------------------------------------------------------------------------------------------------------------------------
                For i As Integer = Resu.Count To LiDYllMax - 1
                    For j As Integer = 0 To Base.Count - 1
                        ' Reset for each candidate, so a failed earlier test cannot carry over to
                        ' the next task.
                        SansOk = False
                        With LLcPln(col, i)
                            ' A task is only tried when TaskEstAcq accepts it for this line and
                            ' the cell is both LLibre and Planif.
                            If TaskEstAcq(Base(j), i) = True Then
                                If .LLibre = True And .Planif = True Then
                                    ' If the same line is also Planif in the next column, the
                                    ' placement test runs directly; otherwise only tasks whose
                                    ' Deborde flag is False are tested. My_Settings_OptyVAD picks
                                    ' the VAD or LIT test in both branches.
                                    If LLcPln(col + 1, i).Planif = True Then
                                        If My_Settings_OptyVAD Then
                                            SansOk = TouKolDeep_VAD(col, i, Base(j))
                                        Else SansOk = TouKolDeep_LIT(col, i, Base(j))
                                        End If
                                    Else
                                        If ClsVac.lstVac(Base(j)).Deborde = False Then
                                            If My_Settings_OptyVAD Then
                                                SansOk = TouKolDeep_VAD(col, i, Base(j))
                                            Else SansOk = TouKolDeep_LIT(col, i, Base(j))
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End With
                        ' The placement is applied, explored recursively, then undone in reverse
                        ' order, so VacAdispo and StatOfTask are back to their previous values
                        ' before the next candidate is tried.
                        If SansOk = True Then
                            If My_Settings_OptyVAD Then VacAdispo(i, Base(j)) -= 1
                            If RespectQuotas = True Then StatOfTask(Base(j)) += 1
                            SousResu.Add(Base(j))
                            ' SousBase equals Base here because every earlier trial reinserted its
                            ' element at the same index, so RemoveAt(j) removes exactly Base(j)
                            ' and Insert(j, ...) restores the original order.
                            SousBase.RemoveAt(j)
                            KolOverYll_Deep_SD(col, SousBase, SousResu, ResuLst)
                            SousResu.RemoveAt(SousResu.Count - 1)
                            SousBase.Insert(j, Base(j))
                            If My_Settings_OptyVAD Then VacAdispo(i, Base(j)) += 1
                            If RespectQuotas = True Then StatOfTask(Base(j)) -= 1
                        End If
                    Next
                    ' After all candidates for line i, the line is left as Id_TouVa and the search
                    ' moves on; this also covers solutions where the line gets no task.
                    SousResu.Add(ClsVac.Id_TouVa)
                Next
                ' After the loop, SousResu has one entry per line with every remaining line set to
                ' Id_TouVa, and SousBase equals Base. Recursing then reaches the complete-column
                ' branch only when the leftovers are acceptable. When Resu was already full but
                ' AdmitBase is False, the loop is empty and this branch ends with nothing added.
                If AdmitBase = True Then KolOverYll_Deep_SD(col, SousBase, SousResu, ResuLst)
                SousBase.Clear() : SousResu.Clear()
                '--------------------------------------------------------------------------------------------------------------------------------------------------------
            End If
        End Sub

        ''' <summary>
        ''' Reports whether any task id occurs twice in PrsPln(Col) by comparing the first element
        ''' with all later ones, then dropping it and repeating. Example: [4, 7, 4] matches on the
        ''' first pass and returns True; [4, 7] returns False after two passes; an empty list
        ''' returns False.
        ''' </summary>
        Public Function Doublon_PrsPln(ByVal Col As Integer) As Boolean
            Dim LstTempo As New List(Of Integer)
            '----------------------------------------------------------------------------------------
            LstTempo.AddRange(PrsPln(Col))
            '----------------------------------------------------------------------------------------
            While LstTempo.Count > 0
                For j As Integer = 1 To LstTempo.Count - 1
                    If LstTempo(0) = LstTempo(j) Then
                        Return True
                    End If
                Next
                LstTempo.RemoveAt(0)
            End While
            Return False
        End Function

        ''' <summary>
        ''' Caches the duplicate test for each column in range, because KolQuest and KolQuestDeep
        ''' read DoublonPrs(col) to choose the AD or SD search; it must run after PrsPln is filled.
        ''' </summary>
        Public Sub INIT_DoublonPrs()
            For Col As Integer = PremKoyll To DernKoyll
                DoublonPrs(Col) = Doublon_PrsPln(Col)
            Next
        End Sub


        ''' <summary>
        ''' Shuffles Base in place when it holds more than Touillo_Seuil entries. Int(Count * Rnd())
        ''' always lies between 0 and Count - 1 because Rnd is below 1. The loop bound is evaluated
        ''' once at the start, so there are exactly as many draws as original entries. Lists at or
        ''' below the threshold keep their order.
        ''' </summary>
        Public Sub TouilloPrsPln(ByRef Base As List(Of Integer))
            Dim Item As Integer

            If Base.Count > Touillo_Seuil Then
                PrsMix.Clear()
                For i As Integer = 0 To Base.Count - 1
                    Item = Int(Base.Count * Rnd())
                    PrsMix.Add(Base(Item))
                    Base.RemoveAt(Item)
                Next
                Base.Clear()
                Base.AddRange(PrsMix)
            End If
        End Sub

        ''' <summary>
        ''' Moves up to TouilloMax + 1 randomly drawn entries to the front and appends the rest in
        ''' their original order. Example: 10 entries with TouilloMax 3 give 4 random picks followed
        ''' by the other 6. An empty Base gives IdxMax -1, so no draw happens.
        ''' </summary>
        Public Sub TouilloDesKol(ByRef Base As List(Of List(Of Integer)))
            Dim ItemM As Integer
            Dim IdxMax As Integer

            ' Randomize reseeds Rnd from the system timer, so successive calls give different
            ' orders.
            Randomize()

            DesKolMix.Clear()

            IdxMax = Base.Count - 1
            If IdxMax > TouilloMax Then IdxMax = TouilloMax
            For i As Integer = 0 To IdxMax
                ItemM = Int(Base.Count * Rnd())
                DesKolMix.Add(Base(ItemM))
                Base.RemoveAt(ItemM)
            Next
            If Base.Count > 0 Then DesKolMix.AddRange(Base)
            Base.Clear()
            Base.AddRange(DesKolMix)
        End Sub

        ''' <summary>
        ''' Counts the lines of column Col whose cell is Planif.
        ''' </summary>
        Public Function NbrDe_DgtPlanif(ByVal Col As Integer) As Integer
            NbrDe_DgtPlanif = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                If LLcPln(Col, Lin).Planif = True Then NbrDe_DgtPlanif += 1
            Next
        End Function

        ''' <summary>
        ''' Resets the shared search lists from PrsPln(col) and shuffles the pool, so the search
        ''' visits tasks in a random order. It then fills KolLst with the AD or SD search, depending
        ''' on whether the pool holds duplicate ids.
        ''' </summary>
        Private Sub KolQuest(ByVal col As Integer, ByRef KolLst As List(Of List(Of Integer)))
            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))
            ResuPrs.Clear()
            KolLst.Clear()
            Randomize()
            TouilloPrsPln(BasePrs)
            KolOverBreak = False
            ' Report_Elapsed is set 200 ms past the current chronometer reading, just before the
            ' first progress report.
            Report_Elapsed = ChronoYllQuest.ElapsedMilliseconds + 200
            '---------------------------------------------------------------------------
            TacheDeFond.ReportProgress(0)
            '---------------------------------------------------------------------------
            If DoublonPrs(col) = True Then
                KolLstEnNomb.Clear()
                '---------------------------------------------------------------------------
                KolOverYll_AD(col, BasePrs, ResuPrs, KolLst)
                '---------------------------------------------------------------------------
            Else
                KolOverYll_SD(col, BasePrs, ResuPrs, KolLst)
                '---------------------------------------------------------------------------
            End If
            '---------------------------------------------------------------------------
            If KolLst.Count = 0 Then ColBloquée = True
            '--------------------------------------------------------------
            If StopCombi = True And ColBloquée = False And My_Settings_ModeDeepY = False Then
                ' The popup appears only outside deep mode, when StopCombi is set and the column
                ' got at least one candidate. A list that reached LimDeCombParKoll triggers one
                ' more progress report first. An empty list marks the column as blocked just
                ' above.
                If KolLst.Count = LimDeCombParKoll Then TacheDeFond.ReportProgress(0)
                MonDial_PopUp(Titre_StopCombi_Txt, Message_StopCombi(col), "", Ico_Combi, 2)
            End If
        End Sub

        ''' <summary>
        ''' Sets the deadline that KolOverYll_Deep_SD compares against; outside deep mode, or with
        ''' no running task, MaxElapsed keeps its previous value.
        ''' </summary>
        Public Sub INIT_MaxElapsed()
            If My_Settings_ModeDeepY = True And TachEnCours = True Then
                MaxElapsed = ChronoYllQuest.ElapsedMilliseconds + My_Settings_SpeedYDeep
            End If
        End Sub

        ''' <summary>
        ''' Keeps N entries drawn at random without repetition and discards the rest; lists with N
        ''' or fewer entries are left as they are. Example: 10 candidates with N 3 leave 3.
        ''' </summary>
        Public Sub SelectCombiDeep(ByVal N As Integer, ByRef KolLst As List(Of List(Of Integer)))
            Dim ItemM As Integer
            '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
            If KolLst.Count > N Then
                CombisSelect.Clear()
                For i As Integer = 0 To N - 1
                    ItemM = Int(KolLst.Count * Rnd())
                    CombisSelect.Add(KolLst(ItemM))
                    KolLst.RemoveAt(ItemM)
                Next
                KolLst.Clear()
                KolLst.AddRange(CombisSelect)
            End If
            '----------------------------------------------------------------------------------------------------------------------------------------------------------------------
        End Sub

        ''' <summary>
        ''' Deep search for one column: clears previous results, gives this column its own budget of
        ''' My_Settings_SpeedYDeep ms, runs the AD or SD deep search, then trims the result to a few
        ''' random candidates.
        ''' </summary>
        Private Sub KolQuestDeep(ByVal col As Integer, ByRef KolLst As List(Of List(Of Integer)))

            Dim SelectN As Integer = 1

            CombiFound = 0
            KolLst.Clear()

            ' The progress value grows linearly with col and is only reported when the range spans
            ' more than one column.
            If DernKoyll > PremKoyll Then TacheDeFond.ReportProgress((ProefA * col) + ProefB)
            '---------------------------------------------------------------------------------------------
            ResuPrs.Clear()
            BasePrs.Clear()
            BasePrs.AddRange(PrsPln(col))
            Randomize()
            TouilloPrsPln(BasePrs)
            KolOverBreak = False
            ' The deadline is taken from the current chronometer reading, so every column gets the
            ' same budget whatever earlier columns used.
            MaxElapsed = ChronoYllQuest.ElapsedMilliseconds + My_Settings_SpeedYDeep
            '---------------------------------------------------------------------------------------------
            If DoublonPrs(col) = True Then
                KolLstEnNomb.Clear()
                '-----------------------------------------------------------------------------------------
                KolOverYll_Deep_AD(col, BasePrs, ResuPrs, KolLst)
                '-----------------------------------------------------------------------------------------
            Else
                KolOverYll_Deep_SD(col, BasePrs, ResuPrs, KolLst)
                '-----------------------------------------------------------------------------------------
            End If
            ' Later columns keep more candidates. Example with TiersZone 10 and DeuxTiersZone 20:
            ' col 25 keeps 4, col 15 keeps 3, col 5 keeps 2.
            If col > DeuxTiersZone Then
                SelectN = 4
            Else
                If col > TiersZone Then
                    SelectN = 3
                Else
                    SelectN = 2
                End If
            End If
            SelectCombiDeep(SelectN, KolLst)
            '-------------------------------------------------------------------------------------------------------
            CombiFound = KolLst.Count
        End Sub

        ''' <summary>
        ''' For the seven columns PreCol to PreCol + 6, removes the task held on line Lin from that
        ''' column's pool; List.Remove drops only the first matching occurrence, and Id_TouVa cells
        ''' are skipped. IncPrsPln reverses this but appends at the end, so pool order can change.
        ''' </summary>
        Public Sub DecPrsPln(ByVal PreCol As Integer, ByVal Lin As Integer)
            For i As Integer = PreCol To PreCol + 6
                If LLcPln(i, Lin).IdTask <> ClsVac.Id_TouVa Then PrsPln(i).Remove(LLcPln(i, Lin).IdTask)
            Next
        End Sub

        Public Sub IncPrsPln(ByVal PreCol As Integer, ByVal Lin As Integer)
            For i As Integer = PreCol To PreCol + 6
                If LLcPln(i, Lin).IdTask <> ClsVac.Id_TouVa Then PrsPln(i).Add(LLcPln(i, Lin).IdTask)
            Next
        End Sub

        ''' <summary>
        ''' Writes candidate column KolPorteur.VidApt into grid column Koll on lines where DgtLib is
        ''' set. Only LLibre cells are overwritten, but CalculCompt_r runs on every DgtLib line, so
        ''' its counters also account for fixed cells.
        ''' </summary>
        Public Sub Koltiner(ByVal Koll As Integer, ByRef KolPorteur As Stc_Lgr)
            With KolPorteur
                If ModèleCyclique = True Then
                    For Lin As Integer = 0 To LiDYllMax - 1
                        If DgtLib(Lin) = True Then
                            With LLcPln(Koll, Lin)
                                If .LLibre = True Then
                                    .IdTask = KolPorteur.VidApt(Lin)

                                    ' In the cyclic model the same task is also written one cycle
                                    ' earlier and one cycle later, as long as those columns fall
                                    ' within 0 to ColMaxYll, so neighbouring cycles hold the same
                                    ' task on that line.
                                    If Koll - JrsParCyc >= 0 Then LLcPln(Koll - JrsParCyc, Lin).IdTask = KolPorteur.VidApt(Lin)
                                    If Koll + JrsParCyc <= ColMaxYll Then LLcPln(Koll + JrsParCyc, Lin).IdTask = KolPorteur.VidApt(Lin)
                                End If
                                CalculCompt_r(Koll, Lin, .IdTask)
                            End With
                        End If
                    Next
                Else
                    For Lin As Integer = 0 To LiDYllMax - 1
                        If DgtLib(Lin) = True Then
                            With LLcPln(Koll, Lin)
                                If .LLibre = True Then .IdTask = KolPorteur.VidApt(Lin)
                                CalculCompt_r(Koll, Lin, .IdTask)
                            End With
                        End If
                    Next
                End If
            End With
        End Sub

        ''' <summary>
        ''' Measures how far the remaining availability VacAdispo strays from a linear share of the
        ''' starting availability VacAdispoDeb. The sum covers every active task on each line where
        ''' VADonc is set; a lower value means a more even use so far.
        ''' </summary>
        Private Function KolLimateur(ByVal Col As Integer) As Single

            Dim FactColTesté As Single = 1.0
            Dim CumOfVADelt As Single = 0

            ' The / operator gives a fractional result. Example: PremKoyll 0, DernKoyll 9 and Col
            ' 4 give 5 / 10 = 0.5, so a starting availability of 8 expects 4; a current value of 6
            ' adds 2 to the sum.
            FactColTesté = (DernKoyll - Col) / (DernKoyll - PremKoyll + 1)
            For Lin As Integer = 0 To LiDYllMax - 1
                If VADonc(Lin) = True Then
                    For j As Integer = 0 To ClsVac.RangDerAct
                        CumOfVADelt += Math.Abs(VacAdispo(Lin, ClsVac.IdAptDansLstVac(j)) - (FactColTesté * VacAdispoDeb(Lin, ClsVac.IdAptDansLstVac(j))))
                    Next
                End If
            Next
            Return CumOfVADelt
        End Function

        ''' <summary>
        ''' Applies the candidate's use of availability with DecVacDis, scores the result, then
        ''' restores it with IncVacDis, so VacAdispo is unchanged once the call returns.
        ''' </summary>
        Private Function TouKolLimateur(ByVal Col As Integer, ByRef KolGotRef As Stc_Lgr) As Single
            DecVacDis(KolGotRef)
            TouKolLimateur = KolLimateur(Col)
            IncVacDis(KolGotRef)
        End Function

        ''' <summary>
        ''' On each DgtLib line, counts runs of consecutive non-Id_TouVa cells between PreCol and
        ''' DerCol, scoring a run when an Id_TouVa cell closes it: 2 cells add 1, 3 add 2, 4 or more
        ''' add 3, and a single cell adds 0. A run still open at DerCol adds nothing. Example: task,
        ''' task, task, Id_TouVa, task, Id_TouVa scores 2.
        ''' </summary>
        Public Function Agregation(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Dim Comptor As Integer
            Agregation = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                If DgtLib(Lin) = True Then
                    '--------------------------------------------------------------------------------------------------
                    Comptor = 0
                    '--------------------------------------------------------------------------------------------------
                    For kol As Integer = PreCol To DerCol
                        If LLcPln(kol, Lin).IdTask <> ClsVac.Id_TouVa Then
                            Comptor += 1
                        Else
                            If Comptor > 1 Then
                                Select Case Comptor
                                    Case = 2
                                        Agregation += 1
                                    Case = 3
                                        Agregation += 2
                                    Case >= 4
                                        Agregation += 3
                                End Select
                            End If
                            Comptor = 0
                        End If
                    Next
                End If
            Next
        End Function

        ''' <summary>
        ''' Counts task changes between adjacent cells on DgtLib lines, but only where the later
        ''' column falls on Tuesday to Friday (DayOfWeek 2 to 5), so changes into a Monday or across
        ''' a weekend are ignored. Both cells must hold tasks. The loop reaches DerCol + 1 and reads
        ''' column PreCol - 1, so both columns must exist in the grid.
        ''' </summary>
        Private Function Mixtion(ByVal PreCol As Integer, ByVal DerCol As Integer) As Integer
            Mixtion = 0
            For Lin As Integer = 0 To LiDYllMax - 1
                If DgtLib(Lin) = True Then
                    '----------------------------------------------------------------------------------------
                    For kol As Integer = PreCol To DerCol + 1
                        If JrsPln(kol).DayOfWeek > 1 And JrsPln(kol).DayOfWeek < 6 Then
                            If LLcPln(kol, Lin).IdTask <> ClsVac.Id_TouVa Then
                                With LLcPln(kol - 1, Lin)
                                    If .IdTask <> ClsVac.Id_TouVa Then
                                        If .IdTask <> LLcPln(kol, Lin).IdTask Then
                                            Mixtion += 1
                                        End If
                                    End If
                                End With
                            End If
                        End If
                    Next
                End If
            Next
        End Function

        ''' <summary>
        ''' Adds the aggregation and mixing penalties that are switched on; with both options off
        ''' the result is 0.
        ''' </summary>
        Public Function AgrégaMixtion(ByVal PreCol As Integer, ByVal DerCol As Integer, ByVal OptAgrégat As Boolean, ByVal OptMélange As Boolean) As Integer
            AgrégaMixtion = 0
            If OptAgrégat = True Then AgrégaMixtion += Agregation(PreCol, DerCol)
            If OptMélange = True Then AgrégaMixtion += Mixtion(PreCol, DerCol)
        End Function
        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Public Sub CalculEcarDeVisOtt()
            '----------------------------------------------------------------------------------
            Dim EcarDeVisOtt(LiDYllMax - 1) As Integer
            '----------------------------------------------------------------------------------
            SomEcarDeVisOtt = 0
            ' Ecartceptable becomes True only after every line passes. An early exit leaves it
            ' False and leaves SomEcarDeVisOtt holding a partial sum.
            Ecartceptable = False
            '---------------------------------------------------------------------------------
            If RespectQuotaMin = True Then
                ' When minimum quotas apply, one active task below its LstQuotaMin rejects the
                ' whole solution, and the rejection is tallied in BlocOfSol(DernKoyll, 0, 6).
                For i As Integer = 0 To ClsVac.RangDerAct
                    If StatOfTask(ClsVac.IdAptDansLstVac(i)) < LstQuotaMin(ClsVac.IdAptDansLstVac(i)) Then
                        BlocOfSol(DernKoyll, 0, 6) += 1
                        Exit Sub
                    End If
                Next
            End If
            '------------------------------------------------------------------------------------
            For Lin As Integer = 0 To LiDYllMax - 1
                ' Lines flagged DgtRen take no part in the gap.
                If DgtRen(Lin) = False Then
                    ' Before DerColOtt, the counter is refreshed on the next column and the
                    ' planned contribution DeltApporSol is added. Example: ComptT 40, DeltApporSol
                    ' 2 and CptVisOtt 45 give a gap of -3. At DerColOtt, the gap is instead the
                    ' counter growth between PreColOtt - 1 and DerColOtt.
                    If DernKoyll < ClsByc.DerColOtt Then
                        CalculCompt_r(DernKoyll + 1, Lin, LLcPln(DernKoyll + 1, Lin).IdTask)
                        EcarDeVisOtt(Lin) = LLcPln(DernKoyll + 1, Lin).ComptT + DeltApporSol(Lin) - CptVisOtt(Lin)
                    Else
                        EcarDeVisOtt(Lin) = LLcPln(ClsByc.DerColOtt, Lin).ComptT - LLcPln(ClsByc.PreColOtt - 1, Lin).ComptT - CptVisOtt(Lin)
                    End If
                    '-----------------------------------------------------------------------
                    If ModèleCyclique = True Or My_Settings_AfficherReport = True Then
                        ' Carry-over hours are added for the task just before PreColOtt and
                        ' subtracted for the task at DerColOtt, so only the period's own amount is
                        ' compared.
                        EcarDeVisOtt(Lin) += ClsVac.lstVac(LLcPln(ClsByc.PreColOtt - 1, Lin).IdTask).HTReport
                        EcarDeVisOtt(Lin) -= ClsVac.lstVac(LLcPln(ClsByc.DerColOtt, Lin).IdTask).HTReport
                    End If
                    '-----------------------------------------------------------------------
                    If My_Settings_OptyEcarNeg = True Then
                        ' A gap more negative than the allowed margin rejects the solution and is
                        ' tallied per line in BlocOfSol(DernKoyll, Lin, 8). Example: a gap of -3
                        ' with My_Settings_MyxEcarNeg 2 is rejected.
                        If EcarDeVisOtt(Lin) < -My_Settings_MyxEcarNeg Then
                            BlocOfSol(DernKoyll, Lin, 8) += 1
                            Exit Sub
                        End If
                    End If
                    '------------------------------------------------------------------------
                    SomEcarDeVisOtt += Math.Abs(EcarDeVisOtt(Lin))
                End If
            Next
            Ecartceptable = True
        End Sub

        ''' <summary>
        ''' Counts worked weekends on line Lin from PremKoyll up to iCol - 2, starting at 1 so the
        ''' weekend being placed at iCol is already counted. The column just before iCol is left
        ''' out, so with iCol on a Sunday the preceding Saturday is not counted twice. The result is
        ''' True when the count exceeds the line's MyxDeWET.
        ''' </summary>
        Private Function TropDeWET(ByVal iCol As Integer, ByVal Lin As Integer) As Boolean
            Dim per As Integer = 1
            For i As Integer = PremKoyll To iCol - 2
                ' With FullWE, a worked Saturday counts the weekend; without it, only Sundays are
                ' counted.
                If JrsPln(i).DayOfWeek = DayOfWeek.Saturday Then
                    If My_Settings_FullWE = True Then
                        With LLcPln(i, Lin)
                            If .Planif = True Then
                                If .IdTask <> ClsVac.Id_TouVa Then
                                    per += 1
                                    ' Skips the next two columns after a counted Saturday, so the
                                    ' Sunday that follows it is not counted again.
                                    i += 2
                                End If
                            End If
                        End With
                    End If
                End If
                If JrsPln(i).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(i, Lin)
                        If .Planif = True Then If .IdTask <> ClsVac.Id_TouVa Then per += 1
                    End With
                End If
            Next
            TropDeWET = per > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeWET
        End Function

        ''' <summary>
        ''' Walks back one week at a time from iCol and counts consecutive weeks in which the line
        ''' holds Id_TouVa. With FullWE, the column before must also hold Id_TouVa. Any worked week
        ''' resets the streak. Example: MyxDeWELC 2 with three such weeks in a row returns True.
        ''' </summary>
        Private Function TropDeWELC_Zon(ByVal iCol As Integer, ByVal Lin As Integer) As Boolean
            Dim cpt As Integer = 0
            For i As Integer = iCol To PremKoyll Step -7
                With LLcPln(i, Lin)
                    If My_Settings_FullWE = True Then
                        If .IdTask = ClsVac.Id_TouVa And LLcPln(i - 1, Lin).IdTask = ClsVac.Id_TouVa Then
                            cpt += 1
                        Else
                            cpt = 0
                        End If
                    Else
                        If LLcPln(i, Lin).IdTask = ClsVac.Id_TouVa Then
                            cpt += 1
                        Else
                            cpt = 0
                        End If
                    End If
                End With
                If cpt > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeWELC Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Finds the longest run of consecutive worked weekends on line Lin from the start of the
        ''' range up to iCol, and returns a nonzero value when that run exceeds the line's
        ''' MyxDeWECT.
        ''' </summary>
        Public Function TropDeWECT_SurZon(ByVal iCol As Integer, ByVal Lin As Integer) As Integer
            Dim cptMax As Integer = 0
            Dim cpt As Integer = 0
            Dim Deb As Integer
            Dim Fin As Integer

            ' The span is widened so that whole weekends are seen: it includes the Saturday before
            ' a range that starts on a Sunday, and the Sunday after an iCol that falls on a
            ' Saturday.
            If JrsPln(PremKoyll).DayOfWeek = DayOfWeek.Sunday Then
                Deb = PremKoyll - 1
            Else
                Deb = PremKoyll
            End If
            If JrsPln(iCol).DayOfWeek = DayOfWeek.Saturday Then
                Fin = iCol + 1
            Else
                Fin = iCol
            End If
            For j As Integer = Deb To Fin
                If JrsPln(j).DayOfWeek = DayOfWeek.Saturday Then
                    If My_Settings_FullWE = True Then
                        With LLcPln(j, Lin)
                            If .Planif = True Then
                                If .IdTask <> ClsVac.Id_TouVa Then
                                    cpt += 1
                                    ' After a worked Saturday the scan skips the rest of that
                                    ' weekend, so its Sunday cannot reset or increase the run.
                                    j += 2
                                End If
                            End If
                        End With
                    End If
                End If
                If JrsPln(j).DayOfWeek = DayOfWeek.Sunday Then
                    With LLcPln(j, Lin)
                        If .Planif = True And .IdTask <> ClsVac.Id_TouVa Then
                            cpt += 1
                        Else
                            ' Only a Sunday without a task resets the run; a Saturday without a
                            ' task leaves the count unchanged.
                            cpt = 0
                        End If
                    End With
                End If
                If cpt > cptMax Then cptMax = cpt
            Next
            Return (cptMax > ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeWECT)
        End Function

        Private Function TropDeTouVa(ByVal IdCol As Integer, ByVal Lin As Integer) As Boolean
            ' A limit of 10 or more turns the check off.
            If ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa < 10 Then
                If LLcPln(IdCol, Lin).IdTask = ClsVac.Id_TouVa Then
                    ' True only when the cell at IdCol and the MyxDeTouVa cells before it all hold
                    ' Id_TouVa and are Planif. Example: MyxDeTouVa 2 rejects Id_TouVa at IdCol
                    ' when IdCol - 1 and IdCol - 2 already hold it. Columns too close to PremKoyll
                    ' are never rejected.
                    If IdCol >= PremKoyll + ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa Then
                        For i As Integer = 1 To ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa
                            With LLcPln(IdCol - i, Lin)
                                If .Planif = False Then
                                    Return False
                                Else
                                    If .IdTask <> ClsVac.Id_TouVa Then Return False
                                End If
                            End With
                        Next
                        Return True
                    End If
                End If
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same test as TropDeTouVa, but the range starts at ColDeb, and a cell that is not LLibre
        ''' also ends the run.
        ''' </summary>
        Private Function TropDeTouVa_v(ByVal IdCol As Integer, ByVal Lin As Integer, ByVal ColDeb As Integer) As Boolean
            If ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa < 10 Then
                If LLcPln(IdCol, Lin).IdTask = ClsVac.Id_TouVa Then
                    If IdCol >= ColDeb + ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa Then
                        For i As Integer = 1 To ClsDgt.lstDgt(IdDgt_Lin(Lin)).MyxDeTouVa
                            With LLcPln(IdCol - i, Lin)
                                If .Planif = False Or .LLibre = False Then
                                    Return False
                                Else
                                    If .IdTask <> ClsVac.Id_TouVa Then Return False
                                End If
                            End With
                        Next
                        Return True
                    End If
                End If
            End If
            Return False
        End Function

        '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------

        Public Function TouKol_LIT_SA(ByVal IdCol As Integer, ByRef StcKol As List(Of Integer)) As Boolean
            ' The local list shadows the StatOfTask member and receives a copy of its counts, so
            ' the quota trial below never changes the shared counters.
            Dim StatOfTask As List(Of Integer)
            '--------------------------------------------------------------
            ' While Garde
            '--------------------------------------------------------------
            If RespectQuotaMax = True Then
                StatOfTask = New List(Of Integer)
                StatOfTask.InsertRange(0, Me.StatOfTask)
                For i As Integer = 0 To LiDYllMax - 1
                    If StcKol(i) <> ClsVac.Id_TouVa Then
                        If DgtLib(i) = True And LLcPln(IdCol, i).Planif = True Then
                            ' Counts build up inside the column, so the same task on two lines is
                            ' counted twice. Example: StatOfTask 4 and LstQuotaMax 5 accept the
                            ' first extra placement (5) and reject the second (6).
                            If StatOfTask(StcKol(i)) + 1 > LstQuotaMax(StcKol(i)) Then Return False
                            StatOfTask(StcKol(i)) += 1
                        End If
                    End If
                Next
                StatOfTask.Clear()
            End If
            '--------------------------------------------------------------
            For i As Integer = 0 To LiDYllMax - 1
                If StcKol(i) <> ClsVac.Id_TouVa Then
                    If DgtLib(i) = True And LLcPln(IdCol, i).Planif = True Then
                        ' The left-side ban test runs for every placed task before any
                        ' day-specific check.
                        If EstOffBanSol_Left(IdCol, i, StcKol(i)) = True Then Return False
                    End If
                End If
            Next
            '--------------------------------------------------------------
            Select Case JrsPln(IdCol).DayOfWeek
                ' A Sunday column checks the weekend limits, because Sunday closes the weekend.
                Case = DayOfWeek.Sunday
                    For i As Integer = 0 To LiDYllMax - 1
                        If DgtLib(i) = True And LLcPln(IdCol, i).Planif = True Then
                            '-------------------------------------------------------------------
                            If My_Settings_OptyMinARéal = True Then
                                ' The minimum check runs on every plannable line, including lines
                                ' that get Id_TouVa.
                                If ComptColOk_r_MinHeb(IdCol, i, StcKol(i)) = False Then Return False
                            End If
                            '-------------------------------------------------------------------
                            If StcKol(i) <> ClsVac.Id_TouVa Then
                                If ComptColOk_r(IdCol, i, StcKol(i)) = False Then Return False
                                If EstOffBanSol_Right(IdCol, i, StcKol(i)) = True Then Return False
                                '----------------------------------------------------------------------------------------
                                If My.Settings.OptyMaxDeWECT Then
                                    If TropDeWECT_SurZon(IdCol, i) Then Return False
                                End If
                                '-----------------------------------------------------------------------------------------
                                If My_Settings_OptyMaxDeWET = True Then
                                    If TropDeWET(IdCol, i) Then Return False
                                End If
                            Else
                                ' For an Id_TouVa entry, the run limit is checked, and so is the
                                ' weekend-off streak, unless the cell is fixed (not LLibre) and
                                ' already holds a task.
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    If TropDeTouVa(IdCol, i) Then Return False
                                End If
                                '-----------------------------------------------------------------------------------------
                                If Not (LLcPln(IdCol, i).IdTask <> ClsVac.Id_TouVa And LLcPln(IdCol, i).LLibre = False) Then
                                    '------------------------------------------
                                    If My_Settings_OptyMaxDeWELC Then
                                        If TropDeWELC_Zon(IdCol, i) Then Return False
                                    End If
                                    '------------------------------------------
                                End If
                            End If
                            ' With Opt_UNIWE, Saturday and Sunday must both hold tasks or both
                            ' hold Id_TouVa; two different tasks are allowed. Example: a task on
                            ' Saturday with Id_TouVa on Sunday is rejected.
                            If Opt_UNIWE Then
                                If LLcPln(IdCol - 1, i).IdTask <> StcKol(i) Then
                                    If LLcPln(IdCol - 1, i).IdTask = ClsVac.Id_TouVa Or StcKol(i) = ClsVac.Id_TouVa Then Return False
                                End If
                            End If
                        End If
                    Next
                Case = DayOfWeek.Saturday
                    For i As Integer = 0 To LiDYllMax - 1
                        If DgtLib(i) = True And LLcPln(IdCol, i).Planif = True Then
                            ' On a Saturday the weekend counters apply only with FullWE, because
                            ' without it TropDeWET and TropDeWECT_SurZon count Sundays only.
                            If StcKol(i) <> ClsVac.Id_TouVa Then
                                If ComptColOk_r(IdCol, i, StcKol(i)) = False Then Return False
                                If EstOffBanSol_Right(IdCol, i, StcKol(i)) = True Then Return False
                                '------------------------------------------------------------------------------------
                                If My_Settings_FullWE = True Then
                                    '----------------------------------------------------------------------------------------
                                    If My.Settings.OptyMaxDeWECT Then
                                        If TropDeWECT_SurZon(IdCol, i) Then Return False
                                    End If
                                    '-----------------------------------------------------------------------------------------
                                    If My_Settings_OptyMaxDeWET = True Then
                                        If TropDeWET(IdCol, i) Then Return False
                                    End If
                                End If
                                '-------------------------------------------------------------------------------------
                            Else
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    If TropDeTouVa(IdCol, i) Then Return False
                                End If
                            End If
                            ' When the last searched column is a Saturday, its Sunday lies outside
                            ' the search range, so the weekend rule is checked against column
                            ' IdCol + 1 and ComptColOk_r_MinHebPlus is used.
                            If IdCol = DernKoyll Then
                                If Opt_UNIWE Then
                                    If LLcPln(IdCol + 1, i).IdTask <> StcKol(i) Then
                                        If LLcPln(IdCol + 1, i).IdTask = ClsVac.Id_TouVa Or StcKol(i) = ClsVac.Id_TouVa Then Return False
                                    End If
                                End If
                                If My_Settings_OptyMinARéal = True Then
                                    If ComptColOk_r_MinHebPlus(IdCol, i, StcKol(i)) = False Then Return False
                                End If
                            End If
                        End If
                    Next
                ' Weekdays need only the counter, ban and Id_TouVa run checks, plus the minimum
                ' check on the last column.
                Case Else
                    For i As Integer = 0 To LiDYllMax - 1
                        If DgtLib(i) = True And LLcPln(IdCol, i).Planif = True Then
                            If StcKol(i) <> ClsVac.Id_TouVa Then
                                If ComptColOk_r(IdCol, i, StcKol(i)) = False Then Return False
                                If EstOffBanSol_Right(IdCol, i, StcKol(i)) = True Then Return False
                            Else
                                If My_Settings_OptyMaxDeTouVa = True Then
                                    If TropDeTouVa(IdCol, i) Then Return False
                                End If
                            End If
                            If IdCol = DernKoyll Then
                                If My_Settings_OptyMinARéal = True Then
                                    If ComptColOk_r_MinHebPlus(IdCol, i, StcKol(i)) = False Then Return False
                                End If
                            End If
                        End If
                    Next
            End Select
            ' Reached only when every line of the column passed each enabled check.
            Return True
        End Function
    End Class


End Module
