' Runs a depth-first search that fills a grid of cells (LLcPln, indexed by column then line) one
' column at a time, from PremKoall to DernKoall. Each candidate combination for a column is
' written in with Koltiner before recursing into the next column. Free, available, non-forced
' cells of that column are then reset to Klsvac.Id_TouVa. When the recursion passes the last
' column, the filled grid is scored by CalculEcarDeVisOtt and kept if acceptable. MisEnKoll must
' first fill DesKol for every zone column, reusing an earlier column's list when both columns
' match. The remaining helpers keep the VacAdispo and StatOfTask counters in step with the search
' and answer whether a task already sits on a line within a column range.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports WindowsApplication.LBase
Imports WindowsApplication.OBase
Imports WindowsApplication.Klscfg
Imports WindowsApplication.Klscpt
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module BBase
#Region "All_QUEST"
    Partial Public Class Kls_ALL
#Region "Arbo_Kol"
        ''' <summary>
        ''' Cleared by MisEnKoll before each column's combinations are built; if it is true
        ''' afterwards, the preparation is marked as abridged.
        ''' </summary>
        Public _
            StopCombi As Boolean

        ''' <summary>
        ''' Planning grid indexed (column, line); every search routine reads and writes it in place,
        ''' so its contents at any moment reflect the current branch of the recursion.
        ''' </summary>
        Public _
            LLcPln(,) As Stk_LLc

        ''' <summary>
        ''' Maps a column to its index in Klsgnt.lstGnt; MisEnKoll compares the entries of two
        ''' columns to decide whether their combinations can be shared.
        ''' </summary>
        Public IdGnt_Col() As Integer

        ''' <summary>
        ''' First column of the retained range; it bounds the whole-cycle checks and the lower part
        ''' scanned outside the zone.
        ''' </summary>
        Public _
            PreColRet As Integer

        ''' <summary>
        ''' For each zone column (offset from PremKoall), the 1-based position of the candidate
        ''' currently being explored; ArboriKol_VAD pairs it with SolRetEnTout, which holds the
        ''' candidate count.
        ''' </summary>
        Dim _
            SolRetAtteint() As Integer

#End Region


#Region "ARBO_DEEP complete"
        ''' <summary>
        ''' Deep search that regenerates its candidates per column with KolQuestDeep and does not
        ''' touch VacAdispo; only the optional quota counters are adjusted around each recursive
        ''' call.
        ''' </summary>
        Private Sub ArboriKolDeep_LIT(Koll As Integer)
            ' The colon joins both assignments to the inner If, so both flags are set only when
            ' CTRL_ALT() and ModAll are both true.
            If CTRL_ALT() Then If ModAll Then Arrêt_Forcé = True : StopReChe = True
            ' FullDeep also ends the search here, so once the restart timer sets it, every pending
            ' level returns at its next call and the whole recursion unwinds.
            If StopReChe Or FullDeep Then Exit Sub
            ' Past the last zone column every column holds a candidate, so the grid is a complete
            ' solution ready to be scored.
            If Koll > DernKoall Then
                CalculEcarDeVisOtt()

                If Ecartceptable Then
                    StockerDeepSol()
                    If NoMoreSolRequest() Then Exit Sub

                    ClignoStartA = True
                    ' Progress is the share of the solution target reached; for example 3
                    ' solutions out of a maximum of 10 reports 30.
                    TacheDeFond.ReportProgress(CInt(NumDeSolRet * 100 / My_Settings_MaxSolRet))
                End If

            Else
                De_ProfondumDeep_Circumspectis(Koll)

                ' When a restart interval is configured and the deadline has passed, the next
                ' deadline is pushed one interval ahead and FullDeep is raised to abandon this
                ' descent.
                If My_Settings_RelanceA > 0 Then
                    If KhronoAllQuest.ElapsedMilliseconds > StartRelance Then
                        StartRelance = KhronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
                        FullDeep = True
                    End If
                End If

                Dim _
                    DesKolDeep As New List(Of List(Of Integer)),
                    DesKolGot As New List(Of Stk_Lgr)

                ' KolQuestDeep fills the list with raw per-line task ids; each list is copied into
                ' an Stk_Lgr sized for every line before use.
                KolQuestDeep(Koll, DesKolDeep)

                For ez = 0 To DesKolDeep.Count - 1

                    Dim KolGot As New Stk_Lgr
                    KolGot.Init(LiDAllMax - 1)

                    For ed = 0 To DesKolDeep(ez).Count - 1
                        KolGot.IniVal(ed, DesKolDeep(ez)(ed))
                    Next

                    DesKolGot.Add(KolGot)
                Next

                DesKolDeep.Clear()

                If DesKolGot.Count > 0 Then

                    For c = 0 To DesKolGot.Count - 1

                        Koltiner(Koll, DesKolGot(c))

                        ' Quota counters are raised only for the duration of the subtree and
                        ' lowered right after, so they always describe the current branch.
                        If RespectQuotas Then IncStatOfTask(DesKolGot(c))

                        ArboriKolDeep_LIT(Koll + 1)

                        If RespectQuotas Then DecStatOfTask(DesKolGot(c))

                        ' Undoing the column after each candidate clears only cells the search may
                        ' change; unavailable or forced cells keep what they held.
                        For Lin = 0 To LiDAllMax - 1
                            With LLcPln(Koll, Lin)
                                If .LLibre And .DDispo And Not .Forced Then .IdTask = Klsvac.Id_TouVa
                            End With
                        Next
                    Next
                End If
            End If
        End Sub

#End Region

#Region "ARBO_KOL Limatisé"
        ''' <summary>
        ''' Scores how far the remaining availability strays from an even use of it across the zone.
        ''' CoveDeb is the share of zone columns left after Col. For each line with VADonc set,
        ''' every active task adds |VacAdispo − CoveDeb × VacAdispoDeb|. Example: PremKoall 0,
        ''' DernKoall 6, Col 2 gives 4/7; a task with 7 slots at start should have 4 left, so 3
        ''' remaining adds 1. A lower total means closer to proportional consumption.
        ''' </summary>
        Private Function KolLimateur(Col As Integer) As Single

            Dim _
                CoveDeb As Single = 1,
                CoveFin As Single = 0

            ' Integer operands with / give a Double, so the fraction is not truncated before CSng.
            CoveDeb = CSng((DernKoall - Col) / (DernKoall - PremKoall + 1))

            For L = 0 To LiDAllMax - 1
                If VADonc(L) Then
                    For c = 0 To Klsvac.RangDerAct
                        CoveFin += Abs(VacAdispo(L, Klsvac.IdAptDansLstVak(c)) - CoveDeb * VacAdispoDeb(L, Klsvac.IdAptDansLstVak(c)))
                    Next
                End If
            Next

            Return CoveFin
        End Function

        ''' <summary>
        ''' Measures the cost as if the candidate were already placed. It takes the candidate's
        ''' tasks out of VacAdispo, scores, then puts them back, so the counters are unchanged on
        ''' return.
        ''' </summary>
        Private Function TouKolLimateur(Col As Integer, ByRef KolGotRef As Stk_Lgr) As Single
            DecVacDis(KolGotRef)

            Dim Surcout As Single = KolLimateur(Col)

            IncVacDis(KolGotRef)

            Return Surcout
        End Function


        ''' <summary>
        ''' Search over the precomputed DesKol lists that keeps VacAdispo in step with the branch.
        ''' At each column it tries the accepted candidates in ascending cost order, so the most
        ''' evenly balanced choices are explored first.
        ''' </summary>
        Private Sub ArboriKol_VAD(Koll As Integer)
            If CTRL_ALT() Then If ModAll Then Arrêt_Forcé = True : StopReChe = True

            If StopReChe Then Exit Sub

            If Koll > DernKoall Then
                CalculEcarDeVisOtt()
                If Ecartceptable Then
                    StockerSol()
                    If NoMoreSolRequest() Then Exit Sub

                    ClignoStartA = True
                End If

            Else
                ' Called before the candidates of the column are gathered, once per visit of a
                ' non-final column.
                De_Profondum_Circumspectis(Koll)

                Dim _
                    DesKolGot As New List(Of Stk_Lgr),
                    DesKolCout As New List(Of Single)

                For c = 0 To DesKol(Koll).Count - 1

                    ' Candidates rejected by TouKol_VAD are never costed or explored.
                    If TouKol_VAD(Koll, DesKol(Koll)(c)) Then
                        Dim _
                            KolGot As New Stk_Lgr,
                            Surcout As Single,
                            iPlace As Integer

                        KolGot.Init(LiDAllMax - 1)

                        For ed = 0 To DesKol(Koll)(c).Count - 1
                            KolGot.IniVal(ed, DesKol(Koll)(c)(ed))
                        Next

                        Surcout = TouKolLimateur(Koll, KolGot)

                        ' Insertion sort on cost: the candidate goes before the first strictly
                        ' larger cost, so ties keep arrival order. With costs [2, 5], a new 3
                        ' lands at index 1 and a new 5 is appended after the existing 5.
                        iPlace = -1
                        For e As Integer = 0 To DesKolCout.Count - 1
                            If Surcout < DesKolCout(e) Then iPlace = e : Exit For
                        Next

                        If iPlace > -1 Then
                            DesKolGot.Insert(iPlace, KolGot)
                            DesKolCout.Insert(iPlace, Surcout)
                        Else
                            DesKolGot.Add(KolGot)
                            DesKolCout.Add(Surcout)
                        End If
                    End If

                Next

                If DesKolGot.Count > 0 Then

                    ' Records how many candidates this column offers; SolRetAtteint below tracks
                    ' which one is being explored.
                    SolRetEnTout(Koll - PremKoall) = DesKolGot.Count

                    For c = 0 To DesKolGot.Count - 1
                        SolRetAtteint(Koll - PremKoall) = c + 1

                        Koltiner(Koll, DesKolGot(c))

                        ' The decrement before recursion and the increment after must stay paired,
                        ' or VacAdispo drifts and every later KolLimateur score is wrong.
                        DecVacDis(DesKolGot(c))
                        If RespectQuotas Then IncStatOfTask(DesKolGot(c))
                        ArboriKol_VAD(Koll + 1)
                        IncVacDis(DesKolGot(c))
                        If RespectQuotas Then DecStatOfTask(DesKolGot(c))

                    Next

                    ' Here the column is cleared once, after all candidates; in between, each
                    ' Koltiner call writes over the previous candidate.
                    For Lin = 0 To LiDAllMax - 1
                        With LLcPln(Koll, Lin)
                            If .LLibre And .DDispo And Not .Forced Then .IdTask = Klsvac.Id_TouVa
                        End With
                    Next
                End If
            End If
        End Sub


        ''' <summary>
        ''' Same deep search as ArboriKolDeep_LIT, but it also takes each candidate out of VacAdispo
        ''' for the duration of its subtree.
        ''' </summary>
        Private Sub ArboriKolDeep_VAD(Koll As Integer)
            If CTRL_ALT() Then If ModAll Then Arrêt_Forcé = True : StopReChe = True
            If StopReChe Or FullDeep Then Exit Sub
            If Koll > DernKoall Then
                CalculEcarDeVisOtt()

                If Ecartceptable Then
                    StockerDeepSol()
                    If NoMoreSolRequest() Then Exit Sub

                    ClignoStartA = True
                    TacheDeFond.ReportProgress(CInt(NumDeSolRet * 100 / My_Settings_MaxSolRet))
                End If
            Else
                ' Same restart rule as the other deep search: an expired deadline sets FullDeep,
                ' and the remaining candidates of every level return immediately.
                De_ProfondumDeep_Circumspectis(Koll)

                If My_Settings_RelanceA > 0 Then
                    If KhronoAllQuest.ElapsedMilliseconds > StartRelance Then
                        StartRelance = KhronoAllQuest.ElapsedMilliseconds + My_Settings_RelanceA
                        FullDeep = True
                    End If
                End If

                Dim _
                    DesKolDeep As New List(Of List(Of Integer)),
                    DesKolGot As New List(Of Stk_Lgr)

                KolQuestDeep(Koll, DesKolDeep)

                For ez = 0 To DesKolDeep.Count - 1

                    Dim KolGot As New Stk_Lgr
                    KolGot.Init(LiDAllMax - 1)

                    For ed = 0 To DesKolDeep(ez).Count - 1
                        KolGot.IniVal(ed, DesKolDeep(ez)(ed))
                    Next

                    DesKolGot.Add(KolGot)
                Next

                DesKolDeep.Clear()

                If DesKolGot.Count > 0 Then

                    For c = 0 To DesKolGot.Count - 1

                        Koltiner(Koll, DesKolGot(c))

                        ' Availability is taken before the quota update and restored after the
                        ' recursion, so both counters describe exactly the cells on the current
                        ' branch.
                        DecVacDis(DesKolGot(c))

                        If RespectQuotas Then IncStatOfTask(DesKolGot(c))

                        ArboriKolDeep_VAD(Koll + 1)

                        IncVacDis(DesKolGot(c))

                        If RespectQuotas Then DecStatOfTask(DesKolGot(c))

                        ' Clearing inside the loop leaves the column empty before the next
                        ' candidate is written.
                        For Lin = 0 To LiDAllMax - 1
                            With LLcPln(Koll, Lin)
                                If .LLibre And .DDispo And Not .Forced Then .IdTask = Klsvac.Id_TouVa
                            End With
                        Next
                    Next
                End If
            End If
        End Sub



#End Region

#Region "FONCTION_ARBO"
        ''' <summary>
        ''' Removes one availability unit per line for the task the candidate puts there; lines
        ''' holding Id_TouVa are skipped. IncVacDis is its exact inverse and must follow it.
        ''' </summary>
        Private Sub DecVacDis(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To LiDAllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then VacAdispo(Lin, KolGotRef.VidApt(Lin)) -= 1
            Next
        End Sub
        Private Sub IncVacDis(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To LiDAllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then VacAdispo(Lin, KolGotRef.VidApt(Lin)) += 1
            Next
        End Sub
        ''' <summary>
        ''' Quota counters are updated per task id, one unit per line that receives that task; the
        ''' increment and decrement pair in the same way as the availability pair.
        ''' </summary>
        Private Sub DecStatOfTask(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To LiDAllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then StatOfTask(KolGotRef.VidApt(Lin)) -= 1
            Next
        End Sub
        Private Sub IncStatOfTask(ByRef KolGotRef As Stk_Lgr)
            For Lin = 0 To LiDAllMax - 1
                If Not KolGotRef.VidApt(Lin) = Klsvac.Id_TouVa Then StatOfTask(KolGotRef.VidApt(Lin)) += 1
            Next
        End Sub


        ''' <summary>
        ''' Adds the HTCompta of the tasks in unavailable cells of a line over the
        ''' PreColOtt..DerColOtt range. It reads IdTask directly, so between INIT_LLcNoDispAnn and
        ''' RESTIT_LLcNoDisp it counts Id_TouVa instead of the real tasks.
        ''' </summary>
        Public Function Compt_VacIndisp(Lin As Integer) As Integer
            Compt_VacIndisp = 0
            For CL = PreColOtt To DerColOtt
                If Not LLcPln(CL, Lin).DDispo Then
                    Compt_VacIndisp += Klsvac.LstVak(LLcPln(CL, Lin).IdTask).HTCompta
                End If
            Next
        End Function

        ''' <summary>
        ''' Same sum as Compt_VacIndisp, but over cells flagged Externe.
        ''' </summary>
        Public Function Compt_VacExterne(Lin As Integer) As Integer
            Compt_VacExterne = 0
            For CL = PreColOtt To DerColOtt
                If LLcPln(CL, Lin).Externe Then
                    Compt_VacExterne += Klsvac.LstVak(LLcPln(CL, Lin).IdTask).HTCompta
                End If
            Next
        End Function


        ''' <summary>
        ''' Moves the task of every unavailable cell into LLcNoDisp and leaves Id_TouVa in the grid.
        ''' Available cells get Id_TouVa in LLcNoDisp, so the saved array is fully defined.
        ''' </summary>
        Private Sub INIT_LLcNoDispAnn()
            For Lin = 0 To LiDAllMax - 1
                For Col = 0 To ColMaxAll
                    If LLcPln(Col, Lin).DDispo = False Then
                        LLcNoDisp(Col, Lin) = LLcPln(Col, Lin).IdTask
                        LLcPln(Col, Lin).IdTask = Klsvac.Id_TouVa
                    Else
                        LLcNoDisp(Col, Lin) = Klsvac.Id_TouVa
                    End If
                Next Col
            Next Lin
        End Sub

        ''' <summary>
        ''' Puts the saved tasks back only where the cell is still unavailable. A cell whose DDispo
        ''' changed in between keeps its current task.
        ''' </summary>
        Public Sub RESTIT_LLcNoDisp()
            For Lin = 0 To LiDAllMax - 1
                For Col = 0 To ColMaxAll
                    If LLcPln(Col, Lin).DDispo = False Then LLcPln(Col, Lin).IdTask = LLcNoDisp(Col, Lin)
                Next Col
            Next Lin
        End Sub

        ''' <summary>
        ''' Treats columns i and j as equivalent on a line when all cell flags match. The
        ''' availability of the following column must match too, so i + 1 and j + 1 must be valid
        ''' columns.
        ''' </summary>
        Private Function EquiProp_LLc(i As Integer, j As Integer, Lin As Integer) As Boolean

            With LLcPln(i, Lin)
                EquiProp_LLc = ((.Planif = LLcPln(j, Lin).Planif) And
                                (.LLibre = LLcPln(j, Lin).LLibre) And
                                (.DDispo = LLcPln(j, Lin).DDispo) And
                                (LLcPln(i + 1, Lin).DDispo = LLcPln(j + 1, Lin).DDispo) And
                                (.Forced = LLcPln(j, Lin).Forced) And
                                (.Externe = LLcPln(j, Lin).Externe) And
                                (.CRespect = LLcPln(j, Lin).CRespect) And
                                (.FiltraV = LLcPln(j, Lin).FiltraV))
            End With
        End Function

        Public Sub INIT_TaskEstAcq()
            For Lin = 0 To LiDAllMax - 1
                ' The loop starts at 1, so index 0 of TaskEstAcq is never written here.
                For CA = 1 To Klsvac.LstVak.Count - 1
                    TaskEstAcq(CA, Lin) = Klsdgt.lstDgt(IdDgt_Lin(Lin)).AptEst_AcqForPln(CA)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Lists that were never created are left as Nothing; MaxComBatt and MisEnKoll need them
        ''' created before use.
        ''' </summary>
        Public Sub INIT_CombiDesKol()
            For CL = 0 To ColMaxAll
                If DesKol(CL) IsNot Nothing Then DesKol(CL).Clear()
            Next
        End Sub

        ''' <summary>
        ''' A source column is reusable only if its list exists, is not empty and its first
        ''' combination covers every line. Any other case returns False, so MisEnKoll builds the
        ''' list afresh.
        ''' </summary>
        Public Function ContrôlOk_DesKol(Col As Integer)
            If DesKol(Col) IsNot Nothing Then
                If DesKol(Col).Count > 0 Then
                    Return (DesKol(Col)(0).Count = LiDAllMax)
                End If
            End If
            Return False
        End Function


        ''' <summary>
        ''' True when any zone column reached exactly LimDeCombParKoll combinations, which MisEnKoll
        ''' reads as generation having been capped.
        ''' </summary>
        Public Function MaxComBatt() As Boolean
            For c = PremKoall To DernKoall
                If DesKol(c).Count = LimDeCombParKoll Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Prepares DesKol for every zone column in order, so a column can only copy from a column
        ''' already prepared. It stops at the first column with fewer staff than required and
        ''' reports that to the user. Afterwards it warns when generation was abridged.
        ''' </summary>
        Public Sub MisEnKoll()

            PrepAbrege = False

            For Col = PremKoall To DernKoall
                Dim _
                    iSource As Integer = -1,
                    ProfilEgal As Boolean = True,
                    ResultOk As Boolean

                StopCombi = False

                With Klsgnt.lstGnt(IdGnt_Col(Col))
                    ' A column that is not ModAVoW and has more entries in PrsPln than planned
                    ' staff blocks the search. ColBloquée is never reset here, so it stays set
                    ' after the loop.
                    If _
                        Not .ModAVoW _
                        AndAlso PrsPln(Col).Count > NbrDe_DgtPlanif(Col) _
                        Then ColBloquée = True

                    If Not ColBloquée Then
                        For ci = PremKoall To Col - 1
                            ' A source column must share ModAVoW, and when ModAVoW is set also
                            ' FacultatiMin and FacultatiMax. It must also have an equal PrsPln and
                            ' equivalent cells on every line; the first such earlier column wins.
                            If Klsgnt.lstGnt(IdGnt_Col(ci)).ModAVoW = .ModAVoW Then
                                If .ModAVoW Then
                                    ProfilEgal = (
                                        Klsgnt.lstGnt(IdGnt_Col(ci)).FacultatiMin = .FacultatiMin And
                                        Klsgnt.lstGnt(IdGnt_Col(ci)).FacultatiMax = .FacultatiMax
                                    )
                                End If
                                If ListEgales(PrsPln(Col), PrsPln(ci)) And ProfilEgal Then
                                    iSource = ci
                                    For Lin = 0 To LiDAllMax - 1
                                        If Not EquiProp_LLc(Col, ci, Lin) Then
                                            iSource = -1
                                            Exit For
                                        End If
                                    Next Lin
                                End If
                            End If
                            If iSource > -1 Then Exit For
                        Next

                        If iSource > -1 Then ResultOk = ContrôlOk_DesKol(iSource) Else ResultOk = False

                        KollAnalys = Col

                        ' Reusing the source list avoids calling KolQuest again for a column with
                        ' the same profile; CombiFound gets the copied count.
                        If ResultOk Then
                            DesKol(Col).Clear()
                            DesKol(Col).AddRange(DesKol(iSource))
                            CombiFound = DesKol(Col).Count
                            TacheDeFond.ReportProgress(0)
                        Else
                            CombiFound = 0
                            DesKol(Col).Clear()
                            KolQuest(Col, DesKol(Col))
                        End If
                    End If

                    If ColBloquée Then
                        ' The message names the column's date and the NomGnt of its Klsgnt entry;
                        ' the list is emptied and preparation stops.
                        MonDial_Ok(
                            FormANT_RECHERCHE_annulée_Txt,
                            Hrs_Pln(Col).ToString("dddd dd MMMM yyyy") & "  { " & Klsgnt.lstGnt(IdGnt_Col(Col)).NomGnt & " }  : " & Effectif_insuff_pour_Presta_Txt, "",
                            EmOrang()
                        )
                        DesKol(Col).Clear()
                        Exit For
                    End If
                End With

                ' With VariSol set, lists longer than Touillo_Seuil are passed to TouilloDesKol.
                If My.Settings.VariSol Then
                    If DesKol(Col).Count > Touillo_Seuil Then TouilloDesKol(DesKol(Col))
                End If

                If StopCombi Then PrepAbrege = True
            Next

            ' Warnings appear only for an abridged preparation that was not blocked and not in
            ' deep mode.
            If PrepAbrege And Not (ColBloquée Or My_Settings_ModeDeepA) Then

                If MaxComBatt() Then
                    ' At that specific limit the message omits the hint on where to change the
                    ' limit; otherwise the menu path is added.
                    If LimDeCombParKoll = 5000000 Then
                        MonDial_Ok(
                            "",
                            Le_Nombre_de_combi_analysées_Txt &
                            vbCrLf & vbCrLf & LA_RECHERCHE_SERA_INCOMPLETE_Txt,
                            "",
                            Ico_Information
                        )
                    Else
                        MonDial_Ok(
                            "",
                            Le_Nombre_de_combi_analysées_Txt &
                            vbCrLf & vbCrLf & LA_RECHERCHE_SERA_INCOMPLETE_Txt &
                            vbCrLf & vbCrLf & Changer_LimDeComb_Txt &
                            vbCrLf & vbCrLf & Menu_Txt &
                            Form_AIN_MenuInit_txt & "  ⌲  " & Form_AIN_MaxComb_Txt,
                            "",
                            Ico_Information
                        )
                    End If

                Else
                    ' Generation stopped early without any column reaching the cap, so a pop-up
                    ' reports the abridged analysis instead.
                    MonDial_PopUp(
                        "",
                        Analyse_Abrégée_txt &
                        vbCrLf & vbCrLf & LA_RECHERCHE_SERA_INCOMPLETE_Txt,
                        "",
                        Ico_Cerveau,
                        3
                    )
                End If
            End If
        End Sub


        ''' <summary>
        ''' Returns True at the first column in ColDeb..ColFin whose cell on the line matches UnVid
        ''' and passes the test chosen by TypVAttrib. A negative line, an empty range, no match or
        ''' an unlisted type all return False.
        ''' </summary>
        Private Function VacExist(ColDeb As Integer,
                                  ColFin As Integer,
                                  Lin As Integer,
                                  UnVid As Integer,
                                  TypVAttrib As Integer) As Boolean
            If Lin > -1 Then
                ' Types: 0 passes CoVADis, 1 available and not external, 2 unavailable, 3
                ' external, 4 available, not external and not forced, 5 available, not external and forced, 6
                ' passes CoVADis_nonFor, 7 passes CoVADis_For and forced.
                Select Case TypVAttrib
                    Case 0
                        For CL = ColDeb To ColFin
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If CoVADis(CL, Lin) Then Return True
                            End If
                        Next
                    Case 1
                        For CL = ColDeb To ColFin
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe Then Return True
                            End If
                        Next
                    Case 2
                        For CL = ColDeb To ColFin
                            If Not LLcPln(CL, Lin).DDispo Then
                                If LLcPln(CL, Lin).IdTask = UnVid Then Return True
                            End If
                        Next
                    Case 3
                        For CL = ColDeb To ColFin
                            If LLcPln(CL, Lin).Externe Then
                                If LLcPln(CL, Lin).IdTask = UnVid Then Return True
                            End If
                        Next
                    Case 4
                        For CL = ColDeb To ColFin
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And Not LLcPln(CL, Lin).Forced Then Return True
                            End If
                        Next
                    Case 5
                        For CL = ColDeb To ColFin
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And LLcPln(CL, Lin).Forced Then Return True
                            End If
                        Next
                    Case 6
                        For CL = ColDeb To ColFin
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If CoVADis_nonFor(CL, Lin) Then Return True
                            End If
                        Next

                    Case 7
                        For CL = ColDeb To ColFin
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If CoVADis_For(CL, Lin) And LLcPln(CL, Lin).Forced Then Return True
                            End If
                        Next
                End Select
            End If
            Return False
        End Function

        ''' <summary>
        ''' Same test as VacExist, but it scans only the retained columns outside the zone:
        ''' PreColRet..PremKoall − 1, then DernKoall + 1..DerColRet. Types 6 and 7 are not handled
        ''' and return False.
        ''' </summary>
        Private Function VacExist_HorZon(Lin As Integer, UnVid As Integer, TypVAttrib As Integer) As Boolean

            If Lin > -1 Then
                Select Case TypVAttrib
                    ' Unlike VacExist type 0, the test here is inline. Since the cell is already
                    ' required to be non-external, the last clause amounts to not forced, along
                    ' with available and free.
                    Case 0
                        For CL = PreColRet To PremKoall - 1
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And LLcPln(CL, Lin).LLibre And Not (LLcPln(CL, Lin).Forced And Not LLcPln(CL, Lin).Externe) Then Return True
                            End If
                        Next
                        For CL = DernKoall + 1 To DerColRet
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And LLcPln(CL, Lin).LLibre And Not (LLcPln(CL, Lin).Forced And Not LLcPln(CL, Lin).Externe) Then Return True
                            End If
                        Next
                    Case 1
                        For CL = PreColRet To PremKoall - 1
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe Then Return True
                            End If
                        Next
                        For CL = DernKoall + 1 To DerColRet
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe Then Return True
                            End If
                        Next
                    Case 2
                        For CL = PreColRet To PremKoall - 1
                            If Not LLcPln(CL, Lin).DDispo Then
                                If LLcPln(CL, Lin).IdTask = UnVid Then Return True
                            End If
                        Next
                        For CL = DernKoall + 1 To DerColRet
                            If Not LLcPln(CL, Lin).DDispo Then
                                If LLcPln(CL, Lin).IdTask = UnVid Then Return True
                            End If
                        Next
                    Case 3
                        For CL = PreColRet To PremKoall - 1
                            If LLcPln(CL, Lin).Externe Then
                                If LLcPln(CL, Lin).IdTask = UnVid Then Return True
                            End If
                        Next
                        For CL = DernKoall + 1 To DerColRet
                            If LLcPln(CL, Lin).Externe Then
                                If LLcPln(CL, Lin).IdTask = UnVid Then Return True
                            End If
                        Next
                    Case 4
                        For CL = PreColRet To PremKoall - 1
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And Not LLcPln(CL, Lin).Forced Then Return True
                            End If
                        Next
                        For CL = DernKoall + 1 To DerColRet
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And Not LLcPln(CL, Lin).Forced Then Return True
                            End If
                        Next
                    Case 5
                        For CL = PreColRet To PremKoall - 1
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And LLcPln(CL, Lin).Forced Then Return True
                            End If
                        Next
                        For CL = DernKoall + 1 To DerColRet
                            If LLcPln(CL, Lin).IdTask = UnVid Then
                                If LLcPln(CL, Lin).DDispo And Not LLcPln(CL, Lin).Externe And LLcPln(CL, Lin).Forced Then Return True
                            End If
                        Next
                End Select
            End If
            Return False
        End Function

        ''' <summary>
        ''' SurCyc wrappers cover the whole retained range, SurZon the search zone only, and HorZon
        ''' the retained columns outside it.
        ''' </summary>
        Public Function ExistVAttrib_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 1)
        End Function

        Public Function ExistVAttrib_nonFor_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 4)
        End Function

        Public Function ExistVAttrib_For_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 5)
        End Function

        Public Function ExistVAttrib_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 1)
        End Function

        Public Function ExistVAttrib_nonFor_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 4)
        End Function

        Public Function ExistVAttrib_For_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 5)
        End Function

        Public Function ExistVAttrib_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 1)
        End Function

        Public Function ExistVAttrib_nonFor_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 4)
        End Function

        Public Function ExistVAttrib_For_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 5)
        End Function

        ''' <summary>
        ''' A match outside the zone uses the plain test, while a match inside the zone must pass
        ''' the CoVADis test instead.
        ''' </summary>
        Public Function ExistVAttrib_HorRech(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 1) Or _
                   VacExist(PremKoall, DernKoall, Lin, UnVid, 0)
        End Function

        ''' <summary>
        ''' The non-forced and forced variants pair type 4 with type 6 and type 5 with type 7 in the
        ''' same way.
        ''' </summary>
        Public Function ExistVAttrib_nonFor_HorRech(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 4) Or _
                   VacExist(PremKoall, DernKoall, Lin, UnVid, 6)
        End Function

        Public Function ExistVAttrib_For_HorRech(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 5) Or _
                   VacExist(PremKoall, DernKoall, Lin, UnVid, 7)
        End Function

        ''' <summary>
        ''' Ind variants look for the task only in unavailable cells.
        ''' </summary>
        Public Function ExistVAttribInd_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 2)
        End Function

        Public Function ExistVAttribInd_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 2)
        End Function

        Public Function ExistVAttribInd_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 2)
        End Function


        ''' <summary>
        ''' Ext variants look for the task only in cells flagged Externe.
        ''' </summary>
        Public Function ExistVAttribExt_SurCyc(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PreColRet, DerColRet, Lin, UnVid, 3)
        End Function

        Public Function ExistVAttribExt_SurZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist(PremKoall, DernKoall, Lin, UnVid, 3)
        End Function

        Public Function ExistVAttribExt_HorZon(Lin As Integer, UnVid As Integer) As Boolean
            Return VacExist_HorZon(Lin, UnVid, 3)
        End Function

#End Region

#End Region


    End Class
End Module
